' Runs the posting workflow of the card transaction form: first posting, reposting, deleting a
' posted transaction, opening its journal entry and adding an exchange rate. Every action keys on
' the trimmed T_ID text and only proceeds when the row is in the expected status and the user
' answers yes to a question. Reposting reverses the posted row, inserts a fresh Open row from the
' form values, updates the card and posts again, keeping the old int_jid. After a successful
' action, slot 40 of ARR_INDEX is set from INDEX_NUM for this id and B_N is clicked.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ordinals 0 to 5 follow the form's input controls in order: id, customer, location, type and
    ''' the two card ids.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID = 0
        T_CUS = 1
        T_LOC = 2
        T_TYPE = 3
        T_CARD_ID1 = 4
        T_CARD_ID2 = 5
    End Enum
    ''' <summary>
    ''' M_ACTION_1.Tag decides the path: "POST" posts an Open transaction, and any other tag value
    ''' reposts a Posted one. Exceptions anywhere are caught and shown as an error message rather
    ''' than rethrown.
    ''' </summary>
    Sub Click_Post()
        Try
            If M_ACTION_1.Tag = "POST" Then
                ' MyPermission returning True stops the action, so True here means the post
                ' permission check did not pass.
                If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FRM_POS_014, CustomClass.CustomModule.Permission.Post, UCase(Me.Name)) = True Then Exit Sub
                ' Only a row whose status is still Open can be posted; a Posted or missing id does
                ' nothing.
                If CustomClass.CustomModule.Exist("pos_card_tran", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                    If CustomClass.CustomModule.Loading_Message(MSG_TYPE.Question, MSG_KEY.Post, "POS Card Transaction", T_ID.Text.Trim) = True Then
                        ' The first post passes -1 for P3 to P6, while the repost below calls a
                        ' different procedure that takes three parameters.
                        CustomClass.CustomModule.ExecuteProcedue("POS_PRO_POST_CARD_TRAN_1", "P1", T_ID.Text.Trim, "P2", CustomClass.CustomModule.UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1)
                        CustomClass.CustomModule.MyLog(CustomModule.ModuleType.POS_CARD_TRAN, CustomModule.ActionType.Post, T_ID.Text.Trim)
                        CustomClass.CustomModule.Loading_Message(MSG_TYPE.Information, MSG_KEY.Successful, "Post")
                        ' Runs only after the procedure call returns without an exception.
                        CustomClass.CustomModule.ARR_INDEX(40) = INDEX_NUM("pos_card_tran", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            Else
                ' The repost path is guarded by the Repost permission and, further down, by
                ' Permission_Save("REPOST").
                If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FRM_POS_014, CustomClass.CustomModule.Permission.Repost, UCase(Me.Name)) = True Then Exit Sub
                ' Reposting only applies to rows already in Posted status.
                If CustomClass.CustomModule.Exist("pos_card_tran", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                    If Permission_Save("REPOST") = True Then Exit Sub
                    If CustomClass.CustomModule.Loading_Message(MSG_TYPE.Question, MSG_KEY.Repost, "POS Card Transaction", T_ID.Text.Trim) = True Then

                        ' Percentages round to P_DEC_PER decimals and foreign amounts to
                        ' P_DEC_AMT_FOR, so the values stored match what the form displays.
                        Dim DIS_PER = CustomClass.CustomModule.ToDouble(T_DIS_PER.Text.Trim, P_DEC_PER)
                        Dim DIS_AMT_FOR = CustomClass.CustomModule.ToDouble(T_DIS_DOL.Text.Trim, P_DEC_AMT_FOR)

                        Dim SVC_PER = CustomClass.CustomModule.ToDouble(T_SVC_PER.Text.Trim, P_DEC_PER)
                        Dim SVC_AMT_FOR = CustomClass.CustomModule.ToDouble(T_SVC_DOL.Text.Trim, P_DEC_AMT_FOR)

                        Dim AMOUNT_FOR As Double = CustomClass.CustomModule.ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR) : Dim RATE As Double = If(CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim))
                        Dim AMOUNT_FUN As Double = CustomClass.CustomModule.ToDouble(AMOUNT_FOR * RATE, P_DEC_AMT_FUN)
                        Dim DIS_AMT_FUN As Double = CustomClass.CustomModule.ToDouble(DIS_AMT_FOR * RATE, P_DEC_AMT_FUN)
                        Dim SVC_AMT_FUN As Double = CustomClass.CustomModule.ToDouble(SVC_AMT_FOR * RATE, P_DEC_AMT_FUN)
                        Dim POINT As Double = CustomClass.CustomModule.ToDouble(T_POINT1.Text.Trim, 2)

                        Dim var_id = T_ID.Text.Trim
                        ' The journal id is read before the reversal so the re-inserted row keeps
                        ' the same int_jid. If no row has this id, AsEnumerable(0) throws and the
                        ' Catch shows the message, so nothing is reversed.
                        Dim JID As Integer = CustomClass.CustomModule.GetTable("pos_card_tran", "int_jid", Nothing, New Object() {"var_id", "=", var_id}, Nothing, Nothing).AsEnumerable(0)(0)

                        ''REVERSED FIRST
                        CustomClass.CustomModule.ExecuteProcedue("POS_PRO_CARD_TRAN_REVERSE", "P1", var_id, "P2", 1)
                        ' The inserted row depends on the type text. Refill Amount stores the
                        ' amount as positive, while Refund and Transfer store it negated. All
                        ' three money types store service amounts negated and discount amounts as
                        ' entered.
                        If C_TYPE.SelectedItem = "Refill Amount" Then
                            ' The row goes back in with status Open; POS_PRO_POST_CARD_TRAN_2
                            ' further down runs on this id after it is inserted.
                            CustomClass.CustomModule.InsertTable("pos_card_tran", "var_id", var_id, "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem _
                                                  , "dou_amt", AMOUNT_FOR, "var_empid", CustomClass.CustomModule.UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim _
                                                  , "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", RATE, "dou_funamt", AMOUNT_FUN, "dou_disper", DIS_PER, "dou_disdol", DIS_AMT_FOR, "dou_fundisdol", DIS_AMT_FUN _
                                                  , "dou_svcper", SVC_PER, "dou_svcdol", -SVC_AMT_FOR, "dou_funsvcdol", -SVC_AMT_FUN _
                                                  , "dou_rate1", CustomClass.CustomModule.ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "int_jid", JID)
                        ElseIf C_TYPE.SelectedItem = "Refund Amount" Then
                            ' The amount and its functional value are negated here, unlike the
                            ' refill branch.
                            CustomClass.CustomModule.InsertTable("pos_card_tran", "var_id", var_id, "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem _
                                                        , "dou_amt", -AMOUNT_FOR, "var_empid", CustomClass.CustomModule.UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim _
                                                        , "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", RATE, "dou_funamt", -AMOUNT_FUN, "dou_disper", DIS_PER, "dou_disdol", DIS_AMT_FOR, "dou_fundisdol", DIS_AMT_FUN _
                                                        , "dou_svcper", SVC_PER, "dou_svcdol", -SVC_AMT_FOR, "dou_funsvcdol", -SVC_AMT_FUN _
                                                        , "dou_rate1", CustomClass.CustomModule.ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "int_jid", JID)
                        ElseIf C_TYPE.SelectedItem = "Transfer Amount" Then
                            ' A transfer also records the destination card from T_CARD_ID2 and an
                            ' empty var_salid.
                            CustomClass.CustomModule.InsertTable("pos_card_tran", "var_id", var_id, "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem _
                                                     , "dou_amt", -AMOUNT_FOR, "var_cardid_to", T_CARD_ID2.Text.Trim, "var_salid", "", "var_empid", CustomClass.CustomModule.UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim _
                                                     , "var_cur", T_BAL1.T_2.Text.Trim, "dou_rate", RATE, "dou_funamt", -AMOUNT_FUN, "dou_disper", DIS_PER, "dou_disdol", DIS_AMT_FOR, "dou_fundisdol", DIS_AMT_FUN _
                                                     , "dou_svcper", SVC_PER, "dou_svcdol", -SVC_AMT_FOR, "dou_funsvcdol", -SVC_AMT_FUN _
                                                     , "dou_rate1", CustomClass.CustomModule.ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "int_jid", JID)
                        ElseIf C_TYPE.SelectedItem = "Refill Point" Then
                            ' Point types store AMOUNT_FOR in dou_point and carry no currency,
                            ' rate, discount or service fields.
                            CustomClass.CustomModule.InsertTable("pos_card_tran", New Object() {"var_id", var_id, "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem _
                                                    , "dou_point", AMOUNT_FOR, "var_empid", CustomClass.CustomModule.UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim} _
                                                    , "int_jid", JID)
                        ElseIf C_TYPE.SelectedItem = "Refund Point" Then
                            ' A refund of points is stored as a negative point value.
                            CustomClass.CustomModule.InsertTable("pos_card_tran", New Object() {"var_id", var_id, "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem _
                                                      , "dou_point", -AMOUNT_FOR, "var_empid", CustomClass.CustomModule.UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim} _
                                                    , "int_jid", JID)
                        ElseIf C_TYPE.SelectedItem = "Transfer Point" Then
                            ' A point transfer stores negative points for the source card and
                            ' names the destination card.
                            CustomClass.CustomModule.InsertTable("pos_card_tran", New Object() {"var_id", var_id, "var_prefix", C_PREFIX.SelectedValue, "var_cardid", T_CARD_ID1.Text.Trim, "datt_date", T_DATE.Value, "var_type", C_TYPE.SelectedItem _
                                                      , "dou_point", -AMOUNT_FOR, "var_cardid_to", T_CARD_ID2.Text.Trim, "var_empid", CustomClass.CustomModule.UID, "var_locid", T_LOC.Text.Trim, "var_status", "Open", "var_desc", T_DESC.Text.Trim} _
                                                    , "int_jid", JID)
                        End If

                        ' Runs after the new row is inserted, so the procedure sees the rebuilt
                        ' transaction for this id.
                        CustomClass.CustomModule.ExecuteProcedue("POS_PRO_UPDATE_CARD", "P1", var_id)

                        ' P3 is 1 here and 0 in Click_Post_Delete; that flag is the only argument
                        ' that differs between the two calls.
                        CustomClass.CustomModule.ExecuteProcedue("POS_PRO_POST_CARD_TRAN_2", "P1", T_ID.Text.Trim, "P2", CustomClass.CustomModule.UID, "P3", 1)

                        CustomClass.CustomModule.MyLog(CustomModule.ModuleType.POS_CARD_TRAN, CustomModule.ActionType.Repost, T_ID.Text.Trim)
                        CustomClass.CustomModule.Loading_Message(MSG_TYPE.Information, MSG_KEY.Successful, "Repost")
                        CustomClass.CustomModule.ARR_INDEX(40) = INDEX_NUM("pos_card_tran", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception : CustomClass.CustomModule.Loading_Message(MSG_TYPE.Error, MSG_KEY.Log, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a posted transaction by reversing it with P2 set to 0 and then calling the second
    ''' post procedure with P3 set to 0; the repost path passes 1 in both places.
    ''' </summary>
    Sub Click_Post_Delete()
        Try
            ' The Post_Delete permission gates the whole action; a True result exits before
            ' anything is read.
            If MyPermission(FrmRep.FRM_POS_014, Permission.Post_Delete, UCase(Me.Name)) = True Then Exit Sub
            ' Rows that are not in Posted status are left untouched.
            If CustomClass.CustomModule.Exist("pos_card_tran", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                If CustomClass.CustomModule.Loading_Message(MSG_TYPE.Question, MSG_KEY.Post_Delete, "POS Card Transaction", T_ID.Text.Trim) = True Then
                    CustomClass.CustomModule.ExecuteProcedue("POS_PRO_CARD_TRAN_REVERSE", "P1", T_ID.Text.Trim, "P2", 0)
                    CustomClass.CustomModule.ExecuteProcedue("POS_PRO_POST_CARD_TRAN_2", "P1", T_ID.Text.Trim, "P2", CustomClass.CustomModule.UID, "P3", 0)
                    CustomClass.CustomModule.MyLog(CustomModule.ModuleType.POS_CARD_TRAN, CustomModule.ActionType.Delete_Post, T_ID.Text.Trim)
                    CustomClass.CustomModule.Loading_Message(MSG_TYPE.Information, MSG_KEY.Successful, "Delete Posted Transaction")
                    CustomClass.CustomModule.ARR_INDEX(40) = INDEX_NUM("pos_card_tran", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception : CustomClass.CustomModule.Loading_Message(MSG_TYPE.Error, MSG_KEY.Log, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the journal entry linked to this transaction. Access is checked against the journal
    ''' form's own permission, not this form's.
    ''' </summary>
    Sub Click_View()
        If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FRM_ACC_040, CustomClass.CustomModule.Permission.View, "GL_JE") = True Then Exit Sub
        ' COALESCE turns a missing int_jid into 0, so a Posted row always yields one value. A row
        ' that is not Posted yields no rows and nothing opens.
        Dim TBLFORMS = CustomClass.CustomModule.GetTable("pos_card_tran T", _
                                         "COALESCE(T.int_jid, 0)", _
                                         Nothing, _
                                         New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", _
                                         "T.var_status", "=", "Posted"}, _
                                         Nothing, Nothing)
        ' Nothing opens unless the transaction exists and is Posted.
        If TBLFORMS.Rows.Count > 0 Then
            Dim GC = CustomClass.CustomModule.GetChild("GL_JE", "GL_JE")
            Dim CRPT As CustomClass.GL_JE = Nothing
            ' An already open GL_JE child is reused; otherwise a new instance is created.
            If IsNothing(GC) Then CRPT = New CustomClass.GL_JE Else CRPT = GC
            With CRPT
                .BringToFront()
                ' The form is attached as an MDI child of CustomModule.F before Show so it opens
                ' inside the main window.
                .MdiParent = CustomClass.CustomModule.F
                .Show()
                ' Slot 31 of ARR_INDEX is set from INDEX_NUM on ame_gl_je for the journal id just
                ' before the journal form's B_N is clicked.
                CustomClass.CustomModule.ARR_INDEX(31) = CustomClass.CustomModule.INDEX_NUM("ame_gl_je", CStr(TBLFORMS.AsEnumerable(0)(0)), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Reruns MyCurrency(2) whenever focus leaves the date. B_RATE_Click makes the same call after
    ''' a new rate is accepted.
    ''' </summary>
    Private Sub T_DATE_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_DATE.Leave
        Call MyCurrency(2)
    End Sub
    ''' <summary>
    ''' Opens the exchange rate entry dialog preset to this transaction's date and currency, gated
    ''' by the insert permission of that form.
    ''' </summary>
    Private Sub B_RATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_RATE.Click
        If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FRM_MT_010, CustomClass.CustomModule.Permission.Insert, "MT_EXC_RAT") = True Then Exit Sub
        Dim CRPT As New MT.MT_EXC_RAT
        With CRPT
            .D_DATE.Value = T_DATE.Value
            ' Item 4 of C_LIST is checked before the dialog is shown.
            .C_LIST.SetItemChecked(4, True)
            ' Both TAB keystrokes are sent before ShowDialog, so they are handled once the dialog
            ' is running and has focus.
            System.Windows.Forms.SendKeys.Send("{TAB}")
            System.Windows.Forms.SendKeys.Send("{TAB}")
            .Param.Add(T_CUR.Text.Trim)
            ' MyCurrency(2) runs again only when the dialog returns OK; any other result leaves
            ' the form unchanged.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Call MyCurrency(2)
            End If
        End With
    End Sub
End Class
