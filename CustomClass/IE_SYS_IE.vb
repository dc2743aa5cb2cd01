Imports System.Globalization
Imports System.IO
Imports CustomClass.CustomModule

Namespace IE
    ' Export writes each table of the form as a "[table]" line, a header row of column names and
    ' its rows, tab-separated, escaped as MySQL's tab format does (\N = NULL); import reads it back.
    Public Class SYS_IE
        Inherits Form

        ''' <summary>
        ''' PROC_IMPORT counts as an import and PROC_EXPORT as an export; nothing else here tells
        ''' them apart.
        ''' </summary>
        Public Enum IMP_EXP
            IMPORT
            EXPORT
            PROC_IMPORT
            PROC_EXPORT
        End Enum

        Public Enum FORM_NAME
            POS_CARD
            POS_CARD_TRAN
            POS_CARD_TYPE
            POS_LOC_ITE
            POS_OUTLET_GROUP
            POS_PMT_MET
            POS_SALE_INVOICE
            Shift
        End Enum

        ''' <summary>
        ''' Each form lists its tables in export order, and Import accepts only sections named here
        ''' for the chosen form. Every FORM_NAME member has an entry, so the lookup in New always
        ''' finds one.
        ''' </summary>
        Private Shared ReadOnly TABLES As New Dictionary(Of FORM_NAME, String()) From {
            {FORM_NAME.POS_CARD, {"pos_card"}},
            {FORM_NAME.POS_CARD_TRAN, {"pos_card_tran"}},
            {FORM_NAME.POS_CARD_TYPE, {"pos_card_type", "pos_card_ite_dis", "pos_card_ite_pmt", "pos_card_point_conv", "pos_card_ite_pri_point"}},
            {FORM_NAME.POS_LOC_ITE, {"pos_loc_ite"}},
            {FORM_NAME.POS_OUTLET_GROUP, {"pos_otl_gro"}},
            {FORM_NAME.POS_PMT_MET, {"pos_pay_met"}},
            {FORM_NAME.POS_SALE_INVOICE, {"pos_ar_in", "pos_ar_in_det", "pos_ar_in_pay_met", "pos_ar_in_cur_rate"}},
            {FORM_NAME.Shift, {"pos_shift_mt", "pos_shift_mt_det1", "pos_shift_mt_det2"}}}

        Private ReadOnly IsImport As Boolean
        Private ReadOnly Tbl As String()
        Private T_PATH As New TextBox With {.Name = "T_PATH", .Location = New Point(50, 12), .Width = 300}
        Private WithEvents B_BROWSE As New Button With {.Text = "...", .Location = New Point(355, 11), .Width = 30}
        Private WithEvents B_OK As New Button With {.Name = "B_OK", .Location = New Point(229, 45)}
        Private B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(310, 45)}

        Public Sub New(Mode As IMP_EXP, Form As FORM_NAME, Caption As String)
            ' This flag decides the file dialog type, the button caption and whether OK runs
            ' Import or Export.
            IsImport = (Mode = IMP_EXP.IMPORT Or Mode = IMP_EXP.PROC_IMPORT)
            Tbl = TABLES(Form)
            Text = Caption
            B_OK.Text = If(IsImport, "Import", "Export")
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(395, 80)
            Controls.AddRange({New Label With {.Text = "File", .Location = New Point(10, 15), .AutoSize = True}, T_PATH, B_BROWSE, B_OK, B_CANCEL})
            CancelButton = B_CANCEL
        End Sub

        Private Sub B_BROWSE_Click(sender As Object, e As EventArgs) Handles B_BROWSE.Click
            Dim Dlg As FileDialog = If(IsImport, New OpenFileDialog, New SaveFileDialog)
            Dlg.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            ' Starts the dialog on the path already typed.
            Dlg.FileName = T_PATH.Text
            If Dlg.ShowDialog(Me) = DialogResult.OK Then T_PATH.Text = Dlg.FileName
        End Sub

        Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
            Try
                If IsImport Then Import(T_PATH.Text.Trim) Else Export(T_PATH.Text.Trim)
                ' Only a successful run closes the dialog with OK; on error the message is shown
                ' and the form stays open for another try.
                DialogResult = DialogResult.OK
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_Message, ex.Message)
            End Try
        End Sub

        Private Sub Export(FileName As String)
            ' StreamWriter replaces any existing file.
            Using W As New StreamWriter(FileName)
                For Each T In Tbl
                    ' Every column and every row of the table is read, with no condition.
                    Dim DT As DataTable = GetTable(T, "*")
                    W.WriteLine("[" & T & "]")
                    ' Import uses this header line to pair each value with its column.
                    W.WriteLine(String.Join(vbTab, DT.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                    For Each R As DataRow In DT.Rows
                        W.WriteLine(String.Join(vbTab, R.ItemArray.Select(AddressOf Encode)))
                    Next
                Next
            End Using
        End Sub

        Private Sub Import(FileName As String)
            ' Parsing state: T is the current section's table, Cols its header, and Keys the
            ' primary-key columns found in that header.
            Dim T As String = Nothing, Cols As String() = Nothing, Keys As List(Of String) = Nothing
            For Each L In File.ReadAllLines(FileName)
                If L.StartsWith("[") AndAlso L.EndsWith("]") Then
                    T = L.Substring(1, L.Length - 2)
                    ' A section for another table stops the import here, but sections read before
                    ' it have already been written.
                    If Not Tbl.Contains(T) Then Throw New InvalidDataException("Table " & T & " does not belong to " & Text & ".")
                    ' Clearing Cols makes the next line be read as this section's header.
                    Cols = Nothing
                ElseIf Cols Is Nothing Then
                    Cols = L.Split(vbTab)
                    ' Only key columns that appear in the header are used, matched without regard
                    ' to case.
                    Keys = PrimaryKey(T).Where(Function(k) Cols.Contains(k, StringComparer.OrdinalIgnoreCase)).ToList
                Else
                    Dim V = L.Split(vbTab).Select(AddressOf Decode).ToArray
                    Dim Cond As New List(Of Object)
                    For Each k In Keys
                        If Cond.Count > 0 Then Cond.Add("AND")
                        ' Finds the key's position in the header to take its value, building for
                        ' example {"var_id", "=", v0, "AND", "int_line", "=", v2}.
                        Cond.AddRange({k, "=", V(Array.FindIndex(Cols, Function(c) c.Equals(k, StringComparison.OrdinalIgnoreCase)))})
                    Next
                    ' Deleting the row with the same key first makes a re-import replace rows
                    ' instead of duplicating them; when the file has no key columns, rows are only
                    ' inserted.
                    If Cond.Count > 0 Then DeleteTable(T, Cond.ToArray)
                    ' Pairs each header name with the value at the same position: {"var_id", v0,
                    ' "dat_date", v1, ...}.
                    InsertTable(T, Cols.SelectMany(Function(c, i) New Object() {c, V(i)}).ToArray)
                End If
            Next
        End Sub

        Private Shared Function PrimaryKey(T As String) As List(Of String)
            ' Only reads the database name from the connection string; the connection is never
            ' opened.
            Dim Db As String = New MySql.Data.MySqlClient.MySqlConnection(ConString).Database
            ' Returns the primary-key columns of T in the current schema, in key order;
            ' constraints other than PRIMARY are ignored.
            Return GetTable("information_schema.key_column_usage", "column_name", "ordinal_position", {"table_schema", "=", Db, "AND", "table_name", "=", T, "AND", "constraint_name", "=", "PRIMARY"}) _
                .AsEnumerable.Select(Function(r) CStr(r(0))).ToList
        End Function

        Private Shared Function Encode(V As Object) As String
            ' \N marks NULL so it can be told apart from an empty string.
            If IsDBNull(V) Then Return "\N"
            ' Dates are written with the same pattern as FORMAT_DATE_SAVE, which MySQL reads back
            ' as datetime text.
            If TypeOf V Is Date Then Return CDate(V).ToString("yyyy-MM-dd HH:mm:ss")
            If TypeOf V Is Boolean Then Return If(CBool(V), "1", "0")
            ' Invariant culture keeps "." as the decimal mark on any machine. Backslashes are
            ' doubled first, so the backslashes added for tab, LF and CR are not doubled again:
            ' C:\x becomes C:\\x, and a tab becomes \t.
            Return Convert.ToString(V, CultureInfo.InvariantCulture).Replace("\", "\\").Replace(vbTab, "\t").Replace(vbLf, "\n").Replace(vbCr, "\r")
        End Function

        Private Shared Function Decode(S As String) As Object
            ' Only a field that is exactly \N becomes NULL; the text \N itself was written as \\N
            ' and comes back as text.
            If S = "\N" Then Return DBNull.Value
            ' A single left-to-right pass turns \t, \n and \r into tab, LF and CR, and any other
            ' escaped character into itself. So \\ gives one backslash, and \\t gives a backslash
            ' followed by t.
            Return System.Text.RegularExpressions.Regex.Replace(S, "\\(.)", Function(m) If(m.Groups(1).Value = "t", vbTab, If(m.Groups(1).Value = "n", vbLf, If(m.Groups(1).Value = "r", vbCr, m.Groups(1).Value))))
        End Function
    End Class
End Namespace
