#Region "Imports"

Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports Rep1

#End Region

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

#Region "Dis/Tax/Svc Fnc"

    Partial Friend Class ck

        Partial Friend Class cl

            Partial Friend Class cm
                Public amw As Double
                Public amx As cl

                Public Sub ApplyDiscount(ByVal r As DataRow)

                    amx.amo = ToDouble(r("dou_sub"), POS_DEC_AMT)
                    Dim pernoidis As Double = ToDouble(amx.amo * amx.ami / 100, POS_DEC_AMT)

                    ' amw is the discount amount left to give out, and it is used up in row order.
                    ' Example: amw 25, ami 10. A sub of 100 gets 10, leaving 15. The next sub of
                    ' 200 would get 20 but is capped at 15. Every later row then gets 0.
                    If pernoidis > amw Then
                        pernoidis = amw
                        amw = 0
                    Else : amw -= pernoidis
                    End If

                    amx.amg = amx.amo - pernoidis
                    amx.amn = ToDouble(r("dou_taxper1"), POS_DEC_PER)
                    amx.amv = ToDouble(r("dou_taxper"), POS_DEC_PER)
                    amx.ams = ToDouble(r("dou_svcper"), POS_DEC_PER)
                    amx.aml = ToDouble(amx.amg * amx.amn / 100, POS_DEC_AMT)
                    amx.amt = ToDouble((amx.amg - amx.aml) * amx.amv / 100, POS_DEC_AMT)
                    amx.amq = ToDouble(amx.amg * amx.ams / 100, POS_DEC_AMT)
                    ' Net is the after-discount amount plus both taxes and the service charge, and
                    ' all of them are rounded to POS_DEC_AMT.
                    amx.amj = ToDouble(amx.amg + amx.aml + amx.amt + amx.amq, POS_DEC_AMT)

                    ' The stored rate stays ami even when the amount was capped, so rate times
                    ' subtotal can be more than dou_disdol.
                    r("dou_disper") = amx.ami
                    r("dou_disdol") = pernoidis
                    r("dou_afterdis") = amx.amg
                    r("dou_taxdol1") = amx.aml
                    r("dou_taxdol") = amx.amt
                    r("dou_svcdol") = amx.amq
                    r("dou_net") = amx.amj

                End Sub

                ''' <summary>
                ''' This reads back the values ApplyDiscount wrote to the row, so it has to run
                ''' after it for each row. The sums are never reset here.
                ''' </summary>
                Public Sub AddTotals(ByVal r As DataRow)

                    amx.amp = amx.amp + ToDouble(r("dou_sub"), POS_DEC_AMT)
                    amx.amh = amx.amh + ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    amx.amm = amx.amm + ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    amx.amu = amx.amu + ToDouble(r("dou_taxdol"), POS_DEC_AMT)
                    amx.amr = amx.amr + ToDouble(r("dou_svcdol"), POS_DEC_AMT)
                    amx.amk = amx.amk + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

            Friend Class Tax1Rebate
                Public ntax1total As Double
                Public owner As cl

                ''' <summary>
                ''' This reads dou_afterdis from the row, so the discount pass must already have
                ''' run. The tax-1 rate comes from owner.amn, not from the row, so it must be set
                ''' before the call.
                ''' </summary>
                Public Sub ApplyTax1(ByVal r As DataRow)

                    owner.amg = ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    Dim pernotaxdol1 As Double = ToDouble(owner.amg * owner.amn / 100, POS_DEC_AMT)

                    ' ntax1total caps the total tax-1 amount across rows in the same way amw caps
                    ' the discount. Rows late in the order can get 0.
                    If pernotaxdol1 > ntax1total Then
                        pernotaxdol1 = ntax1total
                        ntax1total = 0
                    Else : ntax1total -= pernotaxdol1
                    End If

                    owner.amv = ToDouble(r("dou_taxper"), POS_DEC_PER)
                    owner.amt = ToDouble((owner.amg - pernotaxdol1) * owner.amv / 100, POS_DEC_AMT)
                    ' The service amount is kept from the row as it is; only tax-1, tax and net
                    ' change here.
                    owner.amq = ToDouble(r("dou_svcdol"), POS_DEC_AMT)
                    owner.amj = ToDouble(owner.amg + pernotaxdol1 + owner.amt + owner.amq, POS_DEC_AMT)

                    r("dou_taxper1") = owner.amn
                    r("dou_taxdol1") = pernotaxdol1
                    r("dou_taxdol") = owner.amt
                    r("dou_net") = owner.amj

                End Sub

                Public Sub AddTotals(ByVal r As DataRow)

                    owner.amu = owner.amu + ToDouble(r("dou_taxdol"), POS_DEC_AMT)
                    owner.amk = owner.amk + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

            Friend Class TaxRebate
                Public ntaxtotal As Double
                Public owner As cl

                ''' <summary>
                ''' The tax rate comes from owner.amv, not from the row, and tax-1 and service are
                ''' reused from the row. Only dou_taxdol is capped by ntaxtotal.
                ''' </summary>
                Public Sub ApplyTax(ByVal r As DataRow)

                    owner.amg = ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    owner.aml = ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    owner.amq = ToDouble(r("dou_svcdol"), POS_DEC_AMT)

                    Dim pernotaxdol As Double = ToDouble((owner.amg + owner.aml) * owner.amv / 100, POS_DEC_AMT)
                    If pernotaxdol > ntaxtotal Then
                        pernotaxdol = ntaxtotal
                        ntaxtotal = 0
                    Else : ntaxtotal -= pernotaxdol
                    End If

                    owner.amj = ToDouble(owner.amg + owner.aml + pernotaxdol + owner.amq, POS_DEC_AMT)

                    r("dou_taxper") = owner.amv
                    r("dou_taxdol") = pernotaxdol
                    r("dou_net") = owner.amj

                End Sub

                Public Sub AddTotals(ByVal r As DataRow)

                    owner.amk = owner.amk + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

            Friend Class SvcRebate
                Public nsvctotal As Double
                Public owner As cl

                ''' <summary>
                ''' The service rate comes from owner.ams. Taxes are reused from the row, and the
                ''' amount is capped by nsvctotal in row order.
                ''' </summary>
                Public Sub ApplySvc(ByVal r As DataRow)

                    owner.amg = ToDouble(r("dou_afterdis"), POS_DEC_AMT)
                    owner.aml = ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    owner.amt = ToDouble(r("dou_taxdol"), POS_DEC_AMT)

                    Dim pernosvcdol As Double = ToDouble(owner.amg * owner.ams / 100, POS_DEC_AMT)
                    If pernosvcdol > nsvctotal Then
                        pernosvcdol = nsvctotal
                        nsvctotal = 0
                    Else : nsvctotal -= pernosvcdol
                    End If

                    owner.amj = ToDouble(owner.amg + owner.aml + owner.amt + pernosvcdol, POS_DEC_AMT)

                    r("dou_svcper") = owner.ams
                    r("dou_svcdol") = pernosvcdol
                    r("dou_net") = owner.amj

                End Sub

                Public Sub AddTotals(ByVal r As DataRow)

                    owner.amk = owner.amk + ToDouble(r("dou_net"), POS_DEC_AMT)

                End Sub
            End Class

        End Class

    End Class

#End Region

#Region "PRE VOID"

    Friend Class TransferScope
        Public ann As POS_TRF_ITE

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

        Public Function IsSelectedOtl(ByVal r As MyOtl) As Boolean
            Return r.Name = ann.CTR_OTL1.OTL_SELECTED.Name
        End Function
    End Class

#End Region

#Region "ORDER LINE"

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
        ''' And evaluates both sides, so tin_addon is read for every row, even one from another main
        ''' line.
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

        Public Sub Neworder1(ByVal r As DataRow)

            nprice = ToDouble(r("dou_price"), POS_DEC_PRICE)
            ndis = ToDouble(r("dou_disper"), POS_DEC_PER)

            ntaxper1 = ToDouble(r("dou_taxper1"), POS_DEC_PER)
            ntaxper = ToDouble(r("dou_taxper"), POS_DEC_PER)
            nsvcper = ToDouble(r("dou_svcper"), POS_DEC_PER)
            noiqty = ToDouble(r("dou_qty"), POS_DEC_QTY)
            nsql_qty = ToDouble(r("dou_print"), POS_DEC_QTY)

            ' noid is the share each new line gets. The last line takes whatever quantity is left,
            ' so the new lines always add up to the original dou_qty even when the share is
            ' rounded.
            noid = ToDouble(noiqty / item_nums, POS_DEC_QTY)

            ' All amounts here are worked out once for quantity 1 (dou_sub = price). They are
            ' copied unchanged into every new line; the loop changes only qty, print and line
            ' numbers.
            r("dou_qty") = 1
            r("dou_price") = nprice
            r("dou_sub") = nprice

            r("dou_disper") = ndis
            r("dou_disdol") = ToDouble(nprice * ndis / 100, POS_DEC_AMT)
            r("dou_afterdis") = ToDouble(nprice - r("dou_disdol"), POS_DEC_AMT)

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


            For i As Integer = 1 To item_nums

                If (i = item_nums) Then
                    r("dou_qty") = noiqty
                    r("dou_print") = nsql_qty
                Else

                    If noid > noiqty Then
                        r("dou_qty") = noiqty
                        noiqty = 0
                    Else
                        r("dou_qty") = noid
                        noiqty = ToDouble(noiqty - noid, POS_DEC_QTY)
                    End If

                    ' The printed quantity is handed out like the ordered quantity: each line
                    ' takes up to its own quantity from what is left. Example: qty 4 split in 2
                    ' with dou_print 3 gives print 2, then the last line gets the remaining 1.
                    If r("dou_qty") > nsql_qty Then
                        r("dou_print") = nsql_qty
                        nsql_qty = 0
                    Else
                        r("dou_print") = r("dou_qty")
                        nsql_qty = ToDouble(nsql_qty - r("dou_qty"), POS_DEC_QTY)
                    End If

                End If

                If frm.SALE_STATUS = "Dine In" Then
                    r("int_line") = frm.OTL.OTL_SELECTED.NEW_LINE()
                    r("int_line_main") = new_lines(i - 1)
                    ' ImportRow copies r, so r can be reused as the template for the next line.
                    ' new_lines needs an entry for every pass of the loop.
                    frm.OTL.OTL_SELECTED.DS.Tables(1).ImportRow(r)

                ElseIf frm.SALE_STATUS = "Take Away" Then
                    r("int_line") = frm.TAKE_AWAY.OTL_SELECTED.NEW_LINE()
                    r("int_line_main") = new_lines(i - 1)
                    frm.TAKE_AWAY.OTL_SELECTED.DS.Tables(1).ImportRow(r)
                End If

                If noiqty <= 0 Then Exit For

            Next


            ' The source row is removed only after the loop, because every copy is made from it.
            ' If SALE_STATUS is neither value, nothing is imported or removed.
            If frm.SALE_STATUS = "Dine In" Then
                frm.OTL.OTL_SELECTED.DS.Tables(1).Rows.Remove(r)

            ElseIf frm.SALE_STATUS = "Take Away" Then
                frm.TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Remove(r)

            End If

        End Sub

    End Class

#End Region

    Friend Class KitchenPrintScope
        Public BillId As Integer
        Public SaleDS As DataSet
        Public SaleNo As String

        Public Sub otlitem(ByVal r As DataRow)

            Dim sprintername = CStr(r("var_printer"))
            Dim nfirstitem = CStr(r("var_ite_otlid"))
            Dim sprinttype = CStr(r("var_type"))
            Dim nqty = CInt(ToDouble(r("int_noc"), 0))

            ' Items with no printer name are not printed at all.
            If Not sprintername = "" Then

                Select Case sprinttype

                    ' One merged ticket covers the whole item group, printed int_noc times.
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

                        ' One ticket is printed for each sale line in the group, int_noc times the
                        ' line's quantity. CInt rounds to the nearest whole number, with halves
                        ' going to the even number, so 2.5 prints 2 times.
                        SaleDS.Tables(0).AsEnumerable.Where(
                       Function(r1) r1("var_ite_otlid") = nfirstitem).ToList _
                        .ForEach(
                        Sub(r1)

                            Dim SPATH As String = Application.StartupPath & "\File\RPT\POS_KITCHEN.rpt"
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

        Public Function IsDineInLine(ByVal r1 As DataRow) As Boolean
            ' This matches the row whose own int_line equals the grid row's main line number, and
            ' only within the selected dine-in bill.
            Return r1("int_billid") = frm.OTL.OTL_SELECTED.BILL_SELECTED And r1("int_line") = dgvrow.Cells("int_line_main").Value
        End Function

        Public Function IsTakeAwayLine(ByVal r1 As DataRow) As Boolean
            Return r1("int_billid") = frm.TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And r1("int_line") = dgvrow.Cells("int_line_main").Value
        End Function
    End Class

    Friend Class IdScope
        Public nid As Integer

        Public Function IsId(ByVal r As DataRow) As Boolean
            Return r("int_id") = nid
        End Function
    End Class

    Partial Friend Class cw
        Public Row As DataRow
    End Class

End Class
