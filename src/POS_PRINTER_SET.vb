' Loads the POS invoice printer, bill printer, cash drawer, LED port, print option and print count
' settings into this form, and writes them back to ame_sys_config. The constructor fills the
' controls from the third table returned by AME_PRO_LOAD_MT_GEN_SET. OK checks the print count and
' print option, then MyInsert_Detail updates one var_id row per setting. Closing asks whether to
' save only when Edited is set.
Imports CustomClass.CustomModule
Public Class POS_PRINTER_SET
    Dim Edited As Boolean
    Public Sub New()
        InitializeComponent()
        Try
            Dim ds As DataSet = GetProcedure("AME_PRO_LOAD_MT_GEN_SET")
            ' Rows are matched on the upper-cased var_id, so "pos_drawer" still fills T_DRAWER,
            ' and rows with any other var_id are ignored. If the result has fewer than three
            ' tables, Tables(2) throws and the catch shows the error instead.
            If ds.Tables(2).Rows.Count > 0 Then ds.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow)
                                                                                                       Select Case UCase(r("var_id"))
                                                                                                           Case = "POS_INV_PRINTER" : T_INV_PRINTER.Text = r("var_name")
                                                                                                           Case = "POS_BILL_PRINTER" : T_BILL_PRINTER.Text = r("var_name")
                                                                                                           Case = "POS_DRAWER" : T_DRAWER.Text = r("var_name")
                                                                                                           Case = "POS_LED_PORT" : T_LED.Text = r("var_name")
                                                                                                           Case = "POS_PRINT_OPT" : C_PRINT_OPT.SelectedItem = r("var_name")
                                                                                                           Case = "POS_PRINT_COUNT" : T_PRINT_COUNT.Text = r("var_name")
                                                                                                       End Select
                                                                                                   End Sub)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Sql_Save_Error, ex.Message)
        End Try
    End Sub
    Sub MyInsert_Detail()
        Try

            ' When MyPermission returns True, DialogResult is reset to None so the dialog stays
            ' open, and no row is updated.
            If MyPermission(FrmRep.MT_GEN_SET, Permission.Edit, UCase(Me.Name)) = True Then DialogResult = DialogResult.None : Exit Sub
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_INV_PRINTER"}, "var_name", T_INV_PRINTER.Text.Trim())
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_BILL_PRINTER"}, "var_name", T_BILL_PRINTER.Text.Trim())
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_DRAWER"}, "var_name", T_DRAWER.Text.Trim())
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_LED_PORT"}, "var_name", T_LED.Text.Trim())
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_PRINT_OPT"}, "var_name", C_PRINT_OPT.SelectedItem)
            UpdateTable("ame_sys_config", {"var_id", "=", "POS_PRINT_COUNT"}, "var_name", ToDouble(T_PRINT_COUNT.Text.Trim, 0))
            Loading_Message(MSG_TYPE.Prompt_Message, MSG_KEY.Sql_Update_Ok)
        Catch ex As Exception : DialogResult = DialogResult.None : Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Sql_Save_Error, ex.Message) : End Try
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Edited Then
            ' A Yes answer saves through B_OK and Cancel sets e.Cancel to keep the form open.
            ' Every other answer lets the close go ahead without saving.
            Dim opt As MsgBoxResult = MsgBox("Do you want to save your changes?", vbQuestion + vbOKCancel + vbAbortRetryIgnore, AppMsg)
            Select Case opt
                Case vbYes : B_OK.PerformClick()
                Case vbCancel : e.Cancel = True
                Case vbIgnore
                Case vbRetry
                Case vbAbort
            End Select
        End If
    End Sub
    Sub B_OK_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles B_OK.Click
        ' Only B_OK saves; a call with any other sender just closes the form.
        If sender Is B_OK Then
            ' Resetting DialogResult to None before exiting keeps the dialog open. For example,
            ' text such as "abc" or "0" gives 0 and is rejected here.
            If ToDouble(T_PRINT_COUNT.Text.Trim, 0) <= 0 Then DialogResult = DialogResult.None : MsgBox("Number of Print can't be zero!", vbExclamation, "WARNING") : Exit Sub
            If C_PRINT_OPT.SelectedIndex < 0 Then DialogResult = DialogResult.None : MsgBox("Invlaid Print Option!", vbExclamation, "WARNING") : Exit Sub
            MyInsert_Detail()
        Else : Me.Close()
        End If
    End Sub
    Sub POS_PRINTER_SET_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Private Sub T_PRINT_COUNT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_PRINT_COUNT.KeyPress
        ' IntegerInput filters each keystroke in the print count box.
        IntegerInput(e, sender)
    End Sub
End Class
