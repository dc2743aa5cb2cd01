' Handles the toolbar actions of the POS sales invoice form: preview, copy from and copy to,
' posting, reposting, deleting a posting, and jumping to the linked journal entry. Every action
' that changes or reloads a record works through one pattern. It sets ARR_INDEX(FrmRep.AR_IN_POS)
' to a row position from INDEX_NUM and then calls B_N.PerformClick, so the form's navigation code
' does the actual loading. Posting, reposting and post deletion each check a permission and the
' record's current status in pos_ar_in before changing anything. They then confirm with the user
' and write a log entry.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    Sub Click_Preview()
        ' A True result from MyPermission stops the action. The same pattern gates each action in
        ' this form.
        If MyPermission(FrmRep.MULTI_CURRENCY, Permission.Preview, UCase(Me.Name)) = True Then Exit Sub
        Dim Rpt_Path As String = Application.StartupPath & "\File\RPT\POS_AR_IN.rpt"
        ' IncNum is incremented before the file check, so every preview attempt gets a new number.
        ' This keeps the Tag of each report window distinct when several previews of the same
        ' report are open.
        IncNum += 1
        If FileExists(Rpt_Path) = True Then
            Dim _Preview_Report As New Rep1.CrystalView
            With _Preview_Report
                .MdiParent = F
                .Text = "POS Sales Invoicing"
                .Name = "POS_AR_IN"
                .Tag = "POS_AR_IN" & IncNum
                .RepPath = Rpt_Path
                ' The report receives the invoice ID as its only parameter value.
                .Value.Add(T_ID.Text.Trim)
                ' The window is registered with the parent form's open-window list under the
                ' unique Tag before it is shown.
                F.AddToOpenWindows(.Name, .Tag, .Text)
                .BringToFront()
                .Show()
            End With
        Else
            MsgBox("File not found.", vbOKOnly + vbExclamation, AppMsg)
        End If
    End Sub
    Sub Click_Copy_From()
        ' The current ID is captured before anything else, because loading the chosen source
        ' record below replaces T_ID.
        Dim _ID_FROM As String = T_ID.Text.Trim
        Dim _Dialog As New DIALOG
        With _Dialog
            .Pro_ProcedureName = "POS_PRO_DIALOG_AR_IN"
            ' The dialog procedure is called with one empty parameter.
            .Pro_Param.Add("")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                With .dgv.SelectedRows(0)
                    ' The first cell of the selected row is the source invoice ID. Its row
                    ' position becomes the index that B_N navigates to.
                    ARR_INDEX(FrmRep.AR_IN_POS) = INDEX_NUM("pos_ar_in", .Cells(0).Value)
                End With
                ' This loads the source invoice into the form, overwriting all fields with its
                ' values.
                B_N.PerformClick()
                '*********
                If Exist("pos_ar_in", "var_id", {"var_id", "=", _ID_FROM}, {"POS Sales", _ID_FROM}) = True Then
                    ' If the ID shown before copying already exists in pos_ar_in, the copied data
                    ' is kept under that ID with the Save tag. Saving then overwrites that invoice
                    ' rather than creating a new one.
                    M_SAVE.Tag = "Save"
                    T_ID.Text = _ID_FROM
                Else
                    ' If the ID did not exist, the copy becomes a new unsaved invoice.
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ClearCtrl({L_STATUS, L_PMT})
                ' Setting the index to -1 detaches the form from the loaded row, so later
                ' navigation does not treat the copied data as the source record.
                ARR_INDEX(FrmRep.AR_IN_POS) = -1
                Enable(True)
                ' The actions that only make sense for a stored invoice are disabled until the
                ' copy is saved.
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
            End If
        End With
    End Sub
    Sub Click_Copy_To()
        ' Turns whatever invoice is on screen into a new unsaved one with the same field values.
        ' The reset steps match the ones at the end of Click_Copy_From.
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl({L_STATUS, L_PMT})
        ARR_INDEX(FrmRep.AR_IN_POS) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
    End Sub
    Sub Click_Post()
        Try
            ' M_ACTION_1.Tag selects the mode: "POST" posts an Open invoice, and any other value
            ' reposts a Posted one.
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.MULTI_CURRENCY, Permission.POST, UCase(Me.Name)) = True Then Exit Sub
                ' Posting proceeds only when the invoice with this ID currently has status Open.
                If Exist("pos_ar_in", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                    ' A True result from SysNegativeMsg cancels the post.
                    If SysNegativeMsg("POS-AR-IN", T_ID.Text.Trim, "POST") = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.Post, {"POS Sales", T_ID.Text.Trim}) = True Then
                        '*********
                        ExecuteProcedue("POS_PRO_POST_AR_IN_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1)
                        ' The log entry and success message come only after the procedure returns.
                        ' An exception there skips them and goes to the Catch block.
                        MyLog(ModuleType.AR_IN_POS, ActionType.Post, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Information, MSG_KEY.ActionSucess, {"Post"})
                        ' This reloads the invoice so the form shows its new status.
                        ARR_INDEX(FrmRep.AR_IN_POS) = INDEX_NUM("pos_ar_in", T_ID.Text.Trim)
                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.MULTI_CURRENCY, Permission.REPOST, UCase(Me.Name)) = True Then Exit Sub
                ' Reposting is allowed only for an invoice whose stored status is Posted.
                If Exist("pos_ar_in", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                    If Permission_Save("REPOST") = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.REPOST, {"POS Sales", T_ID.Text.Trim}) = True Then
                        '*********
                        Dim _Rate As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))
                        ' Each functional amount is the foreign amount times the rate, rounded to
                        ' P_DEC_AMT_FUN. For example, a subtotal of 100 at rate 4000 gives 400000.
                        ' At an entered rate of 0, the subtotal gives 100.
                        Dim _Sub As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _Discount As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _VAT As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _WHT As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _SVC As Double = ToDouble(ToDouble(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _Net As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * _Rate, P_DEC_AMT_FUN)
                        ' Received and change amounts are parsed with P_DEC_COST_FOR before
                        ' conversion, while the other amounts use P_DEC_AMT_FOR.
                        Dim _Receive As Double = ToDouble(ToDouble(T_REC.T_1.Text.Trim, P_DEC_COST_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _change As Double = ToDouble(ToDouble(T_CHA.T_1.Text.Trim, P_DEC_COST_FOR) * _Rate, P_DEC_AMT_FUN)
                        Dim _Mac As New CustomClass.AMEHardware
                        ' Detail lines are written before the header update, and both happen
                        ' before the posting procedure runs on this ID.
                        Insert_Detail(T_ID.Text.Trim)
                        ' The header is rewritten from the form and its status set back to Open.
                        ' It stores the rate exactly as entered, even when the functional amounts
                        ' above used the fallback of 1.
                        UpdateTable("pos_ar_in", {"var_id", "=", T_ID.Text.Trim}, _
                                    "var_type", C_TYPE.Text.Trim, _
                                    "var_cusid", T_CUS.Text.Trim, _
                                    "var_empid", T_EMP.Text.Trim, _
                                    "var_pricecode", T_PRI_COD.Text.Trim, _
                                    "var_status", "Open", _
                                    "var_ref", T_REF.Text.Trim, _
                                    "var_desc", T_REM.Text.Trim, _
                                    "var_cur", T_CUR.Text.Trim, _
                                    "var_prefix", C_PREFIX.SelectedValue, _
                                    "var_create", UID, _
                                    "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                    "dat_create", Now, _
                                    "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_svcper", ToDouble(TXT_HIDE(3).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_svcdol", ToDouble(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_paid", ToDouble(T_REC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_change", ToDouble(T_CHA.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_rate", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR), _
                                    "dou_funsub", _Sub, _
                                    "dou_fundisdol", _Discount, _
                                    "dou_funtaxdol", _VAT, _
                                    "dou_funtaxdol1", _WHT, _
                                    "dou_funsvcdol", _SVC, _
                                    "dou_funnet", _Net, _
                                    "dou_funpaid", _Receive, _
                                    "dou_funchange", _change, _
                                    "tin_taxbfdisc", 0, _
                                    "var_salmanid", T_SALE_MAN.Text.Trim, _
                                    "var_macid", _Mac.GetDriveSerialNumber, _
                                    "var_locid", T_LOC.Text.Trim, _
                                    "var_otlid", T_STA.Text.Trim, _
                                    "dat_from", D_FROM.Value, _
                                    "dat_to", D_TO.Value, _
                                    "var_shiftid", T_SHIFT.Text.Trim, _
                                    "var_cardid", "", _
                                    "int_cus_count", 0, _
                                    "dou_rate_khr", GetExRate_KH)
                        ' Here P3 = 1 runs the posting procedure in post mode. Click_Post_Delete
                        ' calls the same procedure with 0.
                        ExecuteProcedue("POS_PRO_POST_AR_IN_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        ' The currency's stored rate is updated to the rate entered on this
                        ' invoice.
                        ExecuteProcedue("AME_PRO_UPDATE_CUR_RATE", "P1", T_CUR.Text.Trim, "P2", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))
                        MyLog(ModuleType.AR_IN_POS, ActionType.Repost, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Information, MSG_KEY.ActionSucess, {"Repost"})
                        ARR_INDEX(FrmRep.AR_IN_POS) = INDEX_NUM("pos_ar_in", T_ID.Text.Trim)
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Critical, {ex.Message})
        End Try
    End Sub
    Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.MULTI_CURRENCY, Permission.Delete_POST, UCase(Me.Name)) = True Then Exit Sub
            ' A posting can be deleted only when the invoice's stored status is Posted.
            If Exist("pos_ar_in", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.DeletePost, {"POS Sales", T_ID.Text.Trim}) = True Then
                    '*******
                    ExecuteProcedue("POS_PRO_POST_AR_IN_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    MyLog(ModuleType.AR_IN_POS, ActionType.DeletePost, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.ActionSucess, {"Delete Posted Transaction"})
                    ' This reloads the invoice so its updated status appears.
                    ARR_INDEX(FrmRep.AR_IN_POS) = INDEX_NUM("pos_ar_in", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Critical, {ex.Message})
        End Try
    End Sub
    Sub Click_View()
        ' The permission checked here is for the journal entry form, not for this form.
        If MyPermission(FrmRep.MULTI_CURRENCY, Permission.View, "GL_JE") = True Then Exit Sub
        ' This reads the linked journal ID from the invoice, with a null link returned as 0. No
        ' row is returned unless the invoice is Posted, and then nothing opens.
        Dim _Dt As DataTable = GetTable("pos_ar_in T", "COALESCE(T.int_jid, 0)", , {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"})
        If _Dt.Rows.Count > 0 Then
            Dim _Child As Form = GetChild("GL_JE", "GL_JE")
            Dim _Frm As GL_JE = Nothing
            ' An already open journal entry window is reused. Otherwise a new one is created.
            If IsNothing(_Child) Then _Frm = New GL_JE Else _Frm = _Child
            With _Frm
                .BringToFront()
                .MdiParent = F
                .Show()
                ' The index is set after Show, so the following B_N click loads the journal entry
                ' that matches the stored ID.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("ame_gl_je", _Dt(0)(0))
                .B_N.PerformClick()
            End With
        End If
    End Sub

End Class
