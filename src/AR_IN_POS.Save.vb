' Manages POS sales records in the pos_ar_in table from this form. It enables and clears the entry
' controls, prepares a blank record, saves it as an insert or an update, and marks it deleted.
' M_SAVE.Tag holds the mode that these methods share. Click_New sets it to empty so the next save
' inserts, and an insert sets it to "SAVE" so later saves update the ID shown in T_ID. A save
' writes the detail lines before the header row and converts each foreign-currency total with the
' exchange rate. Deleting changes the status of an Open record and keeps the row.
Imports CustomClass.CustomModule
Imports CustomClass.AmeConst
Imports MySql.Data.MySqlClient
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the entry controls and the menu items with one flag. Callers that need some menus
    ''' off afterwards, such as Click_New, must disable them after calling this.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)

        Call EnableCtrl(Enable, B_DISC, _
                         B_WHT, _
                         B_VAT, _
                         B_SVC, _
                         B_LOC, _
                         B_CUS, _
                         C_TYPE, _
                         T_SHIFT, _
                         D_DATE, _
                         D_FROM, _
                         T_REF, _
                         T_LOC, _
                         T_REM, _
                         T_CUS, _
                         B_STA, _
                         B_SHIFT, _
                         B_PRI_COD, _
                         T_STA, _
                         T_STA_NAME, _
                         T_CUR, _
                         T_EMP, B_EMP, _
                         T_PRI_COD, _
                         C_PREFIX, B_PAID, T_SALE_MAN) ' The Object Control



        ' The same flag applies to the menu items, so a plain Enable(True) also turns on delete,
        ' print and view for a record that has not been saved yet.
        Call EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH) ' The Object Menu

    End Sub
    ''' <summary>
    ''' Resets the header fields, the grid and both columns (T_1 and T_2) of every total box. It
    ''' also resets the four TXT_HIDE boxes whose percentages Click_Save stores as dou_disper,
    ''' dou_taxper, dou_taxper1 and dou_svcper.
    ''' </summary>
    Public Sub Clear()
        Call ClearCtrl(New Control() {D_DATE, D_FROM, T_SHIFT, L_STATUS, L_PMT, T_LOC, T_STA, T_STA_NAME, T_LOC_NAME, T_CUS, T_CUS_NAME, T_REF, T_REM, _
                       T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_REC.T_1, T_CHA.T_1, _
                       T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_REC.T_2, T_CHA.T_2, _
                       T_RATE.T_1, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), TXT_HIDE(3), DGV, T_CUR, T_EMP, T_EMP_NAME, T_PRI_COD, T_SALE_MAN, T_SVC.T_1, T_SVC.T_2}, True)
    End Sub
    Public Sub Click_New()

        ' Enable runs before Clear, and the menu items that need an ID are switched off again
        ' further down.
        Call Enable(True)
        Call Clear()
        C_TYPE.SelectedIndex = 0
        ' Click_Save checks for this text: while it remains, a new ID is generated from the
        ' prefix; any other text is saved as the ID as typed.
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "SCT"
        L_SVC.Text = "SVC"

        M_SAVE.Tag = ""  ' Mark as Add New
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(14) = -1
        Call EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH, M_VIEW)

        ' The label reads "Exchange Rate 1 X =", where X is the currency text in T_RATE.T_2, and
        ' the rate starts at 1 and is locked.
        L_RATE.Text = "Exchange Rate 1 " & Me.T_RATE.T_2.Text.Trim & " ="
        T_RATE.T_1.Text = 1
        T_RATE.T_1.ReadOnly = True
        Ds.Tables(2).Rows.Clear()
    End Sub

    Public Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then ' Save New
                ' A True result from MyPermission ends the save, so the user needs the add right
                ' for new records and the edit right for existing ones.
                If MyPermission(FrmRep.AR_IN_POS_Rep, Permission.Add_Permission, UCase(Me.Name)) Then Exit Sub
            Else ' Edit
                If MyPermission(FrmRep.AR_IN_POS_Rep, Permission.Edit_Permission, UCase(Me.Name)) Then Exit Sub
            End If
            If Permission_Save("SAVE") Then Exit Sub

            Dim IN_ID As String = Nothing
            If M_SAVE.Tag = "" Then ' Save New
                ' A typed ID skips both generation and the duplicate check below.
                If T_ID.Text <> "***NEW***" Then
                    IN_ID = T_ID.Text.Trim
                Else
                    ' P3 = 0 gives the candidate ID for the chosen prefix. If it already exists in
                    ' pos_ar_in the save stops; otherwise P3 = 1 fetches the ID that is stored.
                    IN_ID = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "AR-POS", "P3", 0)

                    If Exist("pos_ar_in", "var_id", _
                         New Object() {"var_id", "=", IN_ID}, New String() {"sales", IN_ID}, True) = True Then Exit Sub
                    IN_ID = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "AR-POS", "P3", 1)  ' Get ID Max+1
                End If

            Else ' Edit
                IN_ID = T_ID.Text.Trim

                ' An edit goes ahead only while the stored record is Open or Closed. A Deleted or
                ' missing ID shows a warning and stops.
                Dim LIST As String() = {"Open", "Closed"}
                If Exist("pos_ar_in", "var_id", New Object() {"var_id", "=", IN_ID, "AND", "var_status", "IN", LIST}, New String() {"sales", IN_ID}, False) = False Then
                    Loading_Message(MSG_TYPE.Warning_Massage, MSG_KEY.Not_Exist_Data, New String() {"sales", IN_ID}) : Exit Sub
                End If
            End If
            ' A rate that converts to zero or less is replaced by 1, so the functional amounts
            ' then equal the foreign ones instead of becoming zero.
            Dim ExchangeRate As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))

            Dim SUB_F, DIS_F, VAT_F, WHT_F, NET_F, REC_F, CHA_F, SVC_F As Double

            ' Each functional amount is the foreign amount times the rate, rounded to
            ' P_DEC_AMT_FUN places. For example, a subtotal of 25.50 at rate 4100 gives 104550.
            ' Only the subtotal is parsed with P_DEC_AMT_FOR; the other totals use P_DEC_COST_FOR.
            SUB_F = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            DIS_F = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            VAT_F = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            WHT_F = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            SVC_F = ToDouble(ToDouble(T_SVC.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            NET_F = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            REC_F = ToDouble(ToDouble(T_REC.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)
            CHA_F = ToDouble(ToDouble(T_CHA.T_1.Text.Trim, P_DEC_COST_FOR) * ExchangeRate, P_DEC_AMT_FUN)

            ' Used only to read the drive serial number saved in var_macid.
            Dim L_AME As New CustomClass.AMEHardware
            If M_SAVE.Tag = "" Then ' Save New

                ' Detail lines go in before the header, so an exception here leaves no header row
                ' and lands in the Catch below.
                Call Insert_Detail(IN_ID)
                ' Foreign amounts are rounded to P_DEC_AMT_FOR places, and the functional ones
                ' come from above. dat_date joins the chosen date with the current time, and
                ' dou_rate and dou_rate1 both get the entered rate.
                Call InsertTable("pos_ar_in", "var_id", IN_ID, _
                                                   "var_type", C_TYPE.Text.Trim, _
                                                   "var_cusid", T_CUS.Text.Trim, _
                                                   "var_empid", T_EMP.Text.Trim, _
                                                   "var_pricecode", T_PRI_COD.Text.Trim, _
                                                   "var_status", "Open", _
                                                   "var_ref", T_REF.Text.Trim, _
                                                   "var_desc", T_REM.Text.Trim, _
                                                   "var_cur", T_CUR.Text.Trim, _
                                                   "var_prefix", C_PREFIX.SelectedValue, _
                                                   "var_create", UID, "dat_date", D_DATE.Value.Date + Now.TimeOfDay, "dat_create", Now, _
                                                   "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                                   "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_svcper", ToDouble(TXT_HIDE(3).Text.Trim, P_DEC_PER_SYS), "dou_svcdol", ToDouble(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_paid", ToDouble(T_REC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_change", ToDouble(T_CHA.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_rate", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR), "dou_rate1", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR), _
                                                   "dou_funsub", SUB_F, "dou_fundisdol", DIS_F, "dou_funtaxdol", VAT_F, "dou_funtaxdol1", WHT_F, "dou_funsvcdol", SVC_F, "dou_funnet", NET_F, "dou_funpaid", REC_F, "dou_funchange", CHA_F, "tin_taxbfdisc", 0, "var_salmanid", T_SALE_MAN.Text.Trim, _
                                                   "var_macid", L_AME.GetDriveSerialNumber, _
                                                   "var_locid", T_LOC.Text.Trim, "var_otlid", T_STA.Text.Trim, "dat_from", D_FROM.Value, "dat_to", D_TO.Value, "var_shiftid", T_SHIFT.Text.Trim, "var_cardid", "", "int_cus_count", 0, "dou_rate_khr", GetExRate_KH)

                L_STATUS.Text = "Open"

                ' After an insert the form stays in update mode for this ID, so pressing save
                ' again rewrites this record instead of creating another.
                M_SAVE.Tag = "SAVE" ' Mark as saved
                T_ID.Text = IN_ID
                MyLog(ModuleType.POS_Order, ActionType.Add_New, IN_ID)

                ' Alert
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Add_Success, New String() {"POS Sales", IN_ID})

            Else ' Edit

                ' The update rewrites the detail lines first and then the full header. It sets
                ' var_status back to Open and overwrites var_create and dat_create with the
                ' current user and time.
                Call Insert_Detail(IN_ID)
                Call UpdateTable("pos_ar_in", New Object() {"var_id", "=", IN_ID}, _
                                                 New Object() {"var_type", C_TYPE.Text.Trim, _
                                                    "var_cusid", T_CUS.Text.Trim, _
                                                   "var_empid", T_EMP.Text.Trim, _
                                                   "var_pricecode", T_PRI_COD.Text.Trim _
                                                   , "var_status", "Open", "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_cur", T_CUR.Text.Trim _
                                                   , "var_prefix", C_PREFIX.SelectedValue, "var_create", UID, "dat_date", D_DATE.Value.Date + Now.TimeOfDay, "dat_create", Now, _
                                                   "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                                   "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_svcper", ToDouble(TXT_HIDE(3).Text.Trim, P_DEC_PER_SYS), "dou_svcdol", ToDouble(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_paid", ToDouble(T_REC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_change", ToDouble(T_CHA.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_rate", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR), "dou_rate1", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR), _
                                                   "dou_funsub", SUB_F, "dou_fundisdol", DIS_F, "dou_funtaxdol", VAT_F, "dou_funtaxdol1", WHT_F, "dou_funsvcdol", SVC_F, "dou_funnet", NET_F, "dou_funpaid", REC_F, "dou_funchange", CHA_F, "tin_taxbfdisc", 0, "var_salmanid", T_SALE_MAN.Text.Trim, "var_macid", L_AME.GetDriveSerialNumber, _
                                                   "var_locid", T_LOC.Text.Trim, "var_otlid", T_STA.Text.Trim, "dat_from", D_FROM.Value, "dat_to", D_TO.Value, "var_shiftid", T_SHIFT.Text.Trim, "var_cardid", "", "int_cus_count", 0, "dou_rate_khr", GetExRate_KH})

                MyLog(ModuleType.POS_Order, ActionType.Edit, IN_ID)

                ' Alert
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Update_Success, New String() {"POS sales", IN_ID})
            End If

            ' Runs after both insert and update, passing the entered rate for this record's
            ' currency to AME_PRO_UPDATE_CUR_RATE.
            ExecuteProcedue("AME_PRO_UPDATE_CUR_RATE", "P1", T_CUR.Text.Trim, "P2", ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))


            ' Stores the index of the saved ID in ARR_INDEX(33) before raising the Click event of
            ' B_N.
            ARR_INDEX(33) = INDEX_NUM("pos_ar_in", IN_ID, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Any failure shows Not_Save with the exception text. Steps finished before the
            ' failure, such as the detail lines, are not undone here.
            Loading_Message(MSG_TYPE.Error_Massage, MSG_KEY.Not_Save, New String() {ex.Message})
        End Try

    End Sub
    ''' <summary>
    ''' Starts at 4000 and replaces it with the reciprocal of the rate that pos_fun_get_rate returns
    ''' for KHR, rounded to whole numbers. A returned 0.00025 gives 1 / 0.00025 = 4000.
    ''' </summary>
    Private Function GetExRate_KH() As Double
        GetExRate_KH = 4000

        Try

            GetExRate_KH = ToDouble(1 / GetFunction("pos_fun_get_rate", "P1", "KHR"), 0)
        Catch ex As Exception
            ' On failure the error is shown and the 4000 default is returned, so the caller's save
            ' continues with that value.
            Loading_Message(MSG_TYPE.Error_Massage, MSG_KEY.Not_Save, New String() {ex.Message})
        End Try
        Return GetExRate_KH
    End Function
    Public Sub Click_Delete()
        Try
            ' As in Click_Save, a True result means the user lacks the right and nothing happens.
            If MyPermission(FrmRep.AR_IN_POS_Rep, Permission.Delete_Permission, UCase(Me.Name)) Then Exit Sub

            ' Alert 
            If Exist("pos_ar_in", "var_status", _
                      New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}, New String() {}, False) Then

                ' Reached only when the record exists with status Open. Closed or already Deleted
                ' records are left alone without a message.
                If Loading_Message(MSG_TYPE.Asking_massage, MSG_KEY.Question_Delete, New String() {"POS Sales", T_ID.Text.Trim}) Then
                    ' Only the status changes to Deleted; the row and its details stay in the
                    ' tables.
                    Call UpdateTable("pos_ar_in", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})

                    MyLog(ModuleType.POS_Order, ActionType.Delete, T_ID.Text.Trim)

                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Delete_Save, New String() {"POS Sales", T_ID.Text.Trim})

                    ' The label is set before MyStatus runs so that the refresh reflects the new
                    ' Deleted state.
                    L_STATUS.Text = "Deleted"

                    ' My Status
                    MyStatus()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Massage, MSG_KEY.Not_Save, New String() {ex.Message})
        End Try
    End Sub

End Class
