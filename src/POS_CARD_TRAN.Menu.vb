Imports CustomClass.CustomModule

Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

#Region "MENU"
    ''' <summary>
    ''' One handler serves every menu item and branches on which item raised the click.
    ''' </summary>
    Public Sub MENU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click
        ' The New branch also serves as the reset after a successful Delete, which calls
        ' M_NEW.PerformClick so that every field and button returns to this unsaved state.
        If sender Is M_NEW Then
            ' Delete, attach, duplicate, action and view are disabled because they need a saved
            ' ID.
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP, M_ACTION, M_VIEW)
            ' Save stays enabled so the blank record can be written, and the Save branch reads the
            ' empty Tag set below as an insert.
            EnableCtrl(True, M_SAVE)

            ' The prefix combo is unlocked because a placeholder ID is turned into a real one from
            ' C_PREFIX.SelectedValue at save time.
            C_PREFIX.Enabled = True
            ' Both card sides are cleared, covering the source card (suffix 1) and the transfer
            ' target (suffix 2), along with the amount, discount, service and total fields that
            ' Save reads back.
            ClearCtrl({T_LOC, T_LOC_NAME, T_CARD_ID1, T_CARD_ID2, T_CARD_TYPE1, T_CARD_TYPE2, T_CUS_ID1, T_CUS_ID2, T_CUS_NAME1, _
                  T_CUS_NAME2, T_TEL1, T_TEL2, T_BAL1.T_1, T_BAL2.T_1, T_POINT1, T_POINT2, C_TYPE, T_DATE, T_AMT, T_DESC, T_RATE1, T_PIN1, L_STATUS, _
                  T_DIS_PER, T_DIS_DOL, T_TOTAL, T_SVC_DOL, T_SVC_PER, T_TOTAL_CASH}, True)
            ' An empty Tag marks the record as not yet saved. Save then checks Add rather than
            ' Edit permission and inserts without first running the reverse procedure.
            M_SAVE.Tag = ""
            ' The attachment icon is cleared because attachments are keyed by T_ID, and no saved
            ' ID exists yet.
            M_ATTACH.Image = Nothing
            ' Slot 40 of ARR_INDEX holds this form's position in pos_card_tran, and Save later
            ' sets it from INDEX_NUM. The value -1 is written whenever the screen holds an unsaved
            ' record.
            ARR_INDEX(40) = -1

            ' This placeholder makes Save generate a new ID from C_PREFIX.
            T_ID.Text = "***NEW***"
            ' Focus goes to C_TYPE first because its selected text decides which column set and
            ' sign rule Save uses.
            C_TYPE.Focus()
        ElseIf sender Is M_SAVE Then
            ' Any exception from parsing, inserting or the procedure calls ends up in the handler
            ' below as error message 9. Steps already finished before the failure are not undone
            ' here.
            Try
                ' Tag is empty after New or Duplicate and "SAVE" after a successful save, so this
                ' test chooses between adding and editing.
                If M_SAVE.Tag = "" Then
                    ' A True result from MyPermission means the save must not go on. Add or Edit
                    ' rights are checked depending on whether the record has been saved before.
                    If MyPermission(FrmRep.No, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
                Else
                    ' A record that already has a Tag is being edited, so only Edit rights are
                    ' needed.
                    If MyPermission(FrmRep.No, Permission.Edit, UCase(Me.Name)) = True Then Exit Sub
                End If

                ' A True result here also aborts the save before anything is written.
                If Permission_Save("") = True Then Exit Sub

                ' Percentages are rounded to P_DEC_PER places and dollar amounts to P_DEC_AMT_FOR
                ' places, before any conversion to functional currency.
                Dim idis_per As Double = ToDouble(T_DIS_PER.Text.Trim, P_DEC_PER)
                Dim idis_dol As Double = ToDouble(T_DIS_DOL.Text.Trim, P_DEC_AMT_FOR)

                ' The service fields use the same rounding as the discount fields. Only the dollar
                ' value is later negated when it is stored.
                Dim idisfun_per As Double = ToDouble(T_SVC_PER.Text.Trim, P_DEC_PER)
                Dim idisfun_dol As Double = ToDouble(T_SVC_DOL.Text.Trim, P_DEC_AMT_FOR)

                ' For the point types this same parsed value is stored as dou_point, so a single
                ' amount box serves both money and points.
                Dim for_amt As Double = ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR)
                ' A rate that is zero or negative falls back to 1, so the functional amounts equal
                ' the entered ones. For example, 100 at rate 4100 gives fun_amt 410000, rounded to
                ' P_DEC_AMT_FUN places.
                Dim for_rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                ' Each functional amount is the foreign value times the rate, rounded to
                ' P_DEC_AMT_FUN places. For example, a discount of 5 at rate 4100 stores
                ' dou_fundisdol as 20500.
                Dim fun_amt As Double = ToDouble(for_amt * for_rate, P_DEC_AMT_FUN)
                Dim fun_dis_dol As Double = ToDouble(idis_dol * for_rate, P_DEC_AMT_FUN)
                Dim fun_dis_fun As Double = ToDouble(idisfun_dol * for_rate, P_DEC_AMT_FUN)
                Dim fun_point As Double = ToDouble(T_POINT1.Text.Trim, P_DEC_AMT_FUN)

                ' _ID is the key shared by the insert, the card-update procedure, the log and the
                ' index lookup that follow.
                Dim _ID As String
                If M_SAVE.Tag = "" Then
                    If M_SAVE.Tag = "" Then
                        ' After Duplicate, the ID holds "<source>_Copy" instead of the
                        ' placeholder, so the shown text is used as the key as typed.
                        If T_ID.Text <> "***NEW***" Then
                            ' The duplicated text is trimmed and used directly, so the "_Copy"
                            ' suffix becomes part of the stored key.
                            _ID = T_ID.Text.Trim
                        Else
                            ' The ID is generated from the selected prefix. The save stops if that
                            ' ID is already in pos_card_tran.
                            _ID = GetFunction("AME_FUN_PREFIX_LOOP", "P1", C_PREFIX.SelectedValue, "P2", "POS-CARD-TRAN")
                            If Exist("pos_card_tran", "var_id", {"var_id", "=", _ID}, {"Membership Card Transaction", _ID}, True) = True Then Exit Sub
                        End If
                    Else
                        _ID = T_ID.Text.Trim
                        ' This path needs the ID to exist already. If it does not, warning 22 is
                        ' shown and nothing is inserted.
                        If Exist("pos_card_tran", "var_id", {"var_id", "=", _ID}, {"Membership Card Transaction", _ID}, False) = False Then
                            Loading_Message(MSG_TYPE.SHOW_WARN_MSG, 22, "Membership Card Transaction", _ID) : Exit Sub
                        End If
                    End If
                    ' Sign rule: refills are stored positive, while refunds and transfers are
                    ' stored negative against the card in T_CARD_ID1. The service charge is stored
                    ' negated for every amount type. Point types fill only dou_point, with no
                    ' currency, rate, discount or service fields.
                    If C_TYPE.SelectedItem = "Refill Amount" Then
                        ' For a refill, dou_amt and dou_funamt keep the entered sign, while the
                        ' discount columns are stored as entered for every amount type.
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_amt", for_amt, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim, "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", for_rate, "dou_funamt", fun_amt, _
                                "dou_disper", idis_per, "dou_disdol", idis_dol, "dou_fundisdol", fun_dis_dol, "dou_svcper", idisfun_per, "dou_svcdol", idisfun_dol * -1, "dou_funsvcdol", fun_dis_fun * -1, _
                                "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))

                    ElseIf C_TYPE.SelectedItem = "Refund Amount" Then
                        ' For a refund, the amount columns are negated. For example, a refund of
                        ' 50 at rate 1 stores dou_amt -50 and dou_funamt -50, while dou_disdol
                        ' stays positive.
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_amt", for_amt * -1, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim, "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", for_rate, "dou_funamt", fun_amt * -1, _
                                "dou_disper", idis_per, "dou_disdol", idis_dol, "dou_fundisdol", fun_dis_dol, "dou_svcper", idisfun_per, "dou_svcdol", idisfun_dol * -1, "dou_funsvcdol", fun_dis_fun * -1, _
                                "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))

                    ElseIf C_TYPE.SelectedItem = "Transfer Amount" Then
                        ' A transfer adds the target card from T_CARD_ID2 in var_cardid_to. Of all
                        ' six types, it is the only one that writes var_salid, and it writes it
                        ' blank.
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_amt", for_amt * -1, "var_cardid_to", T_CARD_ID2.Text.Trim, "var_salid", "", "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim, "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", for_rate, "dou_funamt", fun_amt * -1, _
                                "dou_disper", idis_per, "dou_disdol", idis_dol, "dou_fundisdol", fun_dis_dol, "dou_svcper", idisfun_per, "dou_svcdol", idisfun_dol * -1, "dou_funsvcdol", fun_dis_fun * -1, _
                                "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))
                    ElseIf C_TYPE.SelectedItem = "Refill Point" Then
                        ' Point rows leave out var_cur, dou_rate, dou_rate1 and all discount and
                        ' service columns.
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_point", for_amt, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim)
                    ElseIf C_TYPE.SelectedItem = "Refund Point" Then
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_point", for_amt * -1, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim)
                    ElseIf C_TYPE.SelectedItem = "Transfer Point" Then
                        ' A point transfer records the target card just as an amount transfer
                        ' does, and debits the source card by storing a negative dou_point.
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_point", for_amt * -1, "var_cardid_to", T_CARD_ID2.Text.Trim, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim)
                    End If
                    ' This must run after the insert, because it updates the card balances from
                    ' the row just written under _ID.
                    ExecuteProcedue("POS_PRO_UPDATE_CARD", "P1", _ID)

                    ' The generated ID is written back to the screen so that later Save, Delete,
                    ' Attach and Duplicate clicks act on the stored key.
                    T_ID.Text = _ID
                    ' Setting Tag to "SAVE" sends the next Save down the edit path, which reverses
                    ' the row and then re-inserts it.
                    M_SAVE.Tag = "SAVE"
                    L_STATUS.Text = "Open"
                    ' Only Delete, Attach and Duplicate are re-enabled here. M_ACTION and M_VIEW,
                    ' disabled by New, keep whatever state they already had.
                    EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP)
                    MyLog(ModuleType.POS_CARD_TRAN, ActionType.Add, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.SHOW_SYS_MSG, 0, "membership card transaction", T_ID.Text.Trim)
                Else
                    ' The edit path trusts the shown ID and writes under it without regenerating
                    ' or checking it.
                    _ID = T_ID.Text.Trim

                    ' The same ID is inserted again right after this call, so the reversal has to
                    ' run first. Delete calls the same procedure with P2 = 0 instead of 1.
                    ExecuteProcedue("POS_PRO_CARD_TRAN_REVERSE", "P1", _ID, "P2", 1)
                    If C_TYPE.SelectedItem = "Refill Amount" Then
                        ' These six inserts repeat the add path's column lists and signs exactly,
                        ' so any column change must be made in both places.
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_amt", for_amt, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim, "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", for_rate, "dou_funamt", fun_amt, _
                                "dou_disper", idis_per, "dou_disdol", idis_dol, "dou_fundisdol", fun_dis_dol, "dou_svcper", idisfun_per, "dou_svcdol", idisfun_dol * -1, "dou_funsvcdol", fun_dis_fun * -1, _
                                "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))

                    ElseIf C_TYPE.SelectedItem = "Refund Amount" Then
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_amt", for_amt * -1, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim, "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", for_rate, "dou_funamt", fun_amt * -1, _
                                "dou_disper", idis_per, "dou_disdol", idis_dol, "dou_fundisdol", fun_dis_dol, "dou_svcper", idisfun_per, "dou_svcdol", idisfun_dol * -1, "dou_funsvcdol", fun_dis_fun * -1, _
                                "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))

                    ElseIf C_TYPE.SelectedItem = "Transfer Amount" Then
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_amt", for_amt * -1, "var_cardid_to", T_CARD_ID2.Text.Trim, "var_salid", "", "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim, "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", for_rate, "dou_funamt", fun_amt * -1, _
                                "dou_disper", idis_per, "dou_disdol", idis_dol, "dou_fundisdol", fun_dis_dol, "dou_svcper", idisfun_per, "dou_svcdol", idisfun_dol * -1, "dou_funsvcdol", fun_dis_fun * -1, _
                                "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))
                    ElseIf C_TYPE.SelectedItem = "Refill Point" Then
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_point", for_amt, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim)
                    ElseIf C_TYPE.SelectedItem = "Refund Point" Then
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_point", for_amt * -1, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim)
                    ElseIf C_TYPE.SelectedItem = "Transfer Point" Then
                        InsertTable("pos_card_tran", "var_id", _ID, _
                                "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem, _
                                "dou_point", for_amt * -1, "var_cardid_to", T_CARD_ID2.Text.Trim, "var_empid", UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim)
                    End If
                    ' The card balances are recomputed from the row just re-inserted, the same way
                    ' as after an add.
                    ExecuteProcedue("POS_PRO_UPDATE_CARD", "P1", _ID)
                    EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP)
                    ' Edits are logged as ActionType.Edit under the unchanged ID, while the add
                    ' path logs ActionType.Add.
                    MyLog(ModuleType.POS_CARD_TRAN, ActionType.Edit, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.SHOW_SYS_MSG, 0, "membership card transaction", T_ID.Text.Trim)
                End If
                ' The record index is recomputed for the saved ID before B_N is clicked.
                ARR_INDEX(40) = INDEX_NUM("pos_card_tran", T_ID.Text.Trim, "")
                ' Both the add and edit paths reach this click, and only when no exception was
                ' raised, since a failure jumps straight to the handler.
                B_N.PerformClick()
            Catch ex As Exception
                ' Only ex.Message is passed to the message box, and the form keeps whatever state
                ' it had reached when the failure occurred.
                Loading_Message(MSG_TYPE.SHOW_ERR_MSG, 9, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            ' Duplicating creates a new record, so it is gated on Add rights rather than Edit.
            If MyPermission(FrmRep.No, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
            ' The copy has no stored row yet, so the actions that need a saved ID are turned off
            ' until Save succeeds.
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            ' Clearing Tag sends the next Save down the add path, which checks Add permission.
            M_SAVE.Tag = ""
            ' Appending "_Copy" keeps the copy from reusing the source ID, which Save would
            ' otherwise take as the key.
            T_ID.Text += "_Copy"
            ' The copy has no position in pos_card_tran until it is saved, so the index is reset
            ' as it is in New.
            ARR_INDEX(40) = -1
            ' Focus goes to the ID so the user can change the suffixed key before saving.
            T_ID.Focus()
        ElseIf sender Is M_ATTACH Then
            ' The upload form receives the module name first and the record ID second through
            ' Param, and these match the folder path used below.
            Dim frm As New MT.MT_UPLOAD
            With frm
                .Param.Add("POS_CARD_TRAN")
                .Param.Add(Me.T_ID.Text.Trim)
                .ShowDialog()
                ' The upload dialog is modal, so the attachment icon is refreshed from
                ' POS_CARD_TRAN\<id> only after it closes.
                MyAttachFile("POS_CARD_TRAN\" + Me.T_ID.Text.Trim, "", M_ATTACH)
            End With

        ElseIf sender Is M_DELETE Then
            ' Delete checks its own permission before asking for confirmation, so a user without
            ' rights is never prompted.
            If MyPermission(FrmRep.No, Permission.Delete, UCase(Me.Name)) = True Then Exit Sub
            Dim ID As String = T_ID.Text.Trim
            ' Nothing is changed unless the confirmation returns True.
            If Loading_Message(MSG_TYPE.SHOW_ASK_MSG, 5, "Membership Card Transaction", ID) = True Then
                ' Delete keeps the row and only marks it "Deleted", then reverses its effect on
                ' the cards. M_NEW afterwards resets the screen.
                UpdateTable("pos_card_tran", {"var_id", "=", ID}, "var_status", "Deleted")
                ' The status is set to Deleted before the reversal runs. Delete passes 0 as P2,
                ' while Edit passes 1.
                ExecuteProcedue("POS_PRO_CARD_TRAN_REVERSE", "P1", ID, "P2", 0)
                MyLog(ModuleType.POS_CARD_TRAN, ActionType.Delete, ID)
                Loading_Message(MSG_TYPE.SHOW_SYS_MSG, 1, "Membership Card Transaction", ID)
                ' The screen is reset through the New branch, which also clears the Tag and the
                ' index.
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_IMPORT Then
            ' Import and export use the same dialog class and differ only in the IMP_EXP value.
            ' Both open modally for this form's data.
            Dim frm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.PROC_IMPORT, IE.SYS_IE.FORM_NAME.POS_CARD_TRAN, "Membership Card Transaction")
            With frm
                .Text = "Membership Card Transaction"
                .ShowDialog()
            End With
        ElseIf sender Is M_EXPORT Then
            Dim frm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.PROC_EXPORT, IE.SYS_IE.FORM_NAME.POS_CARD_TRAN, "Membership Card Transaction")
            With frm
                .Text = "Membership Card Transaction"
                .ShowDialog()
            End With
        ElseIf sender Is M_ACTION_1 Then
            ' Posting, deleting a post and viewing are delegated to Click_Post, Click_Post_Delete
            ' and Click_View, which receive no arguments from this handler.
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_CLOSE Then
            ' Closing goes through the form's normal Close, so any FormClosing handling still
            ' runs.
            Me.Close()
        End If
    End Sub
#End Region
End Class
