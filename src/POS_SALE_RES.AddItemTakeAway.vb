' Adds a tapped menu item to the selected take-away bill, or swaps it in for the selected grid
' line when IsChangeItem is set. ADD_ITE_TAKE_AWAY settles unit and price, then works out service
' tax, VAT and service charge from the first pos_tax row. It builds a detail row for
' TAKE_AWAY.OTL_SELECTED.DS.Tables(1). A change first logs the old and new values to
' pos_sys_auth_det, asking for an admin when DT_AUTH requires it, and drops the old line group.
' The row is then written to pos_bill_det through DS_BILL and DA_BILL(1), totals are recalculated,
' and DGV is brought in line with the data.
Imports CustomClass.CustomModule
Imports CrystalDecisions.CrystalReports.Engine
Imports MySql.Data.MySqlClient
Partial Public Class POS_SALE_RES
    Inherits Form

    ''' <summary>
    ''' Takes the item's name from sender.Text and its id from sender.Name, and its price rows from
    ''' sender.DT_PRICE. Every line it creates has quantity 1 and no discount. It returns early
    ''' without changing anything when the user cancels a dialog.
    ''' </summary>
    Private Sub ADD_ITE_TAKE_AWAY(ByVal sender As MyItem)
        Dim Item As String = sender.Text
        Dim ItemID As String = sender.Name
        Dim UOM As String = ""
        Dim Price As Double = 0
        ' With several price rows the user picks the unit in POS_CHANGE_UOM. The dialog gets a
        ' DataTable.Copy, so nothing it does reaches sender.DT_PRICE. The blur form behind it is
        ' closed in Finally, which also runs when Exit Sub leaves on cancel.
        If sender.DT_PRICE.Rows.Count > 1 Then
            Dim _POS_BLUR As New POS_BLUR
            _POS_BLUR.Show()
            Try
                Dim _POS_CHANGE_UOM As New POS_CHANGE_UOM
                _POS_CHANGE_UOM.ItemID = ItemID
                _POS_CHANGE_UOM.ItemName = Item
                _POS_CHANGE_UOM.DT_Price = sender.DT_PRICE.Copy
                If _POS_CHANGE_UOM.ShowDialog = Windows.Forms.DialogResult.OK Then
                    UOM = _POS_CHANGE_UOM.UOM
                    Price = _POS_CHANGE_UOM.Price
                Else
                    Exit Sub
                End If
            Catch ex As Exception

            Finally
                _POS_BLUR.Close()
            End Try
        Else
            Price = ToDouble(sender.DT_PRICE.Rows(0).Item("dou_price"), POS_DEC_PRICE)
            UOM = NullOK(sender.DT_PRICE.Rows(0).Item("var_uomid"))
        End If
        ' The rates are read from the database on each call, and only the first row of pos_tax is
        ' used.
        Dim DT_TAX As DataTable = GetTable("pos_tax T1", "T1.dou_vat,T1.dou_stax,T1.dou_svc", Nothing, Nothing, Nothing, Nothing)
        Dim VAT_CAL As Double = 0
        Dim SCT_CAL As Double = 0
        Dim VAT_AMT As Double = 0
        Dim SCT_AMT As Double = 0
        Dim SVC_CAL As Double = 0
        Dim SVC_AMT As Double = 0
        ' The two discount values are never assigned below, so they stay 0 in the new row and in
        ' the audit entry.
        Dim DISCOUNT_CAL As Double = 0
        Dim DISCOUNT_AMT As Double = 0

        ' Service tax must come before VAT, because the VAT base includes SCT_AMT. Example with
        ' price 10, stax 10, vat 10: SCT_AMT = 1, then VAT_AMT = (10 + 1) * 10 / 100 = 1.1.
        If sender.Is_SCT Then
            SCT_CAL = ToDouble(DT_TAX(0).Item("dou_stax"), POS_DEC_PER)
            SCT_AMT = ToDouble(Price * SCT_CAL / 100, POS_DEC_AMT)
        End If

        If sender.Is_VAT Then
            VAT_CAL = ToDouble(DT_TAX(0).Item("dou_vat"), POS_DEC_PER)
            VAT_AMT = ToDouble((Price + SCT_AMT) * VAT_CAL / 100, POS_DEC_AMT)
        End If

        ' The service charge is taken on the bare price, not on price plus taxes. With svc 5 and
        ' price 10 it gives 0.5.
        If sender.Is_SVC Then
            SVC_CAL = ToDouble(DT_TAX(0).Item("dou_svc"), POS_DEC_PER)
            SVC_AMT = ToDouble(Price * SVC_CAL / 100, POS_DEC_AMT)
        End If

        ' When BOOL_SPL_ITE is set and this is not a change, tapping an item already on the bill
        ' raises that line's quantity instead of adding a second line. A new line is added only if
        ' no grid row carries the item id.
        If IsChangeItem = False And BOOL_SPL_ITE = True Then
            Dim ITE_ROWS As DataRow = (From p In TAKE_AWAY.OTL_SELECTED.DS.Tables(1) Where p.Item("var_itemid") = ItemID).FirstOrDefault
            If IsNothing(ITE_ROWS) = False Then
                Dim ROWS_DGV As DataGridViewRow = (From p As DataGridViewRow In DGV.Rows Where p.Cells("var_itemid").Value = ItemID).FirstOrDefault
                If IsNothing(ROWS_DGV) = False Then
                    DGV.CurrentCell = ROWS_DGV.Cells("int_line_dgv")
                    IS_ENTER = False
                    ' Builds click arguments for the QTY_PLUS column of the matching row, so
                    ' DGV_CellClick handles the quantity increase exactly as a real click would.
                    Dim EA As New DataGridViewCellEventArgs(DGV.Columns("QTY_PLUS").Index, DGV.Rows.IndexOf(ROWS_DGV))
                    Call DGV_CellClick(DGV, EA)
                    Exit Sub
                End If
            End If
        End If
        ' NewRow only gives a detached row with the table's schema. It joins the table at Rows.Add
        ' further down, after the old group has been removed.
        Dim ROWS As DataRow = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow
        ROWS.Item("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
        ROWS.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
        If IsChangeItem = True Then
            ' A change reuses the selected line's int_line_main as both its line and main number,
            ' so the replacement takes the same slot and group.
            ROWS.Item("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
            ROWS.Item("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value
            Dim PRINTED As Double = ToDouble(DGV.SelectedRows(0).Cells("dou_print").Value, POS_DEC_QTY)
            Dim ROWS_MAIN As DataRow = (From p In TAKE_AWAY.OTL_SELECTED.DS.Tables(1) Where p.Item("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value).FirstOrDefault
            ' Reads tin_print from this bill's row in Tables(0). FirstOrDefault yields False when
            ' no such row exists.
            Dim IS_FOC As Boolean = (From p In TAKE_AWAY.OTL_SELECTED.DS.Tables(0) Where p.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).Select(Function(m) ToBoolean(m.Item("tin_print"))).FirstOrDefault
            Dim ACTION As Integer = 0
            ' Precedence is a printed bill (as the dine-in twin reads tin_print), then an already
            ' sent line, then plain. The code is looked up as int_id in DT_AUTH.
            If IS_FOC = True Then
                ACTION = 60
            ElseIf PRINTED > 0 Then
                ACTION = 50
            Else
                ACTION = 40
            End If

            ' For POS_ADMIN the DT_AUTH lookup is skipped, and the audit entry names UID as both
            ' user and authoriser.
            If POS_ADMIN = False Then
                Dim ROWS_AUTH As DataRow = (From p In DT_AUTH Where p.Item("int_id") = ACTION).FirstOrDefault
                ' A DT_AUTH row with tin_req set means the change needs someone to sign in through
                ' POS_CHECK_ADMIN.
                If ToBoolean(ROWS_AUTH.Item("tin_req")) = True Then
                    Dim _POS_BLUR As New POS_BLUR
                    _POS_BLUR.Show()
                    Try
                        Dim POS_CHECK_ADMIN As New POS_CHECK_ADMIN
                        POS_CHECK_ADMIN.T_ACTION.Text = NullOK(ROWS_AUTH.Item("var_name"))
                        If POS_CHECK_ADMIN.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The authoriser comes from T_USER and the reason from T_REASON. The
                            ' plain columns copy the old line from ROWS_MAIN, while the _to
                            ' columns describe the new item at quantity 1.
                            InsertTable("pos_sys_auth_det",
                                            "var_locid", POS_DEF_LOC,
                                            "int_id", ACTION,
                                            "dat_date", Now,
                                            "var_uid_auth", POS_CHECK_ADMIN.T_USER.Text.Trim,
                                            "var_uid", UID,
                                            "var_shiftid", POS_DEF_SHIFT,
                                            "var_otlid", TAKE_AWAY.OTL_SELECTED.Name,
                                            "var_itemid", ROWS_MAIN.Item("var_itemid"),
                                            "var_itemname", ROWS_MAIN.Item("var_itemname"),
                                            "var_uomid", ROWS_MAIN.Item("var_uomid"),
                                            "dou_price", ROWS_MAIN.Item("dou_price"),
                                            "dou_qty", ROWS_MAIN.Item("dou_qty"),
                                            "dou_sub", ROWS_MAIN.Item("dou_sub"),
                                            "dou_disper", ROWS_MAIN.Item("dou_disper"),
                                            "dou_disdol", ROWS_MAIN.Item("dou_disdol"),
                                            "dou_afterdis", ROWS_MAIN.Item("dou_afterdis"),
                                            "dou_taxper", ROWS_MAIN.Item("dou_taxper"),
                                            "dou_taxdol", ROWS_MAIN.Item("dou_taxdol"),
                                            "dou_taxper1", ROWS_MAIN.Item("dou_taxper1"),
                                            "dou_taxdol1", ROWS_MAIN.Item("dou_taxdol1"),
                                            "dou_svcper", ROWS_MAIN.Item("dou_svcper"),
                                            "dou_svcdol", ROWS_MAIN.Item("dou_svcdol"),
                                            "dou_net", ROWS_MAIN.Item("dou_net"),
                                            "var_desc", POS_CHECK_ADMIN.T_REASON.Text.Trim,
                                            "var_itemid_to", ItemID,
                                            "var_itemname_to", Item,
                                            "var_uomid_to", UOM,
                                            "dou_price_to", Price,
                                            "dou_qty_to", 1,
                                            "dou_sub_to", Price,
                                            "dou_disper_to", DISCOUNT_CAL,
                                            "dou_disdol_to", DISCOUNT_AMT,
                                            "dou_afterdis_to", Price,
                                            "dou_taxper_to", VAT_CAL,
                                            "dou_taxdol_to", VAT_AMT,
                                            "dou_taxper1_to", SCT_CAL,
                                            "dou_taxdol1_to", SCT_AMT,
                                            "dou_svcper_to", SVC_CAL,
                                            "dou_svcdol_to", SVC_AMT,
                                            "dou_net_to", ToDouble(Price + VAT_AMT + SCT_AMT + SVC_AMT, POS_DEC_AMT)
                                            )
                        Else
                            ' Cancelling the admin check ends the method before any local row or
                            ' database row has been changed.
                            Exit Sub
                        End If

                    Catch ex As Exception
                        ' A failure in the dialog or the insert is shown and abandons the change.
                        ' Nothing in the data set has been altered yet at this point.
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                        Exit Sub
                    Finally
                        _POS_BLUR.Close()
                    End Try
                Else
                    ' When no authorisation is required, the current user is logged as authoriser
                    ' and the reason is left empty.
                    InsertTable("pos_sys_auth_det",
                                "var_locid", POS_DEF_LOC,
                                "int_id", ACTION,
                                "dat_date", Now,
                                "var_uid_auth", UID,
                                "var_uid", UID,
                                "var_shiftid", POS_DEF_SHIFT,
                                "var_otlid", TAKE_AWAY.OTL_SELECTED.Name,
                                "var_itemid", ROWS_MAIN.Item("var_itemid"),
                                "var_itemname", ROWS_MAIN.Item("var_itemname"),
                                "var_uomid", ROWS_MAIN.Item("var_uomid"),
                                "dou_price", ROWS_MAIN.Item("dou_price"),
                                "dou_qty", ROWS_MAIN.Item("dou_qty"),
                                "dou_sub", ROWS_MAIN.Item("dou_sub"),
                                "dou_disper", ROWS_MAIN.Item("dou_disper"),
                                "dou_disdol", ROWS_MAIN.Item("dou_disdol"),
                                "dou_afterdis", ROWS_MAIN.Item("dou_afterdis"),
                                "dou_taxper", ROWS_MAIN.Item("dou_taxper"),
                                "dou_taxdol", ROWS_MAIN.Item("dou_taxdol"),
                                "dou_taxper1", ROWS_MAIN.Item("dou_taxper1"),
                                "dou_taxdol1", ROWS_MAIN.Item("dou_taxdol1"),
                                "dou_svcper", ROWS_MAIN.Item("dou_svcper"),
                                "dou_svcdol", ROWS_MAIN.Item("dou_svcdol"),
                                "dou_net", ROWS_MAIN.Item("dou_net"),
                                "var_desc", "",
                                "var_itemid_to", ItemID,
                                "var_itemname_to", Item,
                                "var_uomid_to", UOM,
                                "dou_price_to", Price,
                                "dou_qty_to", 1,
                                "dou_sub_to", Price,
                                "dou_disper_to", DISCOUNT_CAL,
                                "dou_disdol_to", DISCOUNT_AMT,
                                "dou_afterdis_to", Price,
                                "dou_taxper_to", VAT_CAL,
                                "dou_taxdol_to", VAT_AMT,
                                "dou_taxper1_to", SCT_CAL,
                                "dou_taxdol1_to", SCT_AMT,
                                "dou_svcper_to", SVC_CAL,
                                "dou_svcdol_to", SVC_AMT,
                                "dou_net_to", ToDouble(Price + VAT_AMT + SCT_AMT + SVC_AMT, POS_DEC_AMT)
                                )
                End If
            Else
                InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC,
                            "int_id", ACTION,
                            "dat_date", Now,
                            "var_uid_auth", UID,
                            "var_uid", UID,
                            "var_shiftid", POS_DEF_SHIFT,
                            "var_otlid", TAKE_AWAY.OTL_SELECTED.Name,
                            "var_itemid", ROWS_MAIN.Item("var_itemid"),
                            "var_itemname", ROWS_MAIN.Item("var_itemname"),
                            "var_uomid", ROWS_MAIN.Item("var_uomid"),
                            "dou_price", ROWS_MAIN.Item("dou_price"),
                            "dou_qty", ROWS_MAIN.Item("dou_qty"),
                            "dou_sub", ROWS_MAIN.Item("dou_sub"),
                            "dou_disper", ROWS_MAIN.Item("dou_disper"),
                            "dou_disdol", ROWS_MAIN.Item("dou_disdol"),
                            "dou_afterdis", ROWS_MAIN.Item("dou_afterdis"),
                            "dou_taxper", ROWS_MAIN.Item("dou_taxper"),
                            "dou_taxdol", ROWS_MAIN.Item("dou_taxdol"),
                            "dou_taxper1", ROWS_MAIN.Item("dou_taxper1"),
                            "dou_taxdol1", ROWS_MAIN.Item("dou_taxdol1"),
                            "dou_svcper", ROWS_MAIN.Item("dou_svcper"),
                            "dou_svcdol", ROWS_MAIN.Item("dou_svcdol"),
                            "dou_net", ROWS_MAIN.Item("dou_net"),
                            "var_desc", "",
                            "var_itemid_to", ItemID,
                            "var_itemname_to", Item,
                            "var_uomid_to", UOM,
                            "dou_price_to", Price,
                            "dou_qty_to", 1,
                            "dou_sub_to", Price,
                            "dou_disper_to", DISCOUNT_CAL,
                            "dou_disdol_to", DISCOUNT_AMT,
                            "dou_afterdis_to", Price,
                            "dou_taxper_to", VAT_CAL,
                            "dou_taxdol_to", VAT_AMT,
                            "dou_taxper1_to", SCT_CAL,
                            "dou_taxdol1_to", SCT_AMT,
                            "dou_svcper_to", SVC_CAL,
                            "dou_svcdol_to", SVC_AMT,
                            "dou_net_to", ToDouble(Price + VAT_AMT + SCT_AMT + SVC_AMT, POS_DEC_AMT)
                            )
            End If
            ' Removes every local row sharing the old int_line_main, meaning the main line and any
            ' rows grouped under it. The rows are gathered into a list first, because removing
            ' from a table while enumerating it throws. ROWS is not in the table yet, so it is not
            ' removed.
            Dim ROWS_DETAILS As List(Of DataRow) = (From p In TAKE_AWAY.OTL_SELECTED.DS.Tables(1) Where p.Item("int_line_main") = ROWS_MAIN.Item("int_line_main")).ToList
            If IsNothing(ROWS_DETAILS) = False Then
                ROWS_DETAILS.ForEach(Sub(r As DataRow)
                                         r.Table.Rows.Remove(r)
                                     End Sub)
            End If
        Else
            ' A new line gets the next number from NEW_LINE and heads its own group, because its
            ' main number equals its line number.
            ROWS.Item("int_line") = TAKE_AWAY.OTL_SELECTED.NEW_LINE()
            ROWS.Item("int_line_main") = ROWS.Item("int_line")
        End If
        ROWS.Item("var_itemid") = ItemID
        ROWS.Item("var_itemname") = Item
        ROWS.Item("var_uomid") = UOM
        ROWS.Item("dou_price") = Price
        ' With quantity 1 and no discount, the subtotal and the after-discount amount both equal
        ' Price.
        ROWS.Item("dou_qty") = 1
        ROWS.Item("dou_sub") = Price
        ROWS.Item("dou_disdol") = DISCOUNT_AMT
        ROWS.Item("dou_disper") = DISCOUNT_CAL
        ROWS.Item("dou_afterdis") = Price
        ROWS.Item("dou_taxper") = VAT_CAL
        ROWS.Item("dou_taxper1") = SCT_CAL
        ROWS.Item("dou_taxdol") = VAT_AMT
        ROWS.Item("dou_taxdol1") = SCT_AMT
        ROWS.Item("dou_svcper") = SVC_CAL
        ROWS.Item("dou_svcdol") = SVC_AMT
        ROWS.Item("dou_net") = ToDouble(Price + VAT_AMT + SCT_AMT + SVC_AMT, POS_DEC_AMT)
        ' The row starts as unprinted, so a changed item resets the printed count for its slot.
        ROWS.Item("dou_print") = 0
        ROWS.Item("tin_addon") = 0
        ROWS.Item("tin_no_disc") = sender.No_Disc
        ROWS.Item("tin_vat") = sender.Is_VAT
        ROWS.Item("tin_sct") = sender.Is_SCT
        ROWS.Item("tin_svc") = sender.Is_SVC
        ROWS.Item("var_pricecode") = POS_DEF_PRICECODE
        ' var_type takes the first column of the first DT_ITE_TYPE row, or an empty string when
        ' that table has no rows.
        ROWS.Item("var_type") = If(DT_ITE_TYPE.Rows.Count > 0, DT_ITE_TYPE(0).Item(0), "")
        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(ROWS)
        ' Deletes the stored rows of this bill, outlet and group before inserting. The database
        ' then holds only the new row for that int_line_main, and on a change this also drops the
        ' old item's grouped rows.
        DeleteTable("pos_bill_det",
                    "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND",
                    "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND",
                    "int_line_main", "=", ROWS.Item("int_line_main")
                    )
        ' DS_BILL.Tables(1) is used as a one-row staging table, so the update below sends only
        ' this line.
        DS_BILL.Tables(1).Rows.Clear()
        DS_BILL.Tables(1).ImportRow(ROWS)
        ' SetAdded only works on an Unchanged row. AcceptChanges first makes the imported row
        ' Unchanged, and SetAdded then marks it Added, so the adapter issues an INSERT for it.
        DS_BILL.Tables(1).AcceptChanges()
        DS_BILL.Tables(1).Rows(0).SetAdded()
        ' The command builder generates the insert command for DA_BILL(1) from its select command
        ' before Update runs.
        Dim CMD_UPD As New MySqlCommandBuilder(DA_BILL(1))
        DA_BILL(1).Update(DS_BILL.Tables(1))
        ' Totals are recalculated only after both the local table and the database hold the new
        ' row.
        Call CalculateTotal()
        If IsChangeItem Then
            ' The grid row is found by int_line, which on a change equals the reused
            ' int_line_main, and its cells are overwritten in place.
            Dim ROW_GRID As DataGridViewRow = (From p As DataGridViewRow In DGV.Rows Where NullOK(p.Cells("int_line").Value) = ROWS.Item("int_line")).FirstOrDefault
            If IsNothing(ROW_GRID) = False Then
                ROW_GRID.Cells("int_line").Value = ROWS.Item("int_line")
                ROW_GRID.Cells("int_line_main").Value = ROWS.Item("int_line_main")
                ROW_GRID.Cells("var_itemid").Value = ROWS.Item("var_itemid")
                ROW_GRID.Cells("var_itemname").Value = ROWS.Item("var_itemname")
                ROW_GRID.Cells("var_uomid").Value = ROWS.Item("var_uomid")
                ROW_GRID.Cells("dou_qty").Value = ROWS.Item("dou_qty")
                ROW_GRID.Cells("dou_price").Value = ROWS.Item("dou_price")
                ROW_GRID.Cells("dou_disdol").Value = ROWS.Item("dou_disdol")
                ROW_GRID.Cells("dou_afterdis").Value = ROWS.Item("dou_afterdis")
                ' Grid rows of the old group other than the updated one are removed, to match the
                ' local rows dropped earlier.
                Dim ROWS_DELETE As List(Of DataGridViewRow) = (From p As DataGridViewRow In DGV.Rows Where p IsNot ROW_GRID AndAlso NullOK(p.Cells("int_line_main").Value) = ROWS.Item("int_line_main")).ToList
                If IsNothing(ROWS_DELETE) = False Then
                    ROWS_DELETE.ForEach(Sub(r As DataGridViewRow)
                                            DGV.Rows.Remove(r)
                                        End Sub)

                End If
                DGV.CurrentCell = ROW_GRID.Cells("int_line_dgv")
                IS_ENTER = False
            End If
            ' After the swap the method clicks B_CHA_ITE and returns, so no extra grid row is
            ' appended.
            B_CHA_ITE.Performclick()
            Exit Sub
        End If
        ' Only rows with an int_line value are counted. With three such rows the new line is shown
        ' as number 4.
        Dim DGV_ROW_INDEX As Integer = (From p As DataGridViewRow In DGV.Rows Where p.Cells("int_line").Value IsNot Nothing).Count
        ' Values are positional and must follow DGV's column order. The two leading values are
        ' both int_line, because a new line is its own main line.
        DGV.Rows.Add(ROWS.Item("int_line"), ROWS.Item("int_line"),
                     DGV_ROW_INDEX + 1,
                     ItemID,
                     Item,
                     UOM,
                     1,
                     Price, 0,
                     Price, 0, 0, ROWS.Item("var_pricecode"), ROWS.Item("var_type"))
        ' Focus moves to the appended last row, and IS_ENTER is cleared here as on the other two
        ' paths that move the current cell.
        DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells("int_line_dgv")
        IS_ENTER = False
    End Sub


End Class
