' Adds one tapped menu item to the selected dine-in bill, or swaps it in for the selected grid
' line when IsChangeItem is set. ADD_ITE_OTL works out the unit and price, then the consumption
' tax, VAT and service amounts, and writes one audit row to pos_sys_auth_det for a change. It then
' adds the finished row to the in-memory bill table, replaces that line group in pos_bill_det
' through DA_BILL(1), and refreshes the totals and the DataGridView. The bill and table it works
' on come from OTL.OTL_SELECTED, so one must be selected before the call.
Imports MySql.Data.MySqlClient
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    Private Sub ADD_ITE_OTL(ByVal sender As MyItem)

        ' The item id comes from the control's Name and the display name from its Label text. The
        ' cast on the next line only works because the MyItem passed in is a Label.
        Dim ite_id As String = sender.Name
        Dim ite_name As String = CType(sender, Label).Text
        Dim uom_id As String = ""
        Dim price As Double = 0

        ' With more than one price row the cashier picks the unit in a dialog over a blur overlay.
        ' Exit Sub on cancel still runs the Finally block, so the overlay is always closed.
        If sender.DT_PRICE.Rows.Count > 1 Then
            Dim BLUR As New POS_BLUR
            BLUR.Show()
            Try
                Dim POS_CHANGE_UOM As New POS_CHANGE_UOM
                POS_CHANGE_UOM.ItemID = ite_id
                POS_CHANGE_UOM.ItemName = ite_name

                ' The dialog gets a copy of the price table, so nothing it does to the rows
                ' reaches sender.DT_PRICE.
                POS_CHANGE_UOM.DT_Price = sender.DT_PRICE.Copy
                If POS_CHANGE_UOM.ShowDialog = Windows.Forms.DialogResult.OK Then
                    uom_id = POS_CHANGE_UOM.UOM
                    price = POS_CHANGE_UOM.Price
                Else
                    Exit Sub
                End If

            Catch ex As Exception

            Finally
                BLUR.Close()
            End Try
        Else
            ' Reached with zero or one price row. Row 0 must exist here, and its price and unit
            ' are used without asking.
            price = CustomClass.ToDouble(sender.DT_PRICE.Rows(0)("dou_price"), POS_DEC_PRICE)
            uom_id = CustomClass.NullOK(sender.DT_PRICE.Rows(0)("var_uomid"))
        End If

        'get ty le thue
        Dim dt_tax As DataTable = CustomClass.GetTable("pos_tax T1",
             "T1.dou_vat,T1.dou_stax,T1.dou_svc")

        ' The names ending in "1" hold the consumption-tax pair (dou_stax), and the plain names
        ' hold VAT. Discount stays 0 in this method, so sub, after-discount and price end up
        ' equal.
        Dim tax_per As Double = 0
        Dim tax_per1 As Double = 0
        Dim tax_dol As Double = 0
        Dim tax_dol1 As Double = 0

        Dim svc_per As Double = 0
        Dim svc_dol As Double = 0

        Dim dis_per As Double = 0
        Dim dis_dol As Double = 0

        ' The consumption tax must be worked out before VAT, because the VAT base below includes
        ' tax_dol1.
        If sender.Is_SCT Then
            tax_per1 = CustomClass.ToDouble(dt_tax(0)("dou_stax"), POS_DEC_PER)
            tax_dol1 = CustomClass.ToDouble(price * tax_per1 / 100, POS_DEC_AMT)
        End If


        If sender.Is_VAT Then
            tax_per = CustomClass.ToDouble(dt_tax(0)("dou_vat"), POS_DEC_PER)
            ' Example: price 100, stax 10% gives tax_dol1 10. VAT 10% is then (100 + 10) * 10 /
            ' 100 = 11, not 10.
            tax_dol = CustomClass.ToDouble(((price + tax_dol1) * tax_per / 100), POS_DEC_AMT)
        End If
        If sender.Is_SVC Then
            svc_per = CustomClass.ToDouble(dt_tax(0)("dou_svc"), POS_DEC_PER)
            ' Service is charged on the bare price only. At 5% on 100 that is 5, so the net
            ' further down becomes 100 + 11 + 10 + 5 = 126.
            svc_dol = CustomClass.ToDouble(price * svc_per / 100, POS_DEC_AMT)
        End If

        'MOI CHECK DEN HANG DA TINH MON KO, CHECK BANG SERVE NEU DA GUI BEP ROI THI MAC DINH LA CHUA TINH MON
        If Not IsChangeItem And BOOL_SPL_ITE Then
            ' For a new (not changed) item, when BOOL_SPL_ITE is on, an item already on the order
            ' is merged into its line instead of getting a second one. Only the first match is
            ' used.
            Dim DR_SPL_ITE As DataRow = (From C In OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow)()
                                         Where C.Item("var_itemid") = ite_id).FirstOrDefault


            If Not IsNothing(DR_SPL_ITE) Then
                Dim DGV_ROW As DataGridViewRow = (From C In CType(DGV, DataGridView).Rows.Cast(Of DataGridViewRow)()
                                                  Where CStr(C.Cells("var_itemid").Value) = CStr(DR_SPL_ITE.Item("var_itemid"))).FirstOrDefault

                If Not IsNothing(DGV_ROW) Then
                    CType(DGV, DataGridView).CurrentCell = DGV_ROW.Cells("int_line_dgv")
                    IS_ENTER = False
                    ' The existing line's quantity goes up by faking a click on its QTY_PLUS cell,
                    ' so the usual click handler does the work. IS_ENTER is cleared first, and the
                    ' method then stops without adding a row.
                    Dim E As New DataGridViewCellEventArgs(CType(DGV, DataGridView).Columns("QTY_PLUS").Index, CType(DGV, DataGridView).Rows.IndexOf(DGV_ROW))
                    DGV_CellClick(DGV, E)
                    Exit Sub
                End If
            End If
        End If

        ' The new row takes its schema from the order's detail table but is not in it yet. It is
        ' added only after the change-item cleanup below, which is why that cleanup cannot remove
        ' it.
        Dim DR As DataRow = OTL.OTL_SELECTED.DS.Tables(1).NewRow
        DR.Item("var_otlid") = OTL.OTL_SELECTED.Name
        DR.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED

        If IsChangeItem Then
            ' A replacement keeps the selected row's main line number as both its line and its
            ' main line, so it takes the old line's place on the bill.
            DR.Item("int_line") = CType(DGV, DataGridView).SelectedRows(0).Cells("int_line_main").Value
            DR.Item("int_line_main") = CType(DGV, DataGridView).SelectedRows(0).Cells("int_line_main").Value
            ' The dou_print value of the selected line is read as the printed quantity. It decides
            ' whether the change counts as touching an item that has already been printed.
            Dim old_qty As Double = CustomClass.ToDouble(CType(DGV, DataGridView).SelectedRows(0).Cells("dou_print").Value, POS_DEC_QTY)
            ' This is the line being replaced, matched by bill and line. Its current values fill
            ' the "from" half of the audit record, and the new item fills the "_to" half.
            Dim DR_CHA_ITE As DataRow = (From C In OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow)()
                                         Where C.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED And C.Item("int_line") = DR.Item("int_line")).FirstOrDefault

            ' Comes from the first header row of this bill. If there is no such row,
            ' FirstOrDefault on a Boolean gives False.
            Dim tin_sent As Boolean = (From C In OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)()
                                       Where C.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
                                       Select CustomClass.ToBoolean(C.Item("tin_print"))
                                       ).FirstOrDefault

            'INSERT TABLE AUTH
            Dim changed_type As Integer = 0

            ' The audit action code depends on the line's state. 60 if the bill's tin_print flag
            ' is set, 50 if the line has a printed quantity, and 40 otherwise. For example, an
            ' unsent bill with dou_print 2 gives 50.
            If tin_sent Then
                changed_type = 60
            Else
                If old_qty > 0 Then
                    changed_type = 50
                Else
                    changed_type = 40
                End If
            End If

            If Not POS_ADMIN Then
                ' DT_AUTH holds one settings row per action code. Its tin_req flag decides whether
                ' a supervisor must approve the change. A code with no row gives Nothing, and the
                ' next line then fails.
                Dim dr_act As DataRow = (From C As DataRow In DT_AUTH.Rows
                                         Where CType(C.Item("int_id"), Integer) = changed_type).FirstOrDefault
                If CustomClass.ToBoolean(dr_act("tin_req")) Then

                    Dim BLUR As New POS_BLUR
                    BLUR.Show()
                    Try
                        Dim POS_CHECK_ADMIN As New POS_CHECK_ADMIN
                        POS_CHECK_ADMIN.T_ACTION.Text = CustomClass.NullOK(dr_act("var_name"))
                        If POS_CHECK_ADMIN.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' On approval the audit row records the supervisor typed in the dialog
                            ' as approver, the current user as requester, and the typed reason.
                            CustomClass.InsertTable("pos_sys_auth_det",
                         "var_locid", POS_DEF_LOC,
                         "int_id", changed_type,
                         "dat_date", Now,
                         "var_uid_auth", POS_CHECK_ADMIN.T_USER.Text.Trim,
                         "var_uid", CustomClass.UID,
                         "var_shiftid", POS_DEF_SHIFT,
                         "var_otlid", OTL.OTL_SELECTED.Name,
                         "var_itemid", DR_CHA_ITE.Item("var_itemid"),
                         "var_itemname", DR_CHA_ITE.Item("var_itemname"),
                         "var_uomid", DR_CHA_ITE.Item("var_uomid"),
                         "dou_price", DR_CHA_ITE.Item("dou_price"),
                         "dou_qty", DR_CHA_ITE.Item("dou_qty"),
                         "dou_sub", DR_CHA_ITE.Item("dou_sub"),
                         "dou_disper", DR_CHA_ITE.Item("dou_disper"),
                         "dou_disdol", DR_CHA_ITE.Item("dou_disdol"),
                         "dou_afterdis", DR_CHA_ITE.Item("dou_afterdis"),
                         "dou_taxper", DR_CHA_ITE.Item("dou_taxper"),
                         "dou_taxdol", DR_CHA_ITE.Item("dou_taxdol"),
                         "dou_taxper1", DR_CHA_ITE.Item("dou_taxper1"),
                         "dou_taxdol1", DR_CHA_ITE.Item("dou_taxdol1"),
                         "dou_svcper", DR_CHA_ITE.Item("dou_svcper"),
                         "dou_svcdol", DR_CHA_ITE.Item("dou_svcdol"),
                         "dou_net", DR_CHA_ITE.Item("dou_net"),
                         "var_desc", POS_CHECK_ADMIN.T_REASON.Text.Trim,
                         "var_itemid_to", ite_id,
                         "var_itemname_to", ite_name,
                         "var_uomid_to", uom_id,
                         "dou_price_to", price,
                         "dou_qty_to", 1,
                         "dou_sub_to", price,
                         "dou_disper_to", dis_per,
                         "dou_disdol_to", dis_dol,
                         "dou_afterdis_to", price,
                         "dou_taxper_to", tax_per,
                         "dou_taxdol_to", tax_dol,
                         "dou_taxper1_to", tax_per1,
                         "dou_taxdol1_to", tax_dol1,
                         "dou_svcper_to", svc_per,
                         "dou_svcdol_to", svc_dol,
                         "dou_net_to", CustomClass.ToDouble(price + tax_dol + tax_dol1 + svc_dol, POS_DEC_AMT))
                        Else
                            ' Cancelling approval leaves both the bill and the grid unchanged.
                            Exit Sub
                        End If


                    Catch ex As Exception
                        ' Any error in the approval path, including a failed insert, is shown to
                        ' the user and the change is abandoned. The Finally block still closes the
                        ' overlay.
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                        Exit Sub
                    Finally
                        BLUR.Close()

                    End Try
                Else
                    ' No approval is needed here, so the current user is written as both requester
                    ' and approver, with an empty reason.
                    CustomClass.InsertTable("pos_sys_auth_det",
                        "var_locid", POS_DEF_LOC,
                        "int_id", changed_type,
                        "dat_date", Now,
                        "var_uid_auth", CustomClass.UID,
                        "var_uid", CustomClass.UID,
                        "var_shiftid", POS_DEF_SHIFT,
                        "var_otlid", OTL.OTL_SELECTED.Name,
                        "var_itemid", DR_CHA_ITE.Item("var_itemid"),
                        "var_itemname", DR_CHA_ITE.Item("var_itemname"),
                        "var_uomid", DR_CHA_ITE.Item("var_uomid"),
                        "dou_price", DR_CHA_ITE.Item("dou_price"),
                        "dou_qty", DR_CHA_ITE.Item("dou_qty"),
                        "dou_sub", DR_CHA_ITE.Item("dou_sub"),
                        "dou_disper", DR_CHA_ITE.Item("dou_disper"),
                        "dou_disdol", DR_CHA_ITE.Item("dou_disdol"),
                        "dou_afterdis", DR_CHA_ITE.Item("dou_afterdis"),
                        "dou_taxper", DR_CHA_ITE.Item("dou_taxper"),
                        "dou_taxdol", DR_CHA_ITE.Item("dou_taxdol"),
                        "dou_taxper1", DR_CHA_ITE.Item("dou_taxper1"),
                        "dou_taxdol1", DR_CHA_ITE.Item("dou_taxdol1"),
                        "dou_svcper", DR_CHA_ITE.Item("dou_svcper"),
                        "dou_svcdol", DR_CHA_ITE.Item("dou_svcdol"),
                        "dou_net", DR_CHA_ITE.Item("dou_net"),
                        "var_desc", "",
                        "var_itemid_to", ite_id,
                        "var_itemname_to", ite_name,
                        "var_uomid_to", uom_id,
                        "dou_price_to", price,
                        "dou_qty_to", 1,
                        "dou_sub_to", price,
                        "dou_disper_to", dis_per,
                        "dou_disdol_to", dis_dol,
                        "dou_afterdis_to", price,
                        "dou_taxper_to", tax_per,
                        "dou_taxdol_to", tax_dol,
                        "dou_taxper1_to", tax_per1,
                        "dou_taxdol1_to", tax_dol1,
                        "dou_svcper_to", svc_per,
                        "dou_svcdol_to", svc_dol,
                        "dou_net_to", CustomClass.ToDouble(price + tax_dol + tax_dol1 + svc_dol, POS_DEC_AMT))
                End If
            Else
                ' Admin users skip the approval lookup entirely and are recorded in the same way
                ' as the no-approval case.
                CustomClass.InsertTable("pos_sys_auth_det",
                        "var_locid", POS_DEF_LOC,
                        "int_id", changed_type,
                        "dat_date", Now,
                        "var_uid_auth", CustomClass.UID,
                        "var_uid", CustomClass.UID,
                        "var_shiftid", POS_DEF_SHIFT,
                        "var_otlid", OTL.OTL_SELECTED.Name,
                        "var_itemid", DR_CHA_ITE.Item("var_itemid"),
                        "var_itemname", DR_CHA_ITE.Item("var_itemname"),
                        "var_uomid", DR_CHA_ITE.Item("var_uomid"),
                        "dou_price", DR_CHA_ITE.Item("dou_price"),
                        "dou_qty", DR_CHA_ITE.Item("dou_qty"),
                        "dou_sub", DR_CHA_ITE.Item("dou_sub"),
                        "dou_disper", DR_CHA_ITE.Item("dou_disper"),
                        "dou_disdol", DR_CHA_ITE.Item("dou_disdol"),
                        "dou_afterdis", DR_CHA_ITE.Item("dou_afterdis"),
                        "dou_taxper", DR_CHA_ITE.Item("dou_taxper"),
                        "dou_taxdol", DR_CHA_ITE.Item("dou_taxdol"),
                        "dou_taxper1", DR_CHA_ITE.Item("dou_taxper1"),
                        "dou_taxdol1", DR_CHA_ITE.Item("dou_taxdol1"),
                        "dou_svcper", DR_CHA_ITE.Item("dou_svcper"),
                        "dou_svcdol", DR_CHA_ITE.Item("dou_svcdol"),
                        "dou_net", DR_CHA_ITE.Item("dou_net"),
                        "var_desc", "",
                        "var_itemid_to", ite_id,
                        "var_itemname_to", ite_name,
                        "var_uomid_to", uom_id,
                        "dou_price_to", price,
                        "dou_qty_to", 1,
                        "dou_sub_to", price,
                        "dou_disper_to", dis_per,
                        "dou_disdol_to", dis_dol,
                        "dou_afterdis_to", price,
                        "dou_taxper_to", tax_per,
                        "dou_taxdol_to", tax_dol,
                        "dou_taxper1_to", tax_per1,
                        "dou_taxdol1_to", tax_dol1,
                        "dou_svcper_to", svc_per,
                        "dou_svcdol_to", svc_dol,
                        "dou_net_to", CustomClass.ToDouble(price + tax_dol + tax_dol1 + svc_dol, POS_DEC_AMT))
            End If

            ' Drops every in-memory row of the old line group on this bill, as the database
            ' delete below does. The new row is not in the table yet, so it is spared.
            OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(C) C.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED And C.Item("int_line_main") = DR.Item("int_line_main")).ToList.ForEach(Sub(r) r.Table.Rows.Remove(r))

            Dim LIST_NO_SENT_DR As List(Of DataRow) = (From C In OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow)()
                                                       Where C.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED And C.Item("int_line") > DR.Item("int_line") And CustomClass.ToInteger(C.Item("int_id")) = 20
                                                       ).ToList
            LIST_NO_SENT_DR.ForEach(Sub(RW) RW.Item("int_billid") = 2)

        Else
            ' A new item gets a fresh line number. int_line_main equal to int_line marks it as a
            ' main line, and it is the key for the database delete below.
            DR.Item("int_line") = OTL.OTL_SELECTED.NEW_LINE
            DR.Item("int_line_main") = DR.Item("int_line")
        End If

        ' The row describes a single unit, so quantity is 1. The net is price plus the three
        ' computed amounts, matching the audit's dou_net_to.
        DR.Item("var_itemid") = ite_id
        DR.Item("var_itemname") = ite_name
        DR.Item("var_uomid") = uom_id
        DR.Item("dou_price") = price
        DR.Item("dou_qty") = 1
        DR.Item("dou_sub") = price
        DR.Item("dou_disdol") = dis_dol
        DR.Item("dou_disper") = dis_per
        DR.Item("dou_afterdis") = price
        DR.Item("dou_taxper") = tax_per
        DR.Item("dou_taxper1") = tax_per1
        DR.Item("dou_taxdol") = tax_dol
        DR.Item("dou_taxdol1") = tax_dol1
        DR.Item("dou_svcper") = svc_per
        DR.Item("dou_svcdol") = svc_dol
        DR.Item("dou_net") = CustomClass.ToDouble(price + tax_dol + tax_dol1 + svc_dol, POS_DEC_AMT)
        DR.Item("dou_print") = 0
        DR.Item("tin_addon") = 0
        DR.Item("tin_no_disc") = sender.No_Disc
        DR.Item("tin_vat") = sender.Is_VAT
        DR.Item("tin_sct") = sender.Is_SCT
        DR.Item("tin_svc") = sender.Is_SVC
        DR.Item("var_pricecode") = POS_DEF_PRICECODE
        ' The first value of the first row of DT_ITE_TYPE is used as the line type, or an empty
        ' string when that table has no rows.
        DR.Item("var_type") = If(DT_ITE_TYPE.Rows.Count > 0, DT_ITE_TYPE(0)(0), "")

        'INSERT VO GRID
        OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(DR)

        'INSERT VO DB
        CustomClass.DeleteTable("pos_bill_det",
            "var_otlid", "=", OTL.OTL_SELECTED.Name,
            "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED,
            "AND", "int_line_main", "=", DR.Item("int_line_main"))
        ' The staging table is emptied so that only this row is sent. Rows left from an earlier
        ' call would otherwise be written again.
        DS_BILL.Tables(1).Rows.Clear()
        DS_BILL.Tables(1).ImportRow(DR)
        ' AcceptChanges and then SetAdded force the row into the Added state. That way Update
        ' sends exactly one INSERT, after the earlier delete has cleared that line group in the
        ' database.
        DS_BILL.Tables(1).AcceptChanges()
        DS_BILL.Tables(1).Rows(0).SetAdded()
        ' The command builder attaches to DA_BILL(1) and supplies the INSERT command that Update
        ' uses.
        Dim CB As New MySqlCommandBuilder(DA_BILL(1))
        DA_BILL(1).Update(DS_BILL.Tables(1))

        ' Totals are recalculated only after the in-memory table holds the final rows.
        CalculateTotal()

        If IsChangeItem Then
            ' The grid row is found by comparing line numbers as numbers, so differences in cell
            ' value type do not prevent a match.
            Dim DGV_ROW As DataGridViewRow = (From C In CType(DGV, DataGridView).Rows.Cast(Of DataGridViewRow)()
                                              Where CustomClass.ToDouble(C.Cells("int_line").Value) = CustomClass.ToDouble(DR.Item("int_line"))
                                              ).FirstOrDefault

            If Not IsNothing(DGV_ROW) Then
                DGV_ROW.Cells("int_line").Value = DR.Item("int_line")
                DGV_ROW.Cells("int_line_main").Value = DR.Item("int_line_main")
                DGV_ROW.Cells("var_itemid").Value = DR.Item("var_itemid")
                DGV_ROW.Cells("var_itemname").Value = DR.Item("var_itemname")
                DGV_ROW.Cells("var_uomid").Value = DR.Item("var_uomid")
                DGV_ROW.Cells("dou_qty").Value = DR.Item("dou_qty")
                DGV_ROW.Cells("dou_price").Value = DR.Item("dou_price")
                DGV_ROW.Cells("dou_disdol").Value = DR.Item("dou_disdol")
                DGV_ROW.Cells("dou_afterdis").Value = DR.Item("dou_afterdis")

                'UPDATE ROW HOLD
                Dim LIST_UPDATE_HOLD As List(Of DataGridViewRow) = (From C In CType(DGV, DataGridView).Rows.Cast(Of DataGridViewRow)()
                                                                    Where CustomClass.ToDouble(C.Cells("int_line_main").Value) = CustomClass.ToDouble(DR.Item("int_line"))
                                                                    ).ToList
                ' Collects grid rows whose main line is this line.
                LIST_UPDATE_HOLD.ForEach(Sub(RW)
                                         End Sub)
                CType(DGV, DataGridView).CurrentCell = DGV_ROW.Cells("int_line_dgv")
                IS_ENTER = False
            End If
            ' Raises the Click of B_CHA_ITE once the grid row shows the replacement item.
            B_CHA_ITE.Performclick()
        Else
            ' Only rows with an empty int_type_id cell are counted for the display number. For
            ' example, three such rows make the new row show 4.
            Dim total_old As Integer = (From C As DataGridViewRow In CType(DGV, DataGridView).Rows.Cast(Of DataGridViewRow)()
                                        Where C.Cells("int_type_id").Value Is Nothing).Count

            ' The values are positional and must follow the grid's column order. int_line appears
            ' twice because it fills both the line and main-line columns of a new main line, and
            ' discount and tax cells start at 0.
            CType(DGV, DataGridView).Rows.Add(DR.Item("int_line"), DR.Item("int_line"), total_old + 1, ite_id, ite_name, uom_id, 1, price, 0, price, 0, 0, DR.Item("var_pricecode"), DR.Item("var_type"))
            ' Selecting the last row's int_line_dgv cell highlights the line just added, and
            ' IS_ENTER is then reset as in the other paths.
            CType(DGV, DataGridView).CurrentCell = CType(DGV, DataGridView).Rows(CType(DGV, DataGridView).RowCount - 1).Cells("int_line_dgv")
            IS_ENTER = False
        End If
    End Sub
End Class
