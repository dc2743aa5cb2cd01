' Per-row helpers for the sale form: each class keeps state in public fields, and its methods take
' one DataRow or grid row per call, so callers can run them across a table row by row. TOTAL_CALC
' and its nested classes share a bill-level discount, tax-1, tax or service amount out across
' order lines in three passes. A GET_TOTAL_* pass sums the base, a GET_*PER pass writes each
' line's capped share and rebuilds its net, and a sum pass adds the rewritten rows into one shared
' BILL_CALC. SplitLineScope splits one order line into several with recomputed amounts, and
' KitchenPrintScope sends kitchen reports to each item's printer. The other scopes match rows by
' bill, line or id.
#Region "Imports"

Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports Rep1

#End Region

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

#Region "Dis/Tax/Svc Fnc"

    Partial Friend Class TOTAL_CALC
        ''' <summary>
        ''' The base the bill-level amount is checked and converted against: the lines' subtotal for
        ''' a discount, their after-discount amount for ST and service, plus ST for VAT.
        ''' </summary>
        Public TOTAL_DIS_PER As Double

        ''' <summary>
        ''' Adds this row's subtotal to the running base. Nothing in this class zeroes
        ''' TOTAL_DIS_PER, so a fresh object or a manual reset is needed before each pass.
        ''' </summary>
        Public Sub GET_TOTAL_DISPER(ByVal r As DataRow)
            TOTAL_DIS_PER += ToDouble(r("dou_sub"), POS_DEC_AMT)
        End Sub

        Public Sub GET_TOTAL_TAXPER1(ByVal r As DataRow)
            TOTAL_DIS_PER += ToDouble(r("dou_afterdis"), POS_DEC_AMT)
        End Sub

        ''' <summary>
        ''' The VAT base includes tax-1 because tax is charged on the after-discount amount plus
        ''' tax-1. For example, afterdis 90 with taxdol1 4.5 adds 94.5.
        ''' </summary>
        Public Sub GET_TOTAL_TAXPER(ByVal r As DataRow)
            TOTAL_DIS_PER += ToDouble(r("dou_afterdis"), POS_DEC_AMT) + ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
        End Sub

        Public Sub GET_TOTAL_SVCPER(ByVal r As DataRow)
            TOTAL_DIS_PER += ToDouble(r("dou_afterdis"), POS_DEC_AMT)
        End Sub

        Partial Friend Class BILL_CALC
            ' The rates and entered amounts of the bill, the sums over its lines, and three
            ' per-line values (TAX_DIS_VALUE_ENTERED, TAXPER_AFDIS, TAXDOL_AFDIS).
            Public TAX_DIS_PER, TAX_DIS_VALUE_ENTERED, [SUB], TAXPER_AFDIS, AFTER_DIS, TAXPER1, TAXPER, SVCPER As Double
            ''' <summary>
            ''' TAXDOL1, TAXDOL and SVCDOL hold the amounts of the row last handled. TAX_DIS_VALUE,
            ''' TOTAL_TAX_DIS_VALUE, SVC_VALUE and NET are running sums over rows.
            ''' </summary>
            Public TAXDOL1, TAX_DIS_VALUE, TAXDOL, TOTAL_TAX_DIS_VALUE, SVCDOL, SVC_VALUE, TAXDOL_AFDIS, NET As Double

            Partial Friend Class DISCOUNT_CALC
                ''' <summary>
                ''' This is the discount pool. It must be set to the bill's discount amount before
                ''' the first GET_DIS_PER call, and each call lowers it.
                ''' </summary>
                Public TAX_DIS_DOL_DIS As Double
                ''' <summary>
                ''' Every method here reads and writes through T, so T must be set before any call.
                ''' </summary>
                Public T As BILL_CALC

                ''' <summary>
                ''' Takes the row's share of the bill discount at rate TAX_DIS_PER and caps it by
                ''' the pool. It then rebuilds tax-1, tax, service and net from the reduced amount,
                ''' using the row's own rates. For example, sub 100, rate 10, tax-1 5%, tax 10% and
                ''' service 10% give discount 10, afterdis 90, taxdol1 4.5, taxdol (90+4.5)x10% =
                ''' 9.45, svcdol 9 and net 112.95.
                ''' </summary>
                Public Sub GET_DIS_PER(ByVal r As DataRow)

                    ' From here on, TAX_DIS_VALUE_ENTERED holds this row's subtotal, not a
                    ' bill-level figure.
                    T.TAX_DIS_VALUE_ENTERED = ToDouble(r("dou_sub"), POS_DEC_AMT)
                    Dim pernoidis As Double = ToDouble(T.TAX_DIS_VALUE_ENTERED * T.TAX_DIS_PER / 100, POS_DEC_AMT)

                    ' TAX_DIS_DOL_DIS is the discount amount left to give out, used up in row order.
                    ' Example: TAX_DIS_DOL_DIS 25, TAX_DIS_PER 10. A sub of 100 gets 10, leaving 15.
                    ' The next sub of 200 would get 20 but is capped at 15. Every later row gets 0.
                    If pernoidis > TAX_DIS_DOL_DIS Then
                        pernoidis = TAX_DIS_DOL_DIS
                        ' Once the pool is used up, every later row takes the capped branch with a
                        ' cap of 0.
                        TAX_DIS_DOL_DIS = 0
                    Else : TAX_DIS_DOL_DIS -= pernoidis
                    End If

                    T.TAXPER_AFDIS = T.TAX_DIS_VALUE_ENTERED - pernoidis
                    T.TAXPER1 = ToDouble(r("dou_taxper1"), POS_DEC_PER)
                    T.TAXPER = ToDouble(r("dou_taxper"), POS_DEC_PER)
                    T.SVCPER = ToDouble(r("dou_svcper"), POS_DEC_PER)
                    T.TAXDOL1 = ToDouble(T.TAXPER_AFDIS * T.TAXPER1 / 100, POS_DEC_AMT)
                    T.TAXDOL = ToDouble((T.TAXPER_AFDIS + T.TAXDOL1) * T.TAXPER / 100, POS_DEC_AMT)
                    T.SVCDOL = ToDouble(T.TAXPER_AFDIS * T.SVCPER / 100, POS_DEC_AMT)
                    T.TAXDOL_AFDIS = ToDouble(T.TAXPER_AFDIS + T.TAXDOL1 + T.TAXDOL + T.SVCDOL, POS_DEC_AMT)

                    ' The stored rate stays TAX_DIS_PER even when the amount was capped, so rate times
                    ' subtotal can be more than dou_disdol.
                    r("dou_disper") = T.TAX_DIS_PER
                    r("dou_disdol") = pernoidis
                    r("dou_afterdis") = T.TAXPER_AFDIS
                    r("dou_taxdol1") = T.TAXDOL1
                    r("dou_taxdol") = T.TAXDOL
                    r("dou_svcdol") = T.SVCDOL
                    r("dou_net") = T.TAXDOL_AFDIS

                End Sub

                ''' <summary>
                ''' This reads back the values GET_DIS_PER wrote to the row, so it has to run
                ''' after it for each row. The sums are never reset here.
                ''' </summary>
                Public Sub GET_DIS(ByVal r As DataRow)

                    ' Every column is read back after the rewrite, so the sums match what was
                    ' stored on the rows.
                    T.SUB = T.SUB + ToDouble(r("dou_sub"), POS_DEC_AMT)
                    T.AFTER_DIS = T.AFTER_DIS + ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    T.TAX_DIS_VALUE = T.TAX_DIS_VALUE + ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    T.TOTAL_TAX_DIS_VALUE = T.TOTAL_TAX_DIS_VALUE + ToDouble(r("dou_taxdol"), POS_DEC_AMT)
                    T.SVC_VALUE = T.SVC_VALUE + ToDouble(r("dou_svcdol"), POS_DEC_AMT)
                    T.NET = T.NET + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

            ''' <summary>
            ''' Shares a bill-level tax-1 amount across rows, then rebuilds each row's tax and net.
            ''' Discount and service on the row stay as they are.
            ''' </summary>
            Friend Class TAXPER1_CALC
                ''' <summary>
                ''' This is the tax-1 pool. It must hold the bill's tax-1 amount before the first
                ''' call and is used up in row order.
                ''' </summary>
                Public TAXDOL1 As Double
                Public ck As BILL_CALC

                ''' <summary>
                ''' This reads dou_afterdis from the row, so the discount pass must already have
                ''' run. The tax-1 rate comes from ck.TAXPER1, not from the row, so it must be set
                ''' before the call.
                ''' </summary>
                Public Sub GET_TAXPER1(ByVal r As DataRow)

                    ck.TAXPER_AFDIS = ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    Dim pernotaxdol1 As Double = ToDouble(ck.TAXPER_AFDIS * ck.TAXPER1 / 100, POS_DEC_AMT)

                    ' TAXDOL1 caps the total tax-1 amount across rows in the same way
                    ' TAX_DIS_DOL_DIS caps the discount. Rows late in the order can get 0.
                    If pernotaxdol1 > TAXDOL1 Then
                        pernotaxdol1 = TAXDOL1
                        TAXDOL1 = 0
                    Else : TAXDOL1 -= pernotaxdol1
                    End If

                    ck.TAXPER = ToDouble(r("dou_taxper"), POS_DEC_PER)
                    ' Tax is compounded on the capped tax-1, not on the rate-based amount. With
                    ' afterdis 90, a capped tax-1 of 2 and tax 10%, taxdol is 9.2.
                    ck.TAXDOL = ToDouble((ck.TAXPER_AFDIS + pernotaxdol1) * ck.TAXPER / 100, POS_DEC_AMT)
                    ' Service is taken as already stored on the row and is not recomputed from
                    ' afterdis.
                    ck.SVCDOL = ToDouble(r("dou_svcdol"), POS_DEC_AMT)
                    ck.TAXDOL_AFDIS = ToDouble(ck.TAXPER_AFDIS + pernotaxdol1 + ck.TAXDOL + ck.SVCDOL, POS_DEC_AMT)

                    ' The bill rate is stored even when the amount was capped, so afterdis x rate
                    ' can exceed dou_taxdol1.
                    r("dou_taxper1") = ck.TAXPER1
                    r("dou_taxdol1") = pernotaxdol1
                    r("dou_taxdol") = ck.TAXDOL
                    r("dou_net") = ck.TAXDOL_AFDIS

                End Sub

                ''' <summary>
                ''' Adds only tax and net, the columns GET_TAXPER1 changes. Tax-1 and the other sums
                ''' are not touched, and none of the sums are reset here.
                ''' </summary>
                Public Sub GET_TAXPER1DOL(ByVal r As DataRow)

                    ck.TOTAL_TAX_DIS_VALUE = ck.TOTAL_TAX_DIS_VALUE + ToDouble(r("dou_taxdol"), POS_DEC_AMT)
                    ck.NET = ck.NET + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

            Friend Class TAXPER_CALC
                ''' <summary>
                ''' This is the tax pool. It must be set to the bill's tax amount before the first
                ''' call.
                ''' </summary>
                Public TAXDOL As Double
                Public TAOR As BILL_CALC

                ''' <summary>
                ''' The tax rate comes from TAOR.TAXPER, not from the row, and tax-1 and service are
                ''' reused from the row. Only dou_taxdol is capped by TAXDOL.
                ''' </summary>
                Public Sub GET_TAXPER(ByVal r As DataRow)

                    TAOR.TAXPER_AFDIS = ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    TAOR.TAXDOL1 = ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    TAOR.SVCDOL = ToDouble(r("dou_svcdol"), POS_DEC_AMT)

                    ' The base is afterdis plus the row's stored tax-1, the same compounding used
                    ' in GET_DIS_PER.
                    Dim pernotaxdol As Double = ToDouble((TAOR.TAXPER_AFDIS + TAOR.TAXDOL1) * TAOR.TAXPER / 100, POS_DEC_AMT)
                    If pernotaxdol > TAXDOL Then
                        pernotaxdol = TAXDOL
                        TAXDOL = 0
                    Else : TAXDOL -= pernotaxdol
                    End If

                    ' Net is rebuilt from the stored parts plus the capped tax. With afterdis 90,
                    ' taxdol1 4.5, capped tax 5 and svcdol 9, net is 108.5.
                    TAOR.TAXDOL_AFDIS = ToDouble(TAOR.TAXPER_AFDIS + TAOR.TAXDOL1 + pernotaxdol + TAOR.SVCDOL, POS_DEC_AMT)

                    r("dou_taxper") = TAOR.TAXPER
                    r("dou_taxdol") = pernotaxdol
                    r("dou_net") = TAOR.TAXDOL_AFDIS

                End Sub

                ''' <summary>
                ''' Only NET changes meaning after GET_TAXPER, so only NET is summed here.
                ''' </summary>
                Public Sub GET_TAXPERDOL(ByVal r As DataRow)

                    TAOR.NET = TAOR.NET + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

            Friend Class SVCPER_CALC
                ''' <summary>
                ''' This is the service pool. It must be set to the bill's service amount before the
                ''' first call.
                ''' </summary>
                Public SVCDOL As Double
                Public TAOR As BILL_CALC

                ''' <summary>
                ''' The service rate comes from TAOR.SVCPER. Taxes are reused from the row, and the
                ''' amount is capped by SVCDOL in row order.
                ''' </summary>
                Public Sub GET_SVCPER(ByVal r As DataRow)

                    TAOR.TAXPER_AFDIS = ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    TAOR.TAXDOL1 = ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    TAOR.TAXDOL = ToDouble(r("dou_taxdol"), POS_DEC_AMT)

                    ' Service is charged on afterdis alone, with no tax in its base.
                    Dim pernosvcdol As Double = ToDouble(TAOR.TAXPER_AFDIS * TAOR.SVCPER / 100, POS_DEC_AMT)
                    If pernosvcdol > SVCDOL Then
                        pernosvcdol = SVCDOL
                        SVCDOL = 0
                    Else : SVCDOL -= pernosvcdol
                    End If

                    TAOR.TAXDOL_AFDIS = ToDouble(TAOR.TAXPER_AFDIS + TAOR.TAXDOL1 + TAOR.TAXDOL + pernosvcdol, POS_DEC_AMT)

                    r("dou_svcper") = TAOR.SVCPER
                    r("dou_svcdol") = pernosvcdol
                    r("dou_net") = TAOR.TAXDOL_AFDIS

                End Sub

                ''' <summary>
                ''' Sums only NET. The caller must zero TAOR.NET first if a fresh total is wanted.
                ''' </summary>
                Public Sub GET_SVCPERDOL(ByVal r As DataRow)

                    TAOR.NET = TAOR.NET + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

        End Class

    End Class

#End Region

#Region "PRE VOID"

    ''' <summary>
    ''' Predicates that match rows to the bill selected either on ann.OTL or on ann.CTR_OTL1's
    ''' selected outlet.
    ''' </summary>
    Friend Class TransferScope
        Public ann As POS_TRF_ITE

        ''' <summary>
        ''' IsOtlBill2 makes the same test, so either can be passed where a separate delegate is
        ''' wanted.
        ''' </summary>
        Public Function IsOtlBill(ByVal r As DataRow) As Boolean
            Return r("int_billid") = ann.OTL.BILL_SELECTED
        End Function

        Public Function IsOtlBill2(ByVal r As DataRow) As Boolean
            Return r("int_billid") = ann.OTL.BILL_SELECTED
        End Function

        Public Function IsSelectedBill(ByVal r As DataRow) As Boolean
            Return r("int_billid") = ann.CTR_OTL1.OTL_SELECTED.BILL_SELECTED
        End Function

        Public Function IsSelectedBill2(ByVal r As DataRow) As Boolean
            Return r("int_billid") = ann.CTR_OTL1.OTL_SELECTED.BILL_SELECTED
        End Function

        ''' <summary>
        ''' Matches an outlet object by Name against the outlet selected in CTR_OTL1.
        ''' </summary>
        Public Function IsSelectedOtl(ByVal r As MyOtl) As Boolean
            Return r.Name = ann.CTR_OTL1.OTL_SELECTED.Name
        End Function
    End Class

#End Region

#Region "ORDER LINE"

    ''' <summary>
    ''' Holds the inputs for splitting one order line. item_nums is how many lines to split into,
    ''' new_lines gives the int_line_main for each new line by index, and dgvrow is the grid row
    ''' being split.
    ''' </summary>
    Friend Class SplitLineScope
        Public ndis As Double
        Public new_lines As List(Of Integer)
        Public nprice As Double
        Public item_nums As Double
        Public noid As Double
        Public dgvrow As DataGridViewRow
        Public ntaxper1 As Double
        Public nsvcper As Double
        Public noiqty As Double
        Public nsql_qty As Double
        Public ntaxper As Double
        Public frm As POS_SALE_RES

        ''' <summary>
        ''' A main line is a row in the same int_line_main group as the grid row with tin_addon
        ''' false. Add-ons in the same group match IsAddonLine instead.
        ''' </summary>
        Public Function IsMainLine(ByVal r As DataRow) As Boolean
            Return r("int_line_main") = dgvrow.Cells("int_line_main").Value And Not ToBoolean(r("tin_addon"))
        End Function

        Public Function IsMainLine2(ByVal r As DataRow) As Boolean
            Return r("int_line_main") = dgvrow.Cells("int_line_main").Value And Not ToBoolean(r("tin_addon"))
        End Function

        Public Function IsAddonLine(ByVal r As DataRow) As Boolean
            Return r("int_line_main") = dgvrow.Cells("int_line_main").Value And ToBoolean(r("tin_addon"))
        End Function

        Public Function IsAddonLine2(ByVal r As DataRow) As Boolean
            Return r("int_line_main") = dgvrow.Cells("int_line_main").Value And ToBoolean(r("tin_addon"))
        End Function

        ''' <summary>
        ''' Splits row r into up to item_nums lines. Each pass writes a share of the quantity and
        ''' recomputed amounts into r and imports a copy into the selected outlet's line table. The
        ''' original row is then removed, so only the imported copies remain. new_lines must hold at
        ''' least item_nums entries.
        ''' </summary>
        Public Sub Neworder1(ByVal r As DataRow)

            nprice = ToDouble(r("dou_price"), POS_DEC_PRICE)
            ndis = ToDouble(r("dou_disper"), POS_DEC_PER)

            ntaxper1 = ToDouble(r("dou_taxper1"), POS_DEC_PER)
            ntaxper = ToDouble(r("dou_taxper"), POS_DEC_PER)
            nsvcper = ToDouble(r("dou_svcper"), POS_DEC_PER)
            noiqty = ToDouble(r("dou_qty"), POS_DEC_QTY)
            nsql_qty = ToDouble(r("dou_print"), POS_DEC_QTY)

            ' Each line gets an even share, and the last one takes whatever is left. For example,
            ' qty 6 split 3 gives noid 2 and lines of 2, 2 and 2.
            noid = ToDouble(noiqty / item_nums, POS_DEC_QTY)


            ' item_nums is a Double, so a fractional value is rounded when it becomes the loop's
            ' upper bound.
            For i As Integer = 1 To item_nums

                If (i = item_nums) Then
                    r("dou_qty") = noiqty
                    r("dou_print") = nsql_qty
                Else

                    ' The printed quantity dou_print is shared out from nsql_qty in the same order
                    ' as the quantity. With qty 6 split 3 and 3 already printed, the lines get
                    ' print 2, 1 and 0.
                    If noid > noiqty Then
                        r("dou_qty") = noiqty
                        noiqty = 0
                    Else
                        r("dou_qty") = noid
                        noiqty = ToDouble(noiqty - noid, POS_DEC_QTY)
                    End If

                    If r("dou_qty") > nsql_qty Then
                        r("dou_print") = nsql_qty
                        nsql_qty = 0
                    Else
                        r("dou_print") = r("dou_qty")
                        nsql_qty = ToDouble(nsql_qty - r("dou_qty"), POS_DEC_QTY)
                    End If

                End If

                ' The amounts are worked out for this line's quantity (dou_sub = price x qty), so
                ' qty 4 split in 2 gives two lines of 2 x price.
                r("dou_price") = nprice
                r("dou_sub") = ToDouble(nprice * r("dou_qty"), POS_DEC_AMT)

                ' The discount is taken again at the original rate on the new subtotal, not copied
                ' as an amount.
                r("dou_disper") = ndis
                r("dou_disdol") = ToDouble(r("dou_sub") * ndis / 100, POS_DEC_AMT)
                r("dou_afterdis") = ToDouble(r("dou_sub") - r("dou_disdol"), POS_DEC_AMT)

                r("dou_taxper1") = ntaxper1
                r("dou_taxdol1") = ToDouble(
                    r("dou_afterdis") * ntaxper1 / 100, POS_DEC_AMT)

                r("dou_taxper") = ntaxper
                r("dou_taxdol") = ToDouble(
                    (r("dou_afterdis") + r("dou_taxdol1")) * ntaxper / 100, POS_DEC_AMT)

                r("dou_svcper") = nsvcper
                r("dou_svcdol") = ToDouble(
                    r("dou_afterdis") * nsvcper / 100, POS_DEC_AMT)

                r("dou_net") = ToDouble(
                    r("dou_afterdis") + r("dou_taxdol1") + r("dou_taxdol") + r("dou_svcdol"),
                    POS_DEC_AMT)

                ' SALE_STATUS chooses which outlet set receives the new lines. For any other
                ' status, nothing is imported and r is not removed.
                If frm.SALE_STATUS = "Dine In" Then
                    r("int_line") = frm.OTL.OTL_SELECTED.NEW_LINE()
                    r("int_line_main") = new_lines(i - 1)
                    ' ImportRow adds a copy of r, so the next pass can overwrite r without
                    ' changing lines already added.
                    frm.OTL.OTL_SELECTED.DS.Tables(1).ImportRow(r)

                ElseIf frm.SALE_STATUS = "Take Away" Then
                    r("int_line") = frm.TAKE_AWAY.OTL_SELECTED.NEW_LINE()
                    r("int_line_main") = new_lines(i - 1)
                    frm.TAKE_AWAY.OTL_SELECTED.DS.Tables(1).ImportRow(r)
                End If

                ' Stops once the quantity is used up, so no zero-quantity lines are added.
                If noiqty <= 0 Then Exit For

            Next


            If frm.SALE_STATUS = "Dine In" Then
                frm.OTL.OTL_SELECTED.DS.Tables(1).Rows.Remove(r)

            ElseIf frm.SALE_STATUS = "Take Away" Then
                frm.TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Remove(r)

            End If

        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Prints kitchen tickets for an outlet item row to the printer named on that row, using the
    ''' sale number and bill set in the fields.
    ''' </summary>
    Friend Class KitchenPrintScope
        Public BillId As Integer
        Public SaleDS As DataSet
        Public SaleNo As String

        Public Sub otlitem(ByVal r As DataRow)

            Dim sprintername = CStr(r("var_printer"))
            Dim nfirstitem = CStr(r("var_ite_otlid"))
            Dim sprinttype = CStr(r("var_type"))
            ' int_noc is the count passed to PrintInvoice. In the per-line case it is multiplied
            ' by each line's quantity.
            Dim nqty = CInt(ToDouble(r("int_noc"), 0))

            ' Rows with an empty printer name print nothing.
            If Not sprintername = "" Then

                Select Case sprinttype

                    ' "Merge Item" prints one merged report for the whole item, keyed by
                    ' var_ite_otlid.
                    Case "Merge Item"

                        Dim sspath = Application.StartupPath & "\File\RPT\POS_KITCHEN_MERGE.rpt"
                        Dim str As New CrystalView

                        With str
                            .RepPath = sspath
                            .Value.Add(SaleNo)
                            .Value.Add(BillId)
                            .Value.Add(nfirstitem)
                            .Value.Add(POS_DEC_QTY)
                            .Value.Add(UID)
                            .PrintInvoice(sprintername, nqty)
                        End With

                    Case Else

                        ' Any other type prints one report per matching sale line, keyed by
                        ' int_line_main. With int_noc 2 and a line quantity of 3, the count passed
                        ' is 6.
                        SaleDS.Tables(0).AsEnumerable.Where(
                       Function(r1) r1("var_ite_otlid") = nfirstitem).ToList _
                        .ForEach(
                        Sub(r1)

                            Dim SPATH As String = Application.StartupPath & "\File\RPT\POS_KITCHEN.rpt"
                            ' CInt rounds to the nearest whole number, halves to even, so a
                            ' quantity of 2.5 counts as 2.
                            Dim nqty_per_item As Integer = CInt(ToDouble(r1("dou_qty"), POS_DEC_QTY))
                            Dim str As New CrystalView

                            With str
                                .RepPath = SPATH
                                .Value.Add(SaleNo)
                                .Value.Add(BillId)
                                .Value.Add(r1("int_line_main"))
                                .Value.Add(POS_DEC_QTY)
                                .Value.Add(UID)
                                .PrintInvoice(sprintername, nqty * nqty_per_item)
                            End With

                        End Sub)
                End Select

            End If

        End Sub

    End Class

    Friend Class GridLineScope
        Public dgvrow As DataGridViewRow
        Public frm As POS_SALE_RES

        Public Function IsSameLine(ByVal rr As DataGridViewRow) As Boolean
            Return rr.Cells("int_line_main").Value = dgvrow.Cells("int_line_main").Value
        End Function

        Public Function IsOtherLine(ByVal rr As DataGridViewRow) As Boolean
            Return rr.Cells("int_line_main").Value <> dgvrow.Cells("int_line_main").Value
        End Function

        ''' <summary>
        ''' This compares the data row's int_line, not its int_line_main, with the grid row's group,
        ''' so it finds the group's main row in the selected dine-in bill.
        ''' </summary>
        Public Function IsDineInLine(ByVal r1 As DataRow) As Boolean
            Return r1("int_billid") = frm.OTL.OTL_SELECTED.BILL_SELECTED And r1("int_line") = dgvrow.Cells("int_line_main").Value
        End Function

        ''' <summary>
        ''' This is the same match as IsDineInLine, made against the take-away outlet's selected
        ''' bill.
        ''' </summary>
        Public Function IsTakeAwayLine(ByVal r1 As DataRow) As Boolean
            Return r1("int_billid") = frm.TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And r1("int_line") = dgvrow.Cells("int_line_main").Value
        End Function
    End Class

    Friend Class IdScope
        Public nid As Integer

        ''' <summary>
        ''' Matches rows whose int_id equals nid, which must be set before use.
        ''' </summary>
        Public Function IsId(ByVal r As DataRow) As Boolean
            Return r("int_id") = nid
        End Function
    End Class

    Partial Friend Class cw
        Public Row As DataRow
    End Class

End Class
