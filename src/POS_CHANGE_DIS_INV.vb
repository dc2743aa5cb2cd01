' Edits one invoice-wide adjustment as a linked percentage and amount pair, then records the
' change in an audit table. ACTION selects which adjustment it is: discount, VAT, specific tax or
' service charge. The caller sets Total, ACTION, IS_PRINTED and OTLID and fills the two text boxes
' before the form loads. Load saves the starting box values as OLD_PER and OLD_DOL, and the key-up
' handler keeps the boxes consistent against Total. OK validates the values, picks an
' authorisation code, may require a supervisor check, writes a pos_sys_auth_det row and returns
' DialogResult.OK.
Imports CustomClass.CustomModule
Public Class POS_CHANGE_DIS_INV
    ''' <summary>
    ''' Total is the base amount that percentages apply to and the upper limit for the amount; for
    ''' example, a Total of 200 at 15% gives 30.
    ''' </summary>
    Public Total As Double = 0
    ''' <summary>
    ''' ACTION is compared only against the exact strings "Discount", "VAT", "Specific Tax" and
    ''' "Service Charge"; any other value matches none of the Select Case branches.
    ''' </summary>
    Public ACTION As String = "Discount"
    ''' <summary>
    ''' OLD_PER and OLD_DOL hold the values present when the form loaded, and they are stored as the
    ''' "from" columns of the audit row.
    ''' </summary>
    Public OLD_PER As Double = 0, OLD_DOL As Double = 0
    ''' <summary>
    ''' IS_PRINTED switches each action to its second authorisation code.
    ''' </summary>
    Public IS_PRINTED As Boolean = False
    ''' <summary>
    ''' OTLID is written unchanged into var_otlid.
    ''' </summary>
    Public OTLID As String = ""
    ''' <summary>
    ''' The close icon and the Cancel button both end here, so the dialog closes without writing an
    ''' audit row.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
    Private Sub POS_CHANGE_DIS_INV_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TouchKeyboard1.KeyboardControl.Keyboard = POS_MODULE.NumberKeyboard

        Me.TouchKeyboard1.FloatingSize = New Size(300, 300)

        ' The keyboard floats just past the right edge of the form, level with its top.
        Me.TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)

        Me.TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)

        ' Load_Language is called only after the name is switched, so any per-name lookup it makes
        ' sees the action-specific name.
        If ACTION = "Discount" Then Me.Name = "POS_CHANGE_DIS_INV"
        If ACTION = "VAT" Then Me.Name = "POS_CHANGE_VAT"
        If ACTION = "Specific Tax" Then Me.Name = "POS_CHANGE_ST"
        If ACTION = "Service Charge" Then Me.Name = "POS_CHANGE_SVC"

        Load_Language(Me)
        ' The old values come from whatever the caller put in the boxes, because this runs once,
        ' after the controls already hold the current values.
        OLD_PER = ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER)
        OLD_DOL = ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT)
    End Sub
    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim NEW_PER As Double, NEW_DOL As Double
        NEW_PER = ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER)
        NEW_DOL = ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT)
        ' Zero, exactly 100% and an amount equal to Total are accepted; for example, with a Total
        ' of 50, an amount of 60 is refused. Focus returns to the percent box whichever value
        ' failed.
        If NEW_PER > 100 Or NEW_DOL > Total Then
            MsgBox(ACTION & " is Bigger than Total Amount!", MsgBoxStyle.Exclamation, "WARNING")
            Me.T_DISPER.Focus()
            Me.T_DISPER.SelectAll()
            Exit Sub
        End If
        Dim _AUTH_CODE As Integer
        _AUTH_CODE = 0
        ' The codes are 70/80 for discount, 130/140 for VAT, 141/142 for specific tax and 110/120
        ' for service charge. The second code in each pair is used once the invoice is printed,
        ' and _AUTH_CODE stays 0 if no case matches.
        Select Case ACTION
            Case "Discount"
                If Not IS_PRINTED Then
                    _AUTH_CODE = 70
                Else
                    _AUTH_CODE = 80
                End If
            Case "VAT"
                If Not IS_PRINTED Then
                    _AUTH_CODE = 130
                Else
                    _AUTH_CODE = 140
                End If
            Case "Specific Tax"
                If Not IS_PRINTED Then
                    _AUTH_CODE = 141
                Else
                    _AUTH_CODE = 142
                End If
            Case "Service Charge"
                If Not IS_PRINTED Then
                    _AUTH_CODE = 110
                Else
                    _AUTH_CODE = 120
                End If
        End Select
        ' When POS_ADMIN is true, the permission table is not consulted, and the current UID is
        ' recorded as both the user and the authoriser.
        If Not POS_ADMIN Then
            ' The DT_AUTH row whose int_id equals the chosen code supplies tin_req, which decides
            ' whether a supervisor must approve, and var_name, which is the label shown in the
            ' check dialog.
            Dim r As DataRow = DT_AUTH.Rows.Cast(Of DataRow).Where(Function(row) row("int_id") = _AUTH_CODE).FirstOrDefault
            If ToBoolean(r("tin_req")) Then
                ' The blur overlay sits behind the check dialog; the Finally block closes it on
                ' every exit from the Try, including the Exit Sub paths.
                Dim BLUR As POS_BLUR = New POS_BLUR
                BLUR.Show()
                Try
                    Dim F As POS_CHECK_ADMIN = New POS_CHECK_ADMIN
                    F.T_ACTION.Text = NullOK(r("var_name"))
                    ' On approval, the authoriser is taken from F.T_USER and the reason from
                    ' F.T_REASON of the check dialog, while var_uid stays the current user.
                    If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Select Case ACTION
                            Case "Discount"
                                ' Each branch writes the same row shape and differs only in the
                                ' column prefix: dis, tax, tax1 or svc. The item fields set to
                                ' "All" mark the change as invoice-wide, and the "_to" values are
                                ' read again from the text boxes.
                                InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", F.T_USER.Text.Trim, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_disper", OLD_PER, "dou_disdol", OLD_DOL, "var_desc", F.T_REASON.Text.Trim, "dou_disper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_disdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                            Case "VAT"
                                InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", F.T_USER.Text.Trim, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_taxper", OLD_PER, "dou_taxdol", OLD_DOL, "var_desc", F.T_REASON.Text.Trim, "dou_taxper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_taxdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                            Case "Specific Tax"
                                InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", F.T_USER.Text.Trim, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_taxper1", OLD_PER, "dou_taxdol1", OLD_DOL, "var_desc", F.T_REASON.Text.Trim, "dou_taxper1_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_taxdol1_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                            Case "Service Charge"
                                InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", F.T_USER.Text.Trim, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_svcper", OLD_PER, "dou_svcdol", OLD_DOL, "var_desc", F.T_REASON.Text.Trim, "dou_svcper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_svcdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                        End Select
                    Else
                        ' If the supervisor check is declined, nothing is written and the form
                        ' stays open for another attempt.
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' An error from the check dialog or from the insert is shown, and the form
                    ' stays open without setting DialogResult.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Exit Sub
                Finally
                    BLUR.Close()
                End Try
            Else
                ' When the row's tin_req is false, no approval is needed, so the current UID is
                ' recorded as the authoriser and the reason is left empty.
                Select Case ACTION
                    Case "Discount"
                        InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_disper", OLD_PER, "dou_disdol", OLD_DOL, "var_desc", "", "dou_disper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_disdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                    Case "VAT"
                        InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_taxper", OLD_PER, "dou_taxdol", OLD_DOL, "var_desc", "", "dou_taxper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_taxdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                    Case "Specific Tax"
                        InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_taxper1", OLD_PER, "dou_taxdol1", OLD_DOL, "var_desc", "", "dou_taxper1_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_taxdol1_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                    Case "Service Charge"
                        InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_svcper", OLD_PER, "dou_svcdol", OLD_DOL, "var_desc", "", "dou_svcper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_svcdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                End Select
            End If
        Else
            Select Case ACTION
                Case "Discount"
                    InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_disper", OLD_PER, "dou_disdol", OLD_DOL, "var_desc", "", "dou_disper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_disdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                Case "VAT"
                    InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_taxper", OLD_PER, "dou_taxdol", OLD_DOL, "var_desc", "", "dou_taxper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_taxdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                Case "Specific Tax"
                    InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_taxper1", OLD_PER, "dou_taxdol1", OLD_DOL, "var_desc", "", "dou_taxper1_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_taxdol1_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
                Case "Service Charge"
                    InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", _AUTH_CODE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID,
                                    "var_shiftid", POS_DEF_SHIFT, "var_otlid", OTLID, "var_itemid", "All", "var_itemname", "All", "var_uomid", "All",
                                    "dou_svcper", OLD_PER, "dou_svcdol", OLD_DOL, "var_desc", "", "dou_svcper_to", ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER), "dou_svcdol_to", ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT))
            End Select
        End If
        ' This point is reached only after passing the limit check and, where required, supervisor
        ' approval.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub

    ''' <summary>
    ''' Clicking either box selects all of its text, so the next typed or keypad input replaces the
    ''' value instead of appending to it.
    ''' </summary>
    Private Sub T_DISPER_Enter(sender As Object, e As EventArgs) Handles T_DISPER.Click, T_DISDOL.Click
        Dim T As TextBox = sender
        T.SelectAll()
    End Sub
    ''' <summary>
    ''' DoubleInput filters each keystroke in both boxes before the KeyUp recalculation runs.
    ''' </summary>
    Private Sub T_DISPER_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_DISPER.KeyPress, T_DISDOL.KeyPress
        DoubleInput(e, sender)
    End Sub
    ''' <summary>
    ''' The box just edited drives the other. For example, with a Total of 80, typing 25 in the
    ''' percent box sets the amount to 20, and typing 10 in the amount box sets the percent to 12.5.
    ''' </summary>
    Private Sub T_DISPER_KeyUp(sender As Object, e As KeyEventArgs) Handles T_DISPER.KeyUp, T_DISDOL.KeyUp
        Dim NEW_PER As Double = 0, NEW_DOL As Double = 0
        If sender Is T_DISPER Then
            NEW_PER = ToDouble(T_DISPER.Text.Trim, POS_MODULE.POS_DEC_PER)
            NEW_DOL = ToDouble(Total * NEW_PER / 100, POS_MODULE.POS_DEC_AMT)
            T_DISDOL.Text = NEW_DOL
        Else
            NEW_DOL = ToDouble(T_DISDOL.Text.Trim, POS_MODULE.POS_DEC_AMT)
            ' When Total is zero or negative, the percentage is set to 0 instead of being divided
            ' out.
            If Total > 0 Then NEW_PER = ToDouble(100 * NEW_DOL / Total, POS_MODULE.POS_DEC_PER) Else NEW_PER = 0
            T_DISPER.Text = NEW_PER
        End If
    End Sub
    ''' <summary>
    ''' Each preset label holds its percentage in Tag; the value is copied into the percent box and
    ''' then the amount is recomputed.
    ''' </summary>
    Private Sub L_0_Click(sender As Object, e As EventArgs) Handles L_30.Click, L_25.Click, L_20.Click, L_15.Click, L_10.Click, L_100.Click, L_50.Click, L_40.Click, L_0.Click
        T_DISPER.Text = sender.Tag
        ' The KeyUp handler is called directly with Nothing for e, which works because the handler
        ' reads only sender.
        T_DISPER_KeyUp(T_DISPER, Nothing)
    End Sub
End Class
