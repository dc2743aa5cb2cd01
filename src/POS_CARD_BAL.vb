' A dialog that changes a card's stored balance by refilling it, refunding from it or moving part
' of it to another card, as chosen by ACTION. The caller sets ACTION and CardID before the form
' loads. Form_Load reads the card's balance, currency and PIN, loads decimal precisions and the
' rate currency, then calls MyCurrency to set the exchange rate. OK_Click checks the amount, PIN
' and location, reads the balance again, writes one or two pos_card_tran rows and rewrites
' pos_card.dou_amt. The lookup buttons and the Enter key fill T_CARD_ID_TO or T_LOC from a modal
' DIALOG or an embedded SHOW grid, and CTRL records which text box the grid is serving.
Imports CustomClass

Public Class POS_CARD_BAL
    ''' <summary>
    ''' Set by the caller before load; every card query and update keys on it.
    ''' </summary>
    Friend CardID As String
    ''' <summary>
    ''' After load this holds the stored var_pin, not typed text; OK_Click runs it through MyDec
    ''' before comparing it with T_PIN.
    ''' </summary>
    Friend PIN As String
    ''' <summary>
    ''' These are defaults, used only when the precision procedure returns no row. The FUN values
    ''' are replaced in Form_Load and the FOR values in MyCurrency.
    ''' </summary>
    Dim P_DEC_QTY_FUN As Integer = 5
    Dim P_DEC_COST_FUN As Integer = 6
    Dim P_DEC_AMT_FUN As Double = 2
    Dim P_DEC_PER = 5
    Dim P_DEC_QTY As Integer = 5
    Dim P_DEC_COST_FOR As Integer = 6
    Dim P_DEC_AMT_FOR As Double = 2
    Dim P_DEC_RATE_FOR = 5

    Public Enum ENUM_ACTION As SByte
        REFILL
        REFUND
        TRANSFER
    End Enum
    ''' <summary>
    ''' An unset field is 0, which is REFILL, so a caller that never assigns ACTION gets a refill
    ''' dialog.
    ''' </summary>
    Public ACTION As ENUM_ACTION
    Public Enum CTRL_KEYPRESS
        T_CARD_ID_TO
        T_LOC
    End Enum
    ''' <summary>
    ''' Set in TextBox_KeyPress before the embedded grid is shown, and read by the grid and closing
    ''' handlers to pick the target text box.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS

    Public Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)

        If ACTION <> ENUM_ACTION.TRANSFER Then
            ' Refill and refund affect one card only, so the to-card label, box and button are
            ' hidden.
            VisibleCtrl(False, L_CARD_ID_TO, T_CARD_ID_TO, B_CARD_ID_TO)
        End If

        ' The LEFT JOIN still returns a card that has no customer row; COALESCE then gives var_cur
        ' '' and dou_amt 0 instead of NULL.
        Dim DT As DataTable = GetTable("pos_card T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id", "COALESCE(T1.dou_amt,0) AS dou_amt,COALESCE(T1.var_pin,'') AS var_pin,COALESCE(T2.var_cur,'') AS var_cur", , New Object() {"T1.var_id", "=", CardID})
        If DT.Rows.Count > 0 Then
            ' Columns are read by position: (0) is dou_amt and (1) is var_pin, in the order of the
            ' select list.
            T_BAL.T_1.Text = ToDoubleFormat(DT(0)(0), 2)
            T_BAL.T_2.Text = DT(0).Item("var_cur")
            T_AMT.T_2.Text = DT(0).Item("var_cur")
            PIN = DT(0)(1)
        End If

        ' P1 "DEC_FUN" with the card currency: table 0 holds the FUN precisions, and table 1 holds
        ' the currency that AMT is converted into through RATE.
        Dim result As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", T_BAL.T_2.Text.Trim)
        If result.Tables(0).Rows.Count > 0 Then
            P_DEC_QTY_FUN = result.Tables(0)(0).Item("int_qty")
            P_DEC_COST_FUN = result.Tables(0)(0).Item("int_price")
            P_DEC_AMT_FUN = result.Tables(0)(0).Item("int_amt")
            P_DEC_PER = result.Tables(0)(0).Item("int_per")
        End If
        If result.Tables(1).Rows.Count > 0 Then
            ' The rate starts at 1 here; MyCurrency, called below, either keeps it or replaces it
            ' with the looked-up rate.
            T_RATE.T_1.Text = 1
            T_RATE.T_2.Text = result.Tables(1)(0).Item("var_id")

            L_RATE.Text = "Exchange Rate 1 " & T_BAL.T_2.Text.Trim & " ="
        End If

        ' Must run after T_RATE.T_2 is filled, because it compares the card currency with the rate
        ' currency.
        MyCurrency()
    End Sub

    ''' <summary>
    ''' Both buttons come here. Cancel only sets DialogResult, and every failed check exits with the
    ''' form still open.
    ''' </summary>
    Public Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click, B_CANCEL.Click
        If sender Is B_OK Then
            ' Amounts are parsed with the FOR precisions, which MyCurrency may have changed from
            ' the defaults.
            Dim AMT As Double = ToDouble(T_AMT.T_1.Text.Trim, P_DEC_AMT_FOR)
            Dim RATE As Double = ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR)

            ' Checks run in this order: positive amount, matching PIN confirmation, PIN against
            ' the stored one, then location; the first failure focuses its box and stops.
            If AMT <= 0 Then
                MsgBox("Amount can't be zero!", MsgBoxStyle.Exclamation, AppMsg)
                T_AMT.T_1.Focus()
                Exit Sub
            ElseIf T_PIN.Text.Trim <> T_PIN_CONFIRM.Text.Trim Then
                MsgBox("Invalid Confirm Pin Number!", MsgBoxStyle.Exclamation, AppMsg)
                T_PIN_CONFIRM.Focus()
                Exit Sub
            End If


            Dim SEC As New AMESecurity
            ' The typed PIN is compared with MyDec of the stored var_pin.
            If SEC.MyDec(PIN) <> T_PIN.Text.Trim Then
                MsgBox("Invalid Pin Number!", MsgBoxStyle.Exclamation, AppMsg)
                T_PIN.Focus()
                Exit Sub
            End If

            ' The location is looked up in ame_mt_loc by var_id with tin_inactive = 0; the click
            ' stops when InvalidTextBoxDatabase returns True.
            If InvalidTextBoxDatabase(T_LOC, {"Location ID"}, "ame_mt_loc", "var_id", "var_id", "=", T_LOC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Exit Sub

            ' The balance as stored now, not as shown at load, so a sale or refill on another
            ' terminal since then is kept.
            Dim BAL As Double = ToDouble(GetTable("pos_card", "COALESCE(dou_amt,0)", , New Object() {"var_id", "=", CardID})(0)(0), P_DEC_AMT_FOR)

            Dim MyID As String

            If ACTION = ENUM_ACTION.REFILL Then

                If MessageBox.Show("Are you sure you want to refill?", "Refill Balance", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' A new ID is taken from AME_FUN_PREFIX_LOOP with the key POS-CARD-TRAN. If
                    ' pos_card_tran already has it, nothing is written.
                    MyID = GetFunction("AME_FUN_PREFIX_LOOP", "P1", "", "P2", "POS-CARD-TRAN")
                    If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", MyID}) = True Then
                        MsgBox("Card Transaction ID: '" & MyID & "' already exist!", MsgBoxStyle.Exclamation, AppMsg)
                        Exit Sub
                    End If

                    ' dou_funamt is AMT * RATE rounded to P_DEC_AMT_FUN, e.g. 50 * 4100 = 205000.
                    ' The new card balance is the stored balance plus AMT, e.g. 120.50 + 30 =
                    ' 150.50.
                    InsertTable("pos_card_tran", "var_id", MyID, "var_cardid", CardID, "datt_date", Now, "var_type", "Refill", "dou_amt", AMT, "dou_rate", RATE, "dou_funamt", ToDouble(AMT * RATE, P_DEC_AMT_FUN), "var_cardid_to", "", "var_salid", "", "var_empid", uid, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_cur", T_BAL.T_2.Text.Trim, "var_desc", T_Remark.Text.Trim)
                    ' BAL is the balance read just above, so the update adds to the current stored
                    ' value.
                    UpdateTable("pos_card", New Object() {"var_id", "=", CardID}, "dou_amt", ToDouble(BAL + AMT, P_DEC_AMT_FOR))
                    MsgBox("Refill Card Balance Successful!", MsgBoxStyle.Information, AppMsg)

                    ' DialogResult OK is set only after the writes. Answering No leaves the form
                    ' open with nothing written.
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If

            ElseIf ACTION = ENUM_ACTION.REFUND Then

                ' The rounded difference is tested, so refunding the whole balance (120.50 -
                ' 120.50 = 0) passes, while 120.50 - 120.51 = -0.01 is refused.
                If ToDouble(BAL - AMT, P_DEC_AMT_FOR) < 0 Then
                    MsgBox("Refund Amount is bigger than Remaining Amount", MsgBoxStyle.Exclamation, AppMsg)
                    T_AMT.T_1.Focus()
                    Exit Sub
                End If

                If MessageBox.Show("Are you sure you want to refund?", "Refund Balance", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    MyID = ""
                    MyID = GetFunction("AME_FUN_PREFIX_LOOP", "P1", "", "P2", "POS-CARD-TRAN")
                    If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", MyID}) = True Then
                        MsgBox("Card Transaction ID: '" & MyID & "' already exist!", MsgBoxStyle.Exclamation, AppMsg)
                        Exit Sub
                    End If

                    ' Unlike Refill, a refund row stores dou_amt and dou_funamt as negatives.
                    InsertTable("pos_card_tran", "var_id", MyID, "var_cardid", CardID, "datt_date", Now, "var_type", "Refund", "dou_amt", -AMT, "dou_rate", RATE, "dou_funamt", -ToDouble(AMT * RATE, P_DEC_AMT_FUN), "var_cur", T_BAL.T_2.Text.Trim, "var_cardid_to", "", "var_salid", "", "var_empid", uid, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_Remark.Text.Trim)
                    UpdateTable("pos_card", New Object() {"var_id", "=", CardID}, "dou_amt", ToDouble(BAL - AMT, P_DEC_AMT_FOR))
                    MsgBox("Refund Card Balance Successful!", MsgBoxStyle.Information, AppMsg)

                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If

            ElseIf ACTION = ENUM_ACTION.TRANSFER Then

                If ToDouble(BAL - AMT, P_DEC_AMT_FOR) < 0 Then
                    MsgBox("Transfer Amount is bigger than Remaining Amount", MsgBoxStyle.Exclamation, AppMsg)
                    T_AMT.T_1.Focus()
                    Exit Sub
                End If

                Dim AMT_TO As Double = 0
                ' Reads the target card's balance and currency the same way Form_Load reads the
                ' source card. The target must exist and share the source currency.
                Dim DT_TO As DataTable = GetTable("pos_card T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id ", "COALESCE(dou_amt,0) AS dou_amt,COALESCE(T2.var_cur,'') AS var_cur", , New Object() {"T1.var_id", "=", T_CARD_ID_TO.Text.Trim})
                If DT_TO.Rows.Count > 0 Then
                    ' The source currency is the text loaded into T_BAL.T_2, so a target whose
                    ' var_cur differs by even one character is refused.
                    If T_BAL.T_2.Text.Trim <> DT_TO(0).Item("var_cur") Then
                        MsgBox("Can't transfer amount to the card which has different currency!", MsgBoxStyle.Exclamation, AppMsg)
                        T_CARD_ID_TO.Focus()
                        Exit Sub
                    End If
                    ' The target balance is read here, just before the writes, and is the base for
                    ' its new balance below.
                    AMT_TO = ToDouble(DT_TO(0)(0), P_DEC_AMT_FOR)
                Else
                    MsgBox("Invalid To Card ID!", MsgBoxStyle.Exclamation, AppMsg)
                    T_CARD_ID_TO.Focus()
                    Exit Sub
                End If


                ' Without this, both updates below hit the same row and the second wins. For
                ' example, a balance of 100 and a transfer of 30 would end at 100 + 30 = 130, not
                ' 100.
                If CardID = T_CARD_ID_TO.Text.Trim Then
                    MsgBox("Can't Transfer to the same Card ID!", MsgBoxStyle.Exclamation, AppMsg)
                    T_CARD_ID_TO.Focus()
                    Exit Sub
                End If

                If MessageBox.Show("Are you sure you want to Transfer?", "Transfer Balance", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim TRANS_OUT As String = ""
                    Dim TRANS_IN

                    ' Two IDs are drawn in turn from the same generator, and each is checked
                    ' before any row is inserted.
                    TRANS_OUT = GetFunction("AME_FUN_PREFIX_LOOP", "P1", "", "P2", "POS-CARD-TRAN")
                    If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", TRANS_OUT}) = True Then
                        MsgBox("Card Transaction ID: '" & TRANS_OUT & "' already exist!", MsgBoxStyle.Exclamation, AppMsg)
                        Exit Sub
                    End If

                    TRANS_IN = GetFunction("AME_FUN_PREFIX_LOOP", "P1", "", "P2", "POS-CARD-TRAN")
                    If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", TRANS_IN}) = True Then
                        MsgBox("Card Transaction ID: '" & TRANS_IN & "' already exist!", MsgBoxStyle.Exclamation, AppMsg)
                        Exit Sub
                    End If

                    ' The out row, negative on the source card, and the in row, positive on the
                    ' target card, point at each other through var_id_to and var_cardid_to.
                    InsertTable("pos_card_tran", "var_id", TRANS_OUT, "var_cardid", CardID, "datt_date", Now, "var_type", "Transfer Out", "dou_amt", -AMT, "dou_rate", RATE, "dou_funamt", -ToDouble(AMT * RATE, P_DEC_AMT_FUN), "var_cur", T_BAL.T_2.Text.Trim, "var_cardid_to", T_CARD_ID_TO.Text.Trim, "var_salid", "", "var_empid", uid, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_id_to", TRANS_IN, "var_desc", T_Remark.Text.Trim)
                    InsertTable("pos_card_tran", "var_id", TRANS_IN, "var_cardid", T_CARD_ID_TO.Text.Trim, "datt_date", Now, "var_type", "Transfer In", "dou_amt", AMT, "dou_rate", RATE, "dou_funamt", ToDouble(AMT * RATE, P_DEC_AMT_FUN), "var_cur", T_BAL.T_2.Text.Trim, "var_cardid_to", CardID, "var_salid", "", "var_empid", uid, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_id_to", TRANS_OUT, "var_desc", T_Remark.Text.Trim)

                    ' Source 100 and target 20 with AMT 30 give 70 and 50. Both use balances read
                    ' in this click, not the ones shown at load.
                    UpdateTable("pos_card", New Object() {"var_id", "=", CardID}, "dou_amt", ToDouble(BAL - AMT, P_DEC_AMT_FOR))
                    UpdateTable("pos_card", New Object() {"var_id", "=", T_CARD_ID_TO.Text.Trim}, "dou_amt", ToDouble(AMT_TO + AMT, P_DEC_AMT_FOR))

                    MsgBox("Transfer Card Balance Successful!", MsgBoxStyle.Information, AppMsg)
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        Else
            ' Only DialogResult is set here; nothing is written.
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Opens a modal DIALOG driven by a procedure name plus search text and a flag ("FALSE" for
    ''' cards, "TRUE" for locations). On OK, the first cell of the selected row is copied into the
    ''' box.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_LOC.Click, B_CARD_ID_TO.Click
        Try
            If sender Is B_CARD_ID_TO Then
                Dim frm As New DIALOG
                With frm
                    .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                    .Pro_Param.Add(T_CARD_ID_TO.Text.Trim) '//SEARCH
                    .Pro_Param.Add("FALSE")                '//FLAG
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CARD_ID_TO.Text = row.Cells(0).Value
                    End If
                End With
            ElseIf sender Is B_LOC Then
                Dim frm As New DIALOG
                With frm
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_LOC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_LOC.Text = row.Cells(0).Value
                    End If
                End With
            End If
        Catch ex As Exception
            ' Any exception from the lookup is shown as a message instead of reaching the form.
            Loading_Message(MSG_TYPE.Error_Custom, MSG_KEY.Unknown_Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On Enter, a SHOW form is embedded as a child control just under the pressed text box, using
    ''' the same procedure and parameters as Button_Click.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_CARD_ID_TO.KeyPress, T_LOC.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                Dim frm As New SHOW
                With frm
                    ' TopLevel must be False before a form can be added to Me.Controls below.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Top
                    ' The grid sits one pixel up from the box's bottom edge and stretches from the
                    ' box to the form's right edge.
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.ClientSize.Width - sender.Left

                    Dim DGV As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)

                    ' Closing returns focus to the text box. A cell double-click or Enter in the
                    ' grid both lead to DoubleClick_KeyPress.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                    If sender Is T_CARD_ID_TO Then
                        ' CTRL must be set before Show, because a single-row result is picked at
                        ' once below and the handlers read CTRL.
                        CTRL = POS_CARD_BAL.CTRL_KEYPRESS.T_CARD_ID_TO
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                        .Pro_Param.Add(T_CARD_ID_TO.Text.Trim) '//SEARCH
                        .Pro_Param.Add("FALSE")               '//FLAG
                    ElseIf sender Is T_LOC Then
                        CTRL = POS_CARD_BAL.CTRL_KEYPRESS.T_LOC
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(T_LOC.Text.Trim) '//SEARCH
                        .Pro_Param.Add("TRUE") '//FLAG
                    End If

                    Me.Controls.Add(frm)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' No rows closes the grid and warns, and exactly one row is taken at once.
                    ' With more rows the grid stays open for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Data_Not_Exist)
                        Case 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Custom, MSG_KEY.Unknown_Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns focus to whichever box CTRL says opened the grid.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case POS_CARD_BAL.CTRL_KEYPRESS.T_CARD_ID_TO
                T_CARD_ID_TO.Focus()
            Case POS_CARD_BAL.CTRL_KEYPRESS.T_LOC
                T_LOC.Focus()
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Index -1 means a header cell, and header clicks select nothing.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        ' Enter in the grid picks the selected row, just as a double-click does.
        If e.KeyCode = Keys.Enter Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    ''' <summary>
    ''' Finds the embedded form by the control name "SHOW" and writes the selected row's first cell
    ''' into the box named by CTRL. Closing the form then fires Temp_Form_Closing, which sets focus.
    ''' With no selected row, nothing happens.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim frm As Form = TryCast(Controls.Item("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case POS_CARD_BAL.CTRL_KEYPRESS.T_CARD_ID_TO
                    T_CARD_ID_TO.Text = row.Cells(0).Value
                Case POS_CARD_BAL.CTRL_KEYPRESS.T_LOC
                    T_LOC.Text = row.Cells(0).Value
            End Select
            frm.Close()
        End If
    End Sub

    Public Sub MyCurrency()
        ' The comparison ignores case. When both currencies match, no conversion is needed, so the
        ' rate is fixed at 1 and cannot be edited.
        If T_BAL.T_2.Text.Trim.ToUpper = T_RATE.T_2.Text.Trim.ToUpper Then
            T_RATE.T_1.ReadOnly = True
            T_RATE.T_1.Text = 1
        Else
            T_RATE.T_1.ReadOnly = False

            ' P1 "DEC_FOR" returns the FOR precisions in table 1 and the rate in table 0. The
            ' precisions are loaded first so the rate is rounded with the new P_DEC_RATE_FOR.
            Dim result As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FOR", "P2", T_BAL.T_2.Text.Trim)
            If result.Tables(1).Rows.Count > 0 Then
                P_DEC_COST_FOR = result.Tables(1)(0).Item("int_price")
                P_DEC_AMT_FOR = result.Tables(1)(0).Item("int_amt")
                P_DEC_RATE_FOR = result.Tables(1)(0).Item("int_rate")
            End If

            If result.Tables(0).Rows.Count > 0 Then
                T_RATE.T_1.Text = ToDouble(result.Tables(0)(0)(0), P_DEC_RATE_FOR)
            End If
        End If
        ' The label is rebuilt in both branches from the card currency loaded in Form_Load.
        L_RATE.Text = "Exchange Rate 1 " & T_BAL.T_2.Text.Trim & " ="
    End Sub

End Class
