' Keeps a sale's bill header row in step with its item lines and shows the resulting totals on the
' form. ITE_CLICK and CalculateTotal branch on SALE_STATUS: the exact text "Dine In" selects the
' OTL path, and any other value selects the TAKE_AWAY path. CalculateTotal sums the table 1 lines
' of the selected entry's DS into one table 0 header row. It writes that row to pos_bill through
' DS_BILL and DA_BILL, copies the selected entry's state onto its matching button in the TBL
' panel, and then fills the total textboxes. SetTotalToTextbox reads the header row that the
' update step created or changed, so it has to run after that step.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports POS.POS_MODULE
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the clicked item to the dine-in or take-away add routine, using the same SALE_STATUS
    ''' test that CalculateTotal uses.
    ''' </summary>
    Private Sub ITE_CLICK(sender As MyItem, e As EventArgs)
        If SALE_STATUS = "Dine In" Then
            ADD_ITE_OTL(sender)
        Else
            ADD_ITE_TAKE_AWAY(sender)
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the header row is rebuilt and saved first, then the button gets the
    ''' updated DS and dates, and only then are the textboxes filled from that header.
    ''' </summary>
    Private Sub CalculateTotal()
        If SALE_STATUS = "Dine In" Then
            UpdateDT_BILL_OTL()
            UPDATE_OTL()
        Else
            UpdateDT_BILL_TAKE_AWAY()
            UPDATE_TAKE_AWAY()
        End If
        SetTotalToTextbox()
    End Sub
    Private Sub UPDATE_OTL()
        ' Takes the first control in OTL.TBL that passes pb. Because the range variable is typed
        ' As MyOtl, each control in the panel is cast to MyOtl, so the panel must hold only MyOtl
        ' controls. If no control matches, nothing is copied.
        Dim BTN As MyOtl = (From BTN_ As MyOtl In OTL.TBL.Controls Where pb(BTN_)).FirstOrDefault
        If Not IsNothing(BTN) Then
            ' Copies the selected entry's state onto the button, and Refresh then redraws it so
            ' the panel shows the new bill data.
            BTN.CUS_COUNT = OTL.OTL_SELECTED.CUS_COUNT
            BTN.DAT_START = OTL.OTL_SELECTED.DAT_START
            BTN.BILL_SELECTED = OTL.OTL_SELECTED.BILL_SELECTED
            BTN.DS = OTL.OTL_SELECTED.DS
            BTN.DAT_START = OTL.OTL_SELECTED.DAT_START
            BTN.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Take-away counterpart of UPDATE_OTL: it also copies the customer id, name, phone and address
    ''' onto the first MyTakeAway in TAKE_AWAY.TBL that passes pc.
    ''' </summary>
    Private Sub UPDATE_TAKE_AWAY()
        Dim BTN As MyTakeAway = (From BTN_ As MyTakeAway In TAKE_AWAY.TBL.Controls Where pc(BTN_)).FirstOrDefault
        If Not IsNothing(BTN) Then
            BTN.CUS_ID = TAKE_AWAY.OTL_SELECTED.CUS_ID
            BTN.CUS_NAME = TAKE_AWAY.OTL_SELECTED.CUS_NAME
            BTN.CUS_TEL = TAKE_AWAY.OTL_SELECTED.CUS_TEL
            BTN.CUS_ADDR = TAKE_AWAY.OTL_SELECTED.CUS_ADDR
            BTN.DAT_START = TAKE_AWAY.OTL_SELECTED.DAT_START
            BTN.BILL_SELECTED = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
            BTN.DS = TAKE_AWAY.OTL_SELECTED.DS
            BTN.DAT_START = TAKE_AWAY.OTL_SELECTED.DAT_START
            BTN.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the take-away bill header from its item lines and then saves it as a fresh pos_bill
    ''' row.
    ''' </summary>
    Private Sub UpdateDT_BILL_TAKE_AWAY()
        Dim _TotalPriceSubTotal As Double = 0
        Dim _TotalPriceDiscount As Double = 0
        Dim _TotalPriceTaxAfterDis As Double = 0
        Dim _TotalPriceTaxBeforDis As Double = 0
        Dim _TotalPriceService As Double = 0
        Dim _TotalPriceNet As Double = 0
        Call (From _Er As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where FILTER_TAKE_AWAY_ROW(_Er)) _
.ToList.ForEach(Sub(_Er As DataRow)
                    _TotalPriceSubTotal = _TotalPriceSubTotal + ToDouble(_Er.Item("dou_sub"), POS_DEC_AMT)
                    _TotalPriceDiscount = _TotalPriceDiscount + ToDouble(_Er.Item("dou_disdol"), POS_DEC_AMT)
                    _TotalPriceTaxAfterDis = _TotalPriceTaxAfterDis + ToDouble(_Er.Item("dou_taxdol"), POS_DEC_AMT)
                    _TotalPriceTaxBeforDis = _TotalPriceTaxBeforDis + ToDouble(_Er.Item("dou_taxdol1"), POS_DEC_AMT)
                    _TotalPriceService = _TotalPriceService + ToDouble(_Er.Item("dou_svcdol"), POS_DEC_AMT)
                    _TotalPriceNet = _TotalPriceNet + ToDouble(_Er.Item("dou_net"), POS_DEC_AMT)
                End Sub)
        ' Only the first table 0 row that passes the same filter is treated as the header, so the
        ' filter is expected to isolate a single bill.
        Dim _ER_MAIN As DataRow = (From _Er As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows Where FILTER_TAKE_AWAY_ROW(_Er)).FirstOrDefault
        ' No header yet, so a new one is built. Customer, price code and currency come from the
        ' TEMP_ values when they are non-empty and from the POS_DEF_ defaults otherwise.
        If IsNothing(_ER_MAIN) Then
            _ER_MAIN = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).NewRow
            _ER_MAIN.Item("var_type") = SALE_STATUS
            _ER_MAIN.Item("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
            _ER_MAIN.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
            _ER_MAIN.Item("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            _ER_MAIN.Item("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            _ER_MAIN.Item("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            _ER_MAIN.Item("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            _ER_MAIN.Item("var_cardid") = POS_DEF_CARD_ID
            _ER_MAIN.Item("dou_sub") = ToDouble(_TotalPriceSubTotal, POS_DEC_AMT)
            ' Percentages are worked back from the summed amounts. Example: subtotal 100 and
            ' discount 10 give dou_disper 10 and dou_afterdis 90, and a service amount of 4.5
            ' gives dou_svcper 4.5 / 90 * 100 = 5.
            _ER_MAIN.Item("dou_disper") = ToDouble(_TotalPriceDiscount / _TotalPriceSubTotal * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_disdol") = ToDouble(_TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_afterdis") = ToDouble(_TotalPriceSubTotal - _TotalPriceDiscount, POS_DEC_AMT)
            ' dou_taxper uses a base that includes the other tax amount. Example: after-discount
            ' 90, dou_taxdol1 9 and dou_taxdol 9.9 give dou_taxper1 = 9 / 90 * 100 = 10 and
            ' dou_taxper = 9.9 / 99 * 100 = 10.
            _ER_MAIN.Item("dou_taxper") = ToDouble(_TotalPriceTaxAfterDis / (_TotalPriceSubTotal - _TotalPriceDiscount + _TotalPriceTaxBeforDis) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol") = ToDouble(_TotalPriceTaxAfterDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper1") = ToDouble(_TotalPriceTaxBeforDis / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol1") = ToDouble(_TotalPriceTaxBeforDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_svcper") = ToDouble(_TotalPriceService / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_svcdol") = ToDouble(_TotalPriceService, POS_DEC_AMT)
            _ER_MAIN.Item("dou_net") = ToDouble(_TotalPriceNet, POS_DEC_AMT)
            _ER_MAIN.Item("dou_tip") = ToDouble(0, POS_DEC_AMT)
            _ER_MAIN.Item("var_uid") = UID
            ' The customer count is read from the T_COUNT textbox only when the header is created.
            ' Later recalculations leave it as it was.
            _ER_MAIN.Item("int_cus_count") = ToDouble(T_COUNT.Text.Trim, 0)
            _ER_MAIN.Item("tin_print") = 0
            _ER_MAIN.Item("var_appid") = "AME"
            ' The new row has not been added yet, so this reads dat_date from a row already in
            ' table 0 if there is one. With an empty table the current time is used instead.
            If TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Count > 0 Then
                _ER_MAIN.Item("dat_date") = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).AsEnumerable(0).Item("dat_date")
            Else
                _ER_MAIN.Item("dat_date") = Now
            End If
            ' update dat_start
            TAKE_AWAY.OTL_SELECTED.DAT_START = _ER_MAIN.Item("dat_date")
            ' Adding the row to the entry's own DS lets the next lookup under
            ' FILTER_TAKE_AWAY_ROW, including the one in SetTotalToTextbox, find it.
            TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Add(_ER_MAIN)
        Else
            ' Existing header: identity, customer and every amount are rewritten. var_type,
            ' int_cus_count, tin_print and dat_date keep their stored values.
            _ER_MAIN.Item("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
            _ER_MAIN.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
            _ER_MAIN.Item("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            _ER_MAIN.Item("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            _ER_MAIN.Item("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            _ER_MAIN.Item("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            _ER_MAIN.Item("var_cardid") = POS_DEF_CARD_ID
            _ER_MAIN.Item("dou_sub") = ToDouble(_TotalPriceSubTotal, POS_DEC_AMT)
            _ER_MAIN.Item("dou_disper") = ToDouble(_TotalPriceDiscount / _TotalPriceSubTotal * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_disdol") = ToDouble(_TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_afterdis") = ToDouble(_TotalPriceSubTotal - _TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper") = ToDouble(_TotalPriceTaxAfterDis / (_TotalPriceSubTotal - _TotalPriceDiscount + _TotalPriceTaxBeforDis) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol") = ToDouble(_TotalPriceTaxAfterDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper1") = ToDouble(_TotalPriceTaxBeforDis / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol1") = ToDouble(_TotalPriceTaxBeforDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_svcper") = ToDouble(_TotalPriceService / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_svcdol") = ToDouble(_TotalPriceService, POS_DEC_AMT)
            _ER_MAIN.Item("dou_net") = ToDouble(_TotalPriceNet, POS_DEC_AMT)
            _ER_MAIN.Item("dou_tip") = ToDouble(0, POS_DEC_AMT)
            _ER_MAIN.Item("var_uid") = UID
            _ER_MAIN.Item("var_appid") = "AME"
        End If


        ' DeleteTable is called with pos_bill and the selected entry's var_otlid and int_billid
        ' pair just before the header is written again, so the save works as delete-then-insert
        ' rather than as an update.
        DeleteTable("pos_bill", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
        ' Clearing first makes the imported header row 0, which the SetAdded call below relies on.
        DS_BILL.Tables(0).Rows.Clear()
        DS_BILL.Tables(0).ImportRow(_ER_MAIN)
        ' ImportRow keeps the source row state, which may be Added, Modified or Unchanged.
        ' AcceptChanges makes it Unchanged, because SetAdded throws on any other state.
        DS_BILL.Tables(0).AcceptChanges()
        ' Marked as Added, the row is sent as an INSERT, whatever its state was in the entry's DS.
        DS_BILL.Tables(0).Rows(0).SetAdded()
        Dim DU As MySqlCommandBuilder
        ' Building a MySqlCommandBuilder on the adapter makes it generate the insert command from
        ' the adapter's select command. Without it, Update would have no insert command for the
        ' Added row.
        DU = New MySqlCommandBuilder(DA_BILL(0))
        ' Writes the one Added row to the database through the generated insert command.
        DA_BILL(0).Update(DS_BILL.Tables(0))
    End Sub

    ''' <summary>
    ''' Dine-in mirror of UpdateDT_BILL_TAKE_AWAY. It uses OTL.OTL_SELECTED and FILTER_DINE_IN_ROW,
    ''' and keeps the same create-or-refresh rules and totals arithmetic.
    ''' </summary>
    Private Sub UpdateDT_BILL_OTL()
        Dim _TotalPriceSubTotal As Double = 0
        Dim _TotalPriceDiscount As Double = 0
        Dim _TotalPriceTaxAfterDis As Double = 0
        Dim _TotalPriceTaxBeforDis As Double = 0
        Dim _TotalPriceService As Double = 0
        Dim _TotalPriceNet As Double = 0
        Call (From _Er As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where FILTER_DINE_IN_ROW(_Er)) _
.ToList.ForEach(Sub(_Er As DataRow)
                    _TotalPriceSubTotal = _TotalPriceSubTotal + ToDouble(_Er.Item("dou_sub"), POS_DEC_AMT)
                    _TotalPriceDiscount = _TotalPriceDiscount + ToDouble(_Er.Item("dou_disdol"), POS_DEC_AMT)
                    _TotalPriceTaxAfterDis = _TotalPriceTaxAfterDis + ToDouble(_Er.Item("dou_taxdol"), POS_DEC_AMT)
                    _TotalPriceTaxBeforDis = _TotalPriceTaxBeforDis + ToDouble(_Er.Item("dou_taxdol1"), POS_DEC_AMT)
                    _TotalPriceService = _TotalPriceService + ToDouble(_Er.Item("dou_svcdol"), POS_DEC_AMT)
                    _TotalPriceNet = _TotalPriceNet + ToDouble(_Er.Item("dou_net"), POS_DEC_AMT)
                End Sub)
        Dim _ER_MAIN As DataRow = (From _Er As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows Where FILTER_DINE_IN_ROW(_Er)).FirstOrDefault
        If IsNothing(_ER_MAIN) Then
            _ER_MAIN = OTL.OTL_SELECTED.DS.Tables(0).NewRow
            ' Set as a literal, whereas the take-away path uses SALE_STATUS. CalculateTotal
            ' reaches this method only when SALE_STATUS is "Dine In", so both give the same value
            ' there.
            _ER_MAIN.Item("var_type") = "Dine In"
            _ER_MAIN.Item("var_otlid") = OTL.OTL_SELECTED.Name
            _ER_MAIN.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
            _ER_MAIN.Item("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            _ER_MAIN.Item("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            _ER_MAIN.Item("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            _ER_MAIN.Item("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            _ER_MAIN.Item("var_cardid") = POS_DEF_CARD_ID
            _ER_MAIN.Item("dou_sub") = ToDouble(_TotalPriceSubTotal, POS_DEC_AMT)
            _ER_MAIN.Item("dou_disper") = ToDouble(_TotalPriceDiscount / _TotalPriceSubTotal * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_disdol") = ToDouble(_TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_afterdis") = ToDouble(_TotalPriceSubTotal - _TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper") = ToDouble(_TotalPriceTaxAfterDis / (_TotalPriceSubTotal - _TotalPriceDiscount + _TotalPriceTaxBeforDis) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol") = ToDouble(_TotalPriceTaxAfterDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper1") = ToDouble(_TotalPriceTaxBeforDis / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol1") = ToDouble(_TotalPriceTaxBeforDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_svcper") = ToDouble(_TotalPriceService / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_svcdol") = ToDouble(_TotalPriceService, POS_DEC_AMT)
            _ER_MAIN.Item("dou_net") = ToDouble(_TotalPriceNet, POS_DEC_AMT)
            _ER_MAIN.Item("dou_tip") = ToDouble(0, POS_DEC_AMT)
            _ER_MAIN.Item("var_uid") = UID
            _ER_MAIN.Item("int_cus_count") = ToDouble(T_COUNT.Text.Trim, 0)
            _ER_MAIN.Item("tin_print") = 0
            _ER_MAIN.Item("var_appid") = "AME"
            If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count > 0 Then
                _ER_MAIN.Item("dat_date") = OTL.OTL_SELECTED.DS.Tables(0).AsEnumerable(0).Item("dat_date")
            Else
                _ER_MAIN.Item("dat_date") = Now
            End If
            'update dat_start
            OTL.OTL_SELECTED.DAT_START = _ER_MAIN.Item("dat_date")
            ' The row goes into the entry's DS so that UPDATE_OTL passes the changed DS to the
            ' button and SetTotalToTextbox can read it.
            OTL.OTL_SELECTED.DS.Tables(0).Rows.Add(_ER_MAIN)
        Else
            _ER_MAIN.Item("var_otlid") = OTL.OTL_SELECTED.Name
            _ER_MAIN.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
            _ER_MAIN.Item("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            _ER_MAIN.Item("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            _ER_MAIN.Item("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            _ER_MAIN.Item("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            _ER_MAIN.Item("var_cardid") = POS_DEF_CARD_ID
            _ER_MAIN.Item("dou_sub") = ToDouble(_TotalPriceSubTotal, POS_DEC_AMT)
            _ER_MAIN.Item("dou_disper") = ToDouble(_TotalPriceDiscount / _TotalPriceSubTotal * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_disdol") = ToDouble(_TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_afterdis") = ToDouble(_TotalPriceSubTotal - _TotalPriceDiscount, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper") = ToDouble(_TotalPriceTaxAfterDis / (_TotalPriceSubTotal - _TotalPriceDiscount + _TotalPriceTaxBeforDis) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol") = ToDouble(_TotalPriceTaxAfterDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_taxper1") = ToDouble(_TotalPriceTaxBeforDis / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_taxdol1") = ToDouble(_TotalPriceTaxBeforDis, POS_DEC_AMT)
            _ER_MAIN.Item("dou_svcper") = ToDouble(_TotalPriceService / (_TotalPriceSubTotal - _TotalPriceDiscount) * 100, POS_DEC_PER)
            _ER_MAIN.Item("dou_svcdol") = ToDouble(_TotalPriceService, POS_DEC_AMT)
            _ER_MAIN.Item("dou_net") = ToDouble(_TotalPriceNet, POS_DEC_AMT)
            _ER_MAIN.Item("dou_tip") = ToDouble(0, POS_DEC_AMT)
            _ER_MAIN.Item("var_uid") = UID
            _ER_MAIN.Item("var_appid") = "AME"
        End If
        ' DS_BILL and DA_BILL are shared by both bill paths. After either method, DS_BILL table 0
        ' holds exactly one row: the header just written.
        DeleteTable("pos_bill", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
        DS_BILL.Tables(0).Rows.Clear()
        DS_BILL.Tables(0).ImportRow(_ER_MAIN)
        DS_BILL.Tables(0).AcceptChanges()
        DS_BILL.Tables(0).Rows(0).SetAdded()
        Dim DU As MySqlCommandBuilder
        DU = New MySqlCommandBuilder(DA_BILL(0))
        DA_BILL(0).Update(DS_BILL.Tables(0))
    End Sub
    ''' <summary>
    ''' Only reads the header row and does no arithmetic, so the textboxes show whatever amounts the
    ''' last update stored.
    ''' </summary>
    Private Sub SetTotalToTextbox()


        ' Stays Nothing when there is no selected entry or no header row matches, and that case
        ' leads to the zero display below.
        Dim _ER As DataRow = Nothing
        If SALE_STATUS = "Dine In" Then
            ' Guards against having no selected table, which would otherwise fail on the DS
            ' access.
            If Not IsNothing(OTL.OTL_SELECTED) Then
                _ER = (From _Row As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows Where FILTER_DINE_IN_ROW(_Row)).FirstOrDefault
            End If
        Else
            If Not IsNothing(TAKE_AWAY.OTL_SELECTED) Then
                _ER = (From _Row As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows Where FILTER_TAKE_AWAY_ROW(_Row)).FirstOrDefault
            End If
        End If
        If Not IsNothing(_ER) Then
            ' Each textbox shows one stored amount formatted with POS_DEC_AMT. T_ST shows
            ' dou_taxdol1 and T_VAT shows dou_taxdol.
            T_SUB.Text = ToDoubleFormat(_ER.Item("dou_sub"), POS_DEC_AMT)
            T_DIS.Text = ToDoubleFormat(_ER.Item("dou_disdol"), POS_DEC_AMT)
            T_ST.Text = ToDoubleFormat(_ER.Item("dou_taxdol1"), POS_DEC_AMT)
            T_VAT.Text = ToDoubleFormat(_ER.Item("dou_taxdol"), POS_DEC_AMT)
            T_SVC.Text = ToDoubleFormat(_ER.Item("dou_svcdol"), POS_DEC_AMT)
            T_NET.Text = ToDoubleFormat(_ER.Item("dou_net"), POS_DEC_AMT)
        Else
            ' With no selection or no header, all six totals show zero formatted the same way, so
            ' the display never keeps a previous bill's figures.
            T_SUB.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_DIS.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_ST.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_VAT.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_SVC.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_NET.Text = ToDoubleFormat(0, POS_DEC_AMT)
        End If
    End Sub
End Class
