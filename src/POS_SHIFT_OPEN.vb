' Opens a cash-register shift for the current user. Loading stops if that user already has an open
' pos_shift row; otherwise it prepares adapters and builds one amount box per currency. LOAD_CUR
' keeps a stored-procedure result in DS_SHIFT, which B_OK_Click reads later: Tables(0) holds shift
' definitions, Tables(1) holds earlier amounts per shift and currency, and Tables(2) holds
' currencies with their rates and a default flag. On OK, each typed amount is converted to the
' default currency and summed, then a header row and the amount rows are written under a newly
' generated id.
Imports MySql.Data.MySqlClient.MySqlConnection
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class POS_SHIFT_OPEN
    ''' <summary>
    ''' Adapters come back in the order of the table names given in the Load handler: Da(0) writes
    ''' pos_shift from Ds.Tables(0), and Da(1) writes pos_shift_in_amt from Ds.Tables(1).
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim DS_SHIFT As DataSet
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click, PictureBox1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel : Close()
    End Sub
    Private Sub POS_SHIFT_OPEN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Language(Me)
        ' Any pos_shift row with this user in var_uid_in and status Open blocks a second open
        ' shift.
        Dim DT As DataTable = GetTable("pos_shift T1", "var_id",,
                                       {"T1.var_uid_in", "=", UID,
                                       "AND",
                                       "T1.var_status", "=", "Open"})
        If DT.Rows.Count > 0 Then
            MsgBox("The User: '" & UID & "' already Open a shift.", MsgBoxStyle.Exclamation, "WARNING")
            Close() : Exit Sub
        End If
        ' B_OK_Click expects Ds to hold the tables in this same order, so this call must run
        ' before OK can save.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"pos_shift", "pos_shift_in_amt", "pos_shift_out_amt"}, "POS_SHIFT", New String() {}, Ds)
        LOAD_CUR()
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' Places the floating number pad against the form's right edge, five pixels in.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))
    End Sub
    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        ' A True result from MyPermission ends the click before anything is generated or written.
        If MyPermission(FrmRep.POS, Permission.allow_access, UCase(Me.Name)) Then Exit Sub
        Dim _ID As String = GetFunction("AME_FUN_PREFIX_LOOP", "P1", "", "P2", "POS-SHIFT")
        Dim _LOCID As String = ""
        ' Uses the location flagged tin_default; when none is flagged, var_locid is saved as an
        ' empty string.
        Dim DT As DataTable = GetTable("ame_mt_loc T1", "T1.var_id",,
                                       {"COALESCE(T1.tin_default,0)", "=", 1})
        If DT.Rows.Count > 0 Then
            _LOCID = DT(0)(0)
        End If
        ' Clearing both tables first means a repeated click does not carry rows over from an
        ' earlier attempt.
        Ds.Tables(0).Rows.Clear()
        Ds.Tables(1).Rows.Clear()
        Dim in_total As Double = 0
        Dim Row_def_rate As DataRow = DS_SHIFT.Tables(2).Rows.Cast(Of DataRow).Where(Function(r) ToBoolean(r("tin_default"))).FirstOrDefault
        ' LOAD_CUR always leaves one empty trailing row, so that row is skipped. For example,
        ' three currencies give RowCount 4, and k runs from 0 to 2.
        For k As Integer = 0 To TBL.RowCount - 2
            Dim cur As TextBox = TBL.GetControlFromPosition(1, k)
            If IsNothing(cur) = False Then
                ' Each text box is named after its currency's var_id, which links it back to the
                ' currency row.
                Dim Row As DataRow = DS_SHIFT.Tables(2).Rows.Cast(Of DataRow).Where(Function(r) r("var_id") = cur.Name).FirstOrDefault
                If IsNothing(Row) = False Then
                    Dim dou_in_amt As Double = ToDouble(cur.Text, Row("int_amt"))
                    Dim dou_in_amt_def As Double = ToDouble(dou_in_amt * Row("dou_rate"), Row_def_rate("int_amt"))
                    in_total = in_total + dou_in_amt_def
                    Ds.Tables(1).Rows.Add(_ID, Row("var_id"), dou_in_amt, Row("dou_rate"), Row("dou_value"), dou_in_amt_def)
                End If
            End If
        Next
        Dim row_shift As DataRow = Ds.Tables(0).NewRow
        row_shift("var_id") = _ID
        row_shift("var_shiftid") = T_SHIFTID.Text.Trim
        row_shift("var_locid") = _LOCID
        row_shift("var_uid_in") = UID
        row_shift("dat_in") = Now
        row_shift("var_status") = "Open"
        row_shift("dou_in_total") = in_total
        Ds.Tables(0).Rows.Add(row_shift)
        ' AcceptChanges followed by SetAdded marks every row as Added, so Update sends INSERT
        ' statements.
        Ds.Tables(0).AcceptChanges()
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded)
        Ds.Tables(1).AcceptChanges()
        Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded)

        '############# UPDATE DATABASE #############
        DeleteTable("pos_shift", "var_id", "=", _ID)
        ' The command builder supplies the insert command that Da(0).Update needs.
        Dim cmd0 As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

        ' Any existing amount rows with the same id are removed before the insert.
        DeleteTable("pos_shift_in_amt", "var_id", "=", _ID)
        Dim cmd1 As New MySqlCommandBuilder(Da(1))
        Da(1).Update(Ds.Tables(1))

        Close()
    End Sub
    Private Sub T_QTY_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tx As TextBox = sender
        DoubleInput(e, tx)
    End Sub
    Private Sub LOAD_CUR()                   '----LOAD CURRENCY
        DS_SHIFT = GetProcedure("POS_PRO_LOAD_SHIFT_OPEN")
        ' With exactly one shift defined, that shift is used without checking the clock.
        If DS_SHIFT.Tables(0).Rows.Count = 1 Then
            T_SHIFTID.Text = DS_SHIFT.Tables(0)(0)("var_id")
            T_SHIFTNAME.Text = DS_SHIFT.Tables(0)(0)("var_name")
            D_FROM.Value = DS_SHIFT.Tables(0)(0)("dat_from")
            D_TO.Value = DS_SHIFT.Tables(0)(0)("dat_to")
        Else
            ' Otherwise the code picks the first shift whose from and to times, set on today's
            ' date, contain the current minute. A window such as 22:00 to 06:00 has t_from after
            ' t_to and never matches.
            Dim r_def_shift As DataRow = DS_SHIFT.Tables(0).Rows.Cast(Of DataRow).Where(Function(r)
                                                                                            Dim cur_time As New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, 0)
                                                                                            Dim d_time As DateTime = Convert.ToDateTime(r("dat_from"))
                                                                                            Dim t_from As New DateTime(Now.Year, Now.Month, Now.Day, d_time.Hour, d_time.Minute, 0)
                                                                                            d_time = Convert.ToDateTime(r("dat_to"))
                                                                                            Dim t_to As New DateTime(Now.Year, Now.Month, Now.Day, d_time.Hour, d_time.Minute, 0)
                                                                                            Return cur_time >= t_from And cur_time <= t_to
                                                                                        End Function).FirstOrDefault
            If IsNothing(r_def_shift) = False Then
                T_SHIFTID.Text = r_def_shift("var_id")
                T_SHIFTNAME.Text = r_def_shift("var_name")
                D_FROM.Value = r_def_shift("dat_from")
                D_TO.Value = r_def_shift("dat_to")
            End If
        End If
        ' Resets the grid to one row so that the first currency lands in row index 0.
        TBL.RowStyles.Clear()
        TBL.RowCount = 1
        Dim keyword_cur As String = "Cash"
        ' The cash label uses the translated text from DS_LANG when a CASH keyword exists, and
        ' falls back to "Cash" otherwise.
        Dim rr As DataRow = DS_LANG.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("keyword") = "CASH").FirstOrDefault
        If IsNothing(rr) = False Then
            keyword_cur = rr("var_id")
        End If
        For Each r As DataRow In DS_SHIFT.Tables(2).Rows
            Dim ln As New Label
            ln.Name = r("var_id")
            ln.Text = keyword_cur & " (" & r("var_id") & ")"
            ln.Dock = DockStyle.Fill
            ln.AutoSize = False
            ln.Font = POS_FONT
            ln.TextAlign = ContentAlignment.MiddleLeft
            Dim tx As New TextBox
            tx.Name = r("var_id")
            tx.Dock = DockStyle.Fill
            tx.Font = New Font("Segoe UI", 12)
            tx.TextAlign = HorizontalAlignment.Right
            ' Pre-fills the box from an earlier amount stored for the selected shift and this
            ' currency.
            Dim R_SELECT As DataRow = DS_SHIFT.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("var_id") = T_SHIFTID.Text.Trim And r1("var_cur") = tx.Name).FirstOrDefault
            If IsNothing(R_SELECT) = False Then
                tx.Text = ToDouble(R_SELECT("dou_amt"), 2)
            End If

            AddHandler tx.KeyPress, AddressOf T_QTY_KeyPress

            TBL.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))

            ' Each currency fills the current last row, and RowCount then grows, which leaves the
            ' trailing empty row that B_OK_Click skips.
            TBL.Controls.Add(ln, 0, TBL.RowCount - 1)
            TBL.Controls.Add(tx, 1, TBL.RowCount - 1)

            TBL.RowCount += 1
        Next
    End Sub
End Class
