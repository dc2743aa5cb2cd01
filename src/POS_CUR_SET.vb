' Shows the active currencies in a grid where only the POS flag can be edited, and writes those
' flags back to the currency table. The constructor builds the data adapter and fills the grid.
' Saving rebuilds the adapter's table from the grid rows and sends them as updates. Closing the
' form can save first through the OK button.
Imports MySql.Data.MySqlClient
Imports CustomClass

Public Class POS_CUR_SET
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private Edited As Boolean

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' The adapter's dataset is held in Ds, which the save routine refills later. A failure
            ' here is only reported, so the grid stays empty.
            Da = CustomModule.MySqlDataAdapter({"ame_mt_cur"}, "POS_CUR_SET", {"var_id = @var_id"}, Ds)
            ' COALESCE turns a null inactive flag into 0, so rows with no flag set count as
            ' active.
            Dim Dt As DataTable = GetTable("ame_mt_cur T1", "T1.var_id,T1.var_name,T1.var_symbol,T1.tin_pos", Nothing, _
                        {"COALESCE(T1.tin_inactive,0)", "=", 0}, Nothing, Nothing)
            DGV.DataSource = Dt
            For Each i As DataGridViewColumn In DGV.Columns
                i.SortMode = DataGridViewColumnSortMode.NotSortable
                Select Case i.Name
                    Case "var_id"
                        i.Width = 100
                        i.HeaderText = "Currency Code"
                        i.ReadOnly = True
                    Case "var_name"
                        i.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                        i.HeaderText = "Currency Name"
                        i.ReadOnly = True
                    Case "var_symbol"
                        i.Width = 80
                        i.HeaderText = "Symbol"
                        i.ReadOnly = True
                    ' This is the only column left editable, so the POS flag is the only change a
                    ' user can make.
                    Case "tin_pos"
                        i.Width = 80
                        i.HeaderText = "Use in POS"
                End Select
            Next
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Danger, MSG_KEY.[Nothing], {ex.Message})
        End Try
    End Sub
    Public Sub MyInsert_Detail()
        Try
            ' When this check returns True the save stops, and setting DialogResult to None keeps
            ' the dialog open.
            If MyPermission(0, 2, UCase(Name)) Then
                DialogResult = Windows.Forms.DialogResult.None : Exit Sub
            End If
            Ds.Tables(0).Rows.Clear()
            For Each i As DataGridViewRow In DGV.Rows
                ' Values fill the table in column order, code first and POS flag second, with one
                ' row per grid row.
                Ds.Tables(0).Rows.Add(i.Cells("var_id").Value, _
                                      ToBoolean(i.Cells("tin_pos").Value))
            Next
            Ds.Tables(0).AcceptChanges()
            ' AcceptChanges marks the new rows unchanged, and SetModified then flags each one, so
            ' Update sends UPDATE statements rather than inserts.
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r.SetModified())
            ' The builder derives the update command from the adapter's select, so it must exist
            ' before Update runs.
            Dim cb As New MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))
            Loading_Message(MSG_TYPE.Success, MSG_KEY.Save)
        Catch ex As Exception
            DialogResult = Windows.Forms.DialogResult.None
            Loading_Message(MSG_TYPE.Danger, MSG_KEY.[Nothing], {ex.Message})
        End Try
    End Sub

    Public Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                ' Yes saves through the OK button's click handler, and Cancel keeps the form open.
                Case MsgBoxResult.Yes : B_OK.PerformClick()
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

    Public Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If sender Is B_OK Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub

    Public Sub POS_CUR_SET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Private Sub T_OTL_GRO_COL_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        IntegerInput(e, sender)
    End Sub
End Class
