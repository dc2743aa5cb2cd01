' Builds and saves point-of-sale receivable invoices held in the DGV grid and the form's text
' boxes. Editing a row runs Calculate_Detail, which recomputes that row and then Calculate_Master,
' which rebuilds the invoice totals. Calculate_Tax derives VAT, withholding and service charge
' from grid bases and the percentages in TXT_HIDE, then also ends in Calculate_Master.
' Insert_Detail recomputes taxes, converts amounts to functional currency and writes Ds tables 1,
' 2 and 4 through adapters Da(1), Da(2) and Da(4). Pagination reloads a stored invoice into the
' grid and the payment table and recalculates totals, while Prefix and MyStatus set up the prefix
' combo and menu state.
Imports System.Data.Common
Imports CustomClass
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the detail, payment and currency rows of invoice Num. Taxes are recomputed first so
    ''' the text boxes read below are current. Detail rows are then built, and invoice-level amounts
    ''' in functional currency are added to single chosen rows. For each table, the stored rows are
    ''' removed before its adapter writes.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        ' Refreshes T_VAT, T_WHT and T_SVC, and through Calculate_Master also T_DISC. Without this
        ' call, the amounts read just below could lag behind the grid.
        Calculate_Tax()
        ' Clearing before filling means each call rebuilds Tables(1) from scratch, so every row it
        ' holds is in the Added state when Da(1).Update runs.
        Ds.Tables(1).Rows.Clear()

        Dim DIS_AMT_FOR As Double = ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim VAT_AMT_FOR As Double = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim WHT_AMT_FOR As Double = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim SVC_AMT_FOR As Double = ToDouble(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR)

        ' Each query picks the last grid row whose cell is positive, and LastOrDefault yields
        ' Nothing when no row qualifies. Cell 10 is the net written by Calculate_Detail. Cells 13
        ' to 15 are filled by Calculate_Tax from cells 7 to 9.
        Dim DIS_ROW As DataGridViewRow = (From row As DataGridViewRow In DGV.Rows Where ToDouble(row.Cells(10).Value, P_DEC_PER_SYS) > 0).LastOrDefault
        Dim VAT_ROW As DataGridViewRow = (From row As DataGridViewRow In DGV.Rows Where ToDouble(row.Cells(13).Value, P_DEC_PER_SYS) > 0).LastOrDefault
        Dim WHT_ROW As DataGridViewRow = (From row As DataGridViewRow In DGV.Rows Where ToDouble(row.Cells(14).Value, P_DEC_PER_SYS) > 0).LastOrDefault
        Dim SVC_ROW As DataGridViewRow = (From row As DataGridViewRow In DGV.Rows Where ToDouble(row.Cells(15).Value, P_DEC_PER_SYS) > 0).LastOrDefault

        ' A rate that parses to zero or less is treated as 1, so functional amounts then equal
        ' foreign ones. At a rate of 4000, a foreign VAT of 10.50 becomes 42000.
        Dim CurRate As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))

        Dim DIS_AMT_FUN As Double = ToDouble(DIS_AMT_FOR * CurRate, P_DEC_AMT_FUN)
        Dim VAT_AMT_FUN As Double = ToDouble(VAT_AMT_FOR * CurRate, P_DEC_AMT_FUN)
        Dim WHT_AMT_FUN As Double = ToDouble(WHT_AMT_FOR * CurRate, P_DEC_AMT_FUN)
        Dim SVC_AMT_FUN As Double = ToDouble(SVC_AMT_FOR * CurRate, P_DEC_AMT_FUN)

        Dim LastRow As Integer = Aggregate row As DataGridViewRow In DGV.Rows Into Max(row.Index)

        'Insert
        Call (From row As DataGridViewRow In DGV.Rows Where row.IsNewRow = False).ToList.ForEach(Sub(row)
                                                                                                     ' Builds one detail row per grid row, skipping the
                                                                                                     ' new-entry row. int_row keeps the grid index, and
                                                                                                     ' the total blocks below use it to find their target
                                                                                                     ' row.
                                                                                                     Dim ITEM_SUB_ROW_DTL As DataRow = Ds.Tables(1).NewRow
                                                                                                     ITEM_SUB_ROW_DTL.Item("var_id") = Num
                                                                                                     ITEM_SUB_ROW_DTL.Item("int_row") = row.Index
                                                                                                     ITEM_SUB_ROW_DTL.Item("var_item") = DirectCast(row.Cells(0).Value, String)
                                                                                                     ITEM_SUB_ROW_DTL.Item("num_pck") = row.Cells(1).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("num_pis") = row.Cells(2).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("num_qty") = row.Cells(4).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_cosfor") = row.Cells(5).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_funsub") = row.Cells(6).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_dispercen") = row.Cells(7).Value
                                                                                                     ' Each per-row functional amount is the row's
                                                                                                     ' foreign cell times CurRate, rounded to
                                                                                                     ' P_DEC_AMT_FUN, but it is forced to 0 when the
                                                                                                     ' matching invoice total is zero. For example, cell
                                                                                                     ' 8 = 5 at rate 4000 gives 20000.
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_disfun") = If(DIS_AMT_FOR = 0, 0, ToDouble(row.Cells(8).Value * CurRate, P_DEC_AMT_FUN))
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_net") = row.Cells(10).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("var_tax") = row.Cells(18).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_tax") = row.Cells(11).Value 'CRITICAL CURNT TAX 
                                                                                                     ' The *dol columns start at 0 here. The invoice-wide
                                                                                                     ' tax amounts are added later to one detail row
                                                                                                     ' each.
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_taxdol") = 0
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_funtax") = If(VAT_AMT_FOR = 0, 0, ToDouble(row.Cells(19).Value * CurRate, P_DEC_AMT_FUN))
                                                                                                     ITEM_SUB_ROW_DTL.Item("var_tax1") = row.Cells(20).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_tax1") = row.Cells(16).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_taxdol1") = 0
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_funtax1") = If(WHT_AMT_FOR = 0, 0, ToDouble(row.Cells(21).Value * CurRate, P_DEC_AMT_FUN))
                                                                                                     ITEM_SUB_ROW_DTL.Item("var_svc") = row.Cells(22).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_svc") = row.Cells(Col_Svc_Per).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_svcdol") = 0
                                                                                                     ' Comparing a Double with Nothing compares it with
                                                                                                     ' 0, so this test behaves like the other per-row
                                                                                                     ' zero tests.
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_funsvc") = If(SVC_AMT_FOR = Nothing, 0, ToDouble(row.Cells(23).Value * CurRate, P_DEC_AMT_FUN))
                                                                                                     ITEM_SUB_ROW_DTL.Item("dou_funttl") = ToDouble(row.Cells(24).Value * CurRate, P_DEC_AMT_FUN)
                                                                                                     ITEM_SUB_ROW_DTL.Item("txt_desc") = Nothing
                                                                                                     ITEM_SUB_ROW_DTL.Item("num_doc") = row.Cells(27).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("num_docdtl") = row.Cells(28).Value
                                                                                                     ITEM_SUB_ROW_DTL.Item("var_uomid") = row.Cells(3).Value
                                                                                                     Ds.Tables(1).Rows.Add(ITEM_SUB_ROW_DTL)
                                                                                                 End Sub)
        ' The whole invoice discount in functional currency is added to the detail row whose
        ' int_row matches DIS_ROW. That row's dou_funnet is then recomputed as dou_funsub minus
        ' the accumulated dou_fundisdol.
        If DIS_AMT_FOR Then
            Dim DIS_DR As DataRow = (From dr As DataRow In Ds.Tables(1).Rows Where dr.Item("int_row") = DIS_ROW.Index).LastOrDefault
            If Not IsNothing(DIS_DR) Then
                DIS_DR.Item("dou_fundisdol") = ToDouble(ToDouble(DIS_DR.Item("dou_fundisdol")) + DIS_AMT_FUN, P_DEC_AMT_FUN)
                DIS_DR.Item("dou_funnet") = ToDouble(DIS_DR.Item("dou_funsub") - DIS_DR.Item("dou_fundisdol"), P_DEC_AMT_FUN)
            End If
        End If

        ' A Double in an If is true when it is non-zero. The whole invoice VAT in functional
        ' currency is added to the detail row of the last grid line with a positive VAT base (cell 13).
        If VAT_AMT_FOR Then
            ' LastOrDefault returns Nothing if no detail row carries that index, and the IsNothing
            ' check then skips the addition.
            Dim TAX_DR As DataRow = (From dr As DataRow In Ds.Tables(1).Rows Where dr.Item("int_row") = VAT_ROW.Index).LastOrDefault
            If Not IsNothing(TAX_DR) Then TAX_DR.Item("dou_funtaxdol") = ToDouble(ToDouble(TAX_DR.Item("dou_funtaxdol")) + VAT_AMT_FUN, P_DEC_AMT_FUN)
        End If

        ' Adds the withholding amount in functional currency to dou_funtaxdol1 of the detail row
        ' matching WHT_ROW.
        If WHT_AMT_FOR Then
            Dim TAX_DR As DataRow = (From dr As DataRow In Ds.Tables(1).Rows Where dr.Item("int_row") = WHT_ROW.Index).LastOrDefault
            If Not IsNothing(TAX_DR) Then TAX_DR.Item("dou_funtaxdol1") = ToDouble(ToDouble(TAX_DR.Item("dou_funtaxdol1")) + WHT_AMT_FUN, P_DEC_AMT_FUN)
        End If

        ' Adds the service-charge amount in functional currency to dou_funsvcdol of the detail row
        ' matching SVC_ROW.
        If SVC_AMT_FOR Then
            Dim TAX_DR As DataRow = (From dr As DataRow In Ds.Tables(1).Rows Where dr.Item("int_row") = SVC_ROW.Index).LastOrDefault
            If Not IsNothing(TAX_DR) Then TAX_DR.Item("dou_funsvcdol") = ToDouble(ToDouble(TAX_DR.Item("dou_funsvcdol")) + SVC_AMT_FUN, P_DEC_AMT_FUN)
        End If

        ' Stored detail rows for Num are deleted first, so the write that follows replaces the
        ' invoice's lines instead of adding to them.
        DeleteTable("pos_ar_in_det", "var_id", "=", Num)
        'udpate
        Dim cb1 As MySql.Data.MySqlClient.MySqlCommandBuilder : cb1 = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
        ' The command builder created just above supplies Da(1) with generated commands. Since
        ' every row was added after the Clear, Update inserts each one.
        Da(1).Update(Ds.Tables(1))

        'Insert Receit
        Ds.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(row)
                                                              ' Each payment row is stamped with the invoice id
                                                              ' before saving, so payments entered before the id
                                                              ' was known become linked to Num.
                                                              row.Item("var_salid") = Num
                                                          End Sub)
        Ds.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(row)
                                                              ' Every payment row is marked with bol_rec True
                                                              ' before the write.
                                                              row.Item("bol_rec") = True
                                                          End Sub)


        'update Receit
        DeleteTable("pos_ar_in_pay_met", "var_salid", "=", Num)
        ' Payments follow the same delete-then-write order, and the builder must exist before
        ' Update so that Da(2) has commands.
        Dim cb2 As MySql.Data.MySqlClient.MySqlCommandBuilder : cb2 = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(2))
        Da(2).Update(Ds.Tables(2))

        ' The currency table is rebuilt from DT_CUR on every save. Rates are rounded with
        ' P_DEC_RATE_FUN, while all amounts use P_DEC_AMT_FOR.
        Ds.Tables(4).Rows.Clear()
        'Insert:
        DT_CUR.Rows.Cast(Of DataRow).ToList.ForEach(Sub(row)
                                                        Dim MY_DR As DataRow
                                                        MY_DR = Ds.Tables(4).NewRow
                                                        MY_DR.Item("var_salid") = Num
                                                        MY_DR.Item("var_key") = row.Item("var_key")
                                                        MY_DR.Item("var_cur") = row.Item("var_cur")
                                                        MY_DR.Item("dou_rate") = ToDouble(row.Item("dou_rate"), P_DEC_RATE_FUN)
                                                        MY_DR.Item("dou_sub") = ToDouble(row.Item("dou_sub"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_disc") = ToDouble(row.Item("dou_disc"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_tot") = ToDouble(row.Item("dou_tot"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_vat") = ToDouble(row.Item("dou_vat"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_wht") = ToDouble(row.Item("dou_wht"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_svc") = ToDouble(row.Item("dou_svc"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_recive") = ToDouble(row.Item("dou_recive"), P_DEC_AMT_FOR)
                                                        MY_DR.Item("dou_rec_abv") = ToDouble(row.Item("dou_rec_abv"), P_DEC_AMT_FOR)
                                                        Ds.Tables(4).Rows.Add(MY_DR)
                                                    End Sub)
        ' Stored currency rows for Num are deleted, then Update inserts the rows added above.
        DeleteTable("pos_ar_in_cur_rate", "var_salid", "=", Num)
        Dim cb4 As MySql.Data.MySqlClient.MySqlCommandBuilder : cb4 = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(4))
        Da(4).Update(Ds.Tables(4))
    End Sub
    ''' <summary>
    ''' Loads invoice Num into the form when pos_ar_in holds it; otherwise it does nothing and the
    ''' form keeps its current contents. Table 0 of the procedure result rebinds the grid and table
    ''' 1 rebinds the payment rows.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("pos_ar_in", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim DS_DET As DataSet = GetProcedure("AME_PRO_LOAD_DETAIL", {"P1", "POS-AR-IN", "P2", Type, "P3", Num})
            DGV.Rows.Clear()
            DS_DET.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                      Bind_Detail(dr)
                                                                  End Sub)
            'epayment
            Ds.Tables(2).Rows.Clear()
            ' Payment rows are replaced before Calculate_Master sums their dou_funpaid, so the
            ' received and change boxes match the loaded invoice.
            DS_DET.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                      Bind_Row_Pay_Met(dr)
                                                                  End Sub)
            'status
            M_SAVE.Tag = "SAVE"
            ' The Save menu is tagged "SAVE" and the grid button is hidden once a stored invoice
            ' is shown.
            BTN_GRID.Visible = False

            'controls
            Enable(True)
            'label
            L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            ' The labels show the percentages in TXT_HIDE. Slot 1 is VAT, slot 2 (shown as SCT)
            ' feeds the WHT amount in Calculate_Tax, and slot 3 is service charge.
            L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "SCT (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
            L_SVC.Text = "SVC (" & ToDouble(TXT_HIDE(3).Text.Trim, P_DEC_PER) & "%)"

            'CUR
            MyCurrency(True)
            ' MyStatus reads L_STATUS after the load, and Calculate_Master then recomputes totals
            ' from the rebound grid and payments.
            MyStatus()

            Calculate_Master()
            ' Attachments are looked up under a path built from T_ID.
            MyAttachFile("POS_AR_IN\" & T_ID.Text.Trim, "", M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Binds C_PREFIX to the prefix rows of Type "AR-POS" and selects the user's default from
    ''' AME_FUN_PREFIX_CUSTOM_DEF. CopyToDataTable throws when no row matches, so at least one
    ''' AR-POS prefix must exist.
    ''' </summary>
    Public Sub Prefix()
        Dim dt_AME_TRN_PREFIXCODE As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        C_PREFIX.DataSource = (From row As DataRow In dt_AME_TRN_PREFIXCODE.Rows Where row.Item("Type") = "AR-POS").CopyToDataTable
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        C_PREFIX.SelectedValue = GetFunction("AME_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "AR-POS"})
    End Sub
    ''' <summary>
    ''' Rebinds the given combo the same way but keeps what the user typed. Setting DataSource
    ''' resets the displayed text, so the text is saved first, restored, then selected.
    ''' </summary>
    Public Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim dt_AME_TRN_PREFIXCODE As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        Dim MyStr As String = Cmb.Text.Trim
        Cmb.DataSource = (From row As DataRow In dt_AME_TRN_PREFIXCODE.Rows Where row.Item("Type") = "AR-POS").CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = MyStr
        Cmb.SelectAll()
    End Sub
    ''' <summary>
    ''' Disables every listed menu first, then enables a set chosen by L_STATUS, compared without
    ''' regard to case. OPEN allows save and delete and sets the action to POST. POSTED keeps save
    ''' and delete off, adds M_ACTION_2 and M_VIEW, and sets RE-POST. Any other status leaves all of
    ''' them disabled, and the prefix combo is locked in every case.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
        C_PREFIX.Enabled = False
    End Sub
    ''' <summary>
    ''' Returns True, after a message, when AME_FUN_EDIT_VEN_CUS reports where this invoice is used,
    ''' which blocks the operation; an empty result returns False. DEL = 1 selects the delete
    ''' message, and any other value selects the customer-change message.
    ''' </summary>
    Public Function MyEditVendor(Optional DEL As Integer = 0) As Boolean
        Dim MySTR As String = GetFunction("AME_FUN_EDIT_VEN_CUS", {"P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", T_CUS.Text.Trim, "P4", DEL})
        If MySTR <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbCrLf & MySTR, vbExclamation, AppMsg)
            Else
                MsgBox("You cannot change customer because it used in:" & vbCrLf & MySTR, vbExclamation, AppMsg)
            End If
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' The list holds the first row of table 0 if one exists, followed by the first cell of table
    ''' 1's first row, or 0. When table 0 is empty, the list has one element and the price sits at
    ''' index 0 instead of 1.
    ''' </summary>
    Public Function MyDefUomAndPrice(P3 As String, P4 As String) As List(Of Object)
        MyDefUomAndPrice = New List(Of Object)
        Dim DS_GET_DEF = GetProcedure("AME_PRO_LOAD_DEF_UOM", {"P1", "AR-IN", "P2", T_CUS.Text.Trim, "P3", P3, "P4", P4, "P5", T_PRI_COD.Text.Trim, "P6", T_CUR.Text.Trim})
        If DS_GET_DEF.Tables(0).Rows.Count > 0 Then MyDefUomAndPrice.Add(DS_GET_DEF.Tables(0)(0))
        If DS_GET_DEF.Tables(1).Rows.Count > 0 Then
            MyDefUomAndPrice.Add(DS_GET_DEF.Tables(1)(0).Item(0))
        Else
            MyDefUomAndPrice.Add(0)
        End If
    End Function
    ''' <summary>
    ''' Recomputes one grid row after an edit in column ColInd, then the totals. Both indexes are
    ''' SByte, so they must lie between -128 and 127. The new-entry row is ignored.
    ''' </summary>
    Public Sub Calculate_Detail(ColInd As SByte, RowInd As SByte)
        With DGV.Rows(RowInd)
            If .IsNewRow = False Then

                Dim QTY = ToDouble(.Cells(4).Value, P_DEC_QTY), COS_FOR = ToDouble(.Cells(5).Value, P_DEC_COST_FOR)
                Dim SUB_FUN As Double = ToDouble(QTY * COS_FOR, P_DEC_AMT_FOR)
                ' Editing the subtotal in cell 6 back-solves the unit cost as subtotal divided by
                ' cell 4; any other edit writes cell 4 times cell 5 into cell 6. For example, 3 ×
                ' 2.50 gives 7.50.
                If ColInd = 6 Then
                    .Cells(5).Value = ToDouble(ToDouble(.Cells(6).Value, P_DEC_AMT_FOR) / QTY, P_DEC_COST_FOR)
                    SUB_FUN = ToDouble(.Cells(6).Value, P_DEC_AMT_FOR)
                Else
                    .Cells(6).Value = SUB_FUN
                End If
                Dim DIS_AMT_FUN As Double = 0
                ' With a non-zero subtotal, editing cell 8 derives the percentage (1.50 on 7.50
                ' gives 20); otherwise the percentage drives the amount (10% of 7.50 gives 0.75).
                ' A zero subtotal sets the amount to 0 and leaves cell 7 unchanged.
                If SUB_FUN <> 0 Then
                    If ColInd = 8 Then
                        .Cells(7).Value = ToDouble(ToDouble(.Cells(8).Value, P_DEC_AMT_FOR) * 100 / SUB_FUN, P_DEC_PER_SYS)
                        DIS_AMT_FUN = ToDouble(.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        DIS_AMT_FUN = ToDouble(ToDouble(.Cells(7).Value, P_DEC_PER_SYS) / 100 * SUB_FUN, P_DEC_AMT_FOR)
                        .Cells(8).Value = DIS_AMT_FUN
                    End If
                Else
                    .Cells(8).Value = 0.0
                End If
                ' The net is the subtotal minus the discount amount, for example 7.50 − 0.75 =
                ' 6.75.
                .Cells(10).Value = ToDouble(SUB_FUN - DIS_AMT_FUN, P_DEC_AMT_FOR)
                Calculate_Master()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Applies an invoice-wide discount to each non-new row. With Type "PER" and Col_IS unchecked,
    ''' DisPer percent of the subtotal goes into the amount cell only. Otherwise DisDol is applied
    ''' in full to each row and its percentage is back-computed: 2 on a subtotal of 8 gives 25% and
    ''' a net of 6. A zero subtotal gives a discount and net of 0.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(Type As String, DisPer As Double, DisDol As Double, DT As DataTable)
        Dim DT1 = (From Row As DataGridViewRow In DGV.Rows Where Row.IsNewRow = False).ToList
        DT1.ForEach(Sub(Row)
                        Dim SUB_FUN As Double = Row.Cells(Col_Sub).Value
                        Dim DIS_AMT_FUN As Double = 0
                        Dim BOOL_CHECK As Boolean = ToBoolean(Row.Cells(Col_IS).Value)
                        Dim ROW_DIS_PER As Double = ToDouble(Row.Cells(Col_Dis_Per).Value, P_DEC_PER_SYS)
                        If SUB_FUN <> 0 Then
                            If Type = "PER" And Not BOOL_CHECK Then
                                DIS_AMT_FUN = ToDouble(ToDouble(DisPer, P_DEC_PER_SYS) / 100 * SUB_FUN, P_DEC_AMT_FOR)
                                Row.Cells(Col_Dis_Dol).Value = DIS_AMT_FUN
                            Else
                                Row.Cells(Col_Dis_Per).Value = ToDouble(ToDouble(DisDol, P_DEC_AMT_FOR) * 100 / SUB_FUN, P_DEC_PER_SYS)
                                DIS_AMT_FUN = ToDouble(DisDol, P_DEC_AMT_FOR)
                            End If
                        Else
                            Row.Cells(Col_Dis_Dol).Value = 0
                        End If
                        Row.Cells(Col_Net).Value = ToDouble(SUB_FUN - DIS_AMT_FUN, P_DEC_AMT_FOR)
                    End Sub)
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Rebuilds invoice totals from the grid and the payment table. VAT, WHT and SVC are only
    ''' reformatted here, not recomputed, so Calculate_Tax must run for them to follow grid changes.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim SUB_FUN As Double = 0
        Dim DIS_AMT_FUN As Double = 0
        Call (From ROW As DataGridViewRow In DGV.Rows Where ROW.IsNewRow = False).ToList.ForEach(Sub(ROW)
                                                                                                     SUB_FUN += ToDouble(ROW.Cells(Col_Sub).Value, P_DEC_AMT_FOR)
                                                                                                     DIS_AMT_FUN += ToDouble(ROW.Cells(Col_Dis_Dol).Value, P_DEC_AMT_FOR)
                                                                                                 End Sub)
        T_SUB.T_1.Text = ToDoubleFormat(SUB_FUN, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(DIS_AMT_FUN, P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_SVC.T_1.Text = ToDoubleFormat(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' For example, subtotal 100, discount 10, VAT 10.50, WHT 5 and SVC 5 give 110.50, and at
        ' rate 4000 the functional total is 442000. Unlike Insert_Detail, a zero rate is not
        ' replaced by 1 here, so the functional total then shows 0.
        Dim TOT_AMT_FOR As Double = ToDouble(SUB_FUN - DIS_AMT_FUN + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(TOT_AMT_FOR * ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(TOT_AMT_FOR, P_DEC_AMT_FOR)

        ' Received is the sum of dou_funpaid over the payment rows, and change is received minus
        ' total, negative while underpaid. For example, 120 received on 110.50 gives 9.50.
        Dim REC As Double = 0
        Ds.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(Row)
                                                              REC += ToDouble(Row.Item("dou_funpaid"), P_DEC_AMT_FOR)
                                                          End Sub)
        T_REC.T_1.Text = ToDoubleFormat(REC, P_DEC_AMT_FOR)
        T_CHA.T_1.Text = ToDoubleFormat(REC - TOT_AMT_FOR, P_DEC_AMT_FOR)
    End Sub
    Public Sub Calculate_Tax()
        ' Splits non-new rows by the flag in cell 16. Cells 13 to 15 receive copies of cells 7 to
        ' 9 whichever way the flag is set.
        Dim GRP_AFTER_DIS_YES = (From row As DataGridViewRow In DGV.Rows Where row.IsNewRow = False AndAlso row.Cells(16).Value = True).ToList
        Dim GRP_AFTER_DIS_NO = (From row As DataGridViewRow In DGV.Rows Where row.IsNewRow = False AndAlso row.Cells(16).Value = False).ToList
        Dim GRP_ALL = (From row As DataGridViewRow In DGV.Rows Where row.IsNewRow = False)
        GRP_ALL.ToList.ForEach(Sub(ROW)
                                   ROW.Cells(13).Value = If(ROW.Cells(16).Value = True, ROW.Cells(7).Value, ROW.Cells(7).Value)
                                   ROW.Cells(14).Value = If(ROW.Cells(16).Value = True, ROW.Cells(8).Value, ROW.Cells(8).Value)
                                   ROW.Cells(15).Value = If(ROW.Cells(16).Value = True, ROW.Cells(9).Value, ROW.Cells(9).Value)
                               End Sub)
        Dim ALL_SUB_YES As Double = 0
        Dim ALL_SUB_NO As Double = 0
        ' Tax_Bf_Disc picks the bases: when set, flagged rows contribute their net and unflagged
        ' rows their subtotal; otherwise the reverse.
        If Tax_Bf_Disc Then
            GRP_AFTER_DIS_YES.ForEach(Sub(ROW)
                                          ALL_SUB_YES += ToDouble(ROW.Cells(Col_Net).Value, P_DEC_AMT_FOR)
                                      End Sub)
            GRP_AFTER_DIS_NO.ForEach(Sub(ROW)
                                         ALL_SUB_NO += ToDouble(ROW.Cells(Col_Sub).Value, P_DEC_AMT_FOR)
                                     End Sub)
        Else
            GRP_AFTER_DIS_YES.ForEach(Sub(ROW)
                                          ALL_SUB_YES += ToDouble(ROW.Cells(Col_Sub).Value, P_DEC_AMT_FOR)
                                      End Sub)
            GRP_AFTER_DIS_NO.ForEach(Sub(ROW)
                                         ALL_SUB_NO += ToDouble(ROW.Cells(Col_Net).Value, P_DEC_AMT_FOR)
                                     End Sub)
        End If
        ' WHT comes from the flagged base and SVC from the unflagged base. VAT is charged on the
        ' unflagged base plus WHT and is 0 unless that base is positive. With bases of 100
        ' unflagged and 50 flagged, and rates of 10% VAT, 10% WHT and 5% SVC, the results are WHT
        ' 5, SVC 5 and VAT 10.50.
        Dim WHT = ToDouble(ALL_SUB_YES * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        Dim SVC = ToDouble(ALL_SUB_NO * (ToDouble(TXT_HIDE(3).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        Dim VAT = ToDouble(If(ALL_SUB_NO > 0, (ALL_SUB_NO + WHT) * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), 0), P_DEC_AMT_FOR)

        T_VAT.T_1.Text = ToDoubleFormat(VAT, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(WHT, P_DEC_AMT_FOR)
        T_SVC.T_1.Text = ToDoubleFormat(SVC, P_DEC_AMT_FOR)

        ' The new tax boxes must be written before Calculate_Master reads them into the total.
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' A rate change needs only the totals redone, so the functional total follows the typed rate.
    ''' </summary>
    Public Sub T_RATE_MyKeyUp()
        Calculate_Master()
    End Sub
End Class
