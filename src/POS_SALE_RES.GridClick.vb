' Handles single and double clicks on the sale grid DGV, and the clicked column decides what
' happens: changing a line's unit, quantity, price or price code, or discount, removing the line,
' or opening the type or note popups. SALE_STATUS picks the bill being worked on, either
' OTL.OTL_SELECTED for "Dine In" or TAKE_AWAY.OTL_SELECTED for "Take Away". Each editing branch
' finds the line's DataRow in that bill's DS.Tables(1) by int_line, shows a modal dialog over a
' POS_BLUR form and recomputes the line amounts. It then writes them to the DataRow and the grid,
' deletes the stored pos_bill_det rows and inserts them again through the DS_BILL.Tables(1)
' scratch table and the DA_BILL(1) adapter, and finally calls CalculateTotal. The shared IS_ENTER
' flag lets one click be swallowed, and it is cleared at the end of every branch that runs to
' completion.
Imports CustomClass
Imports DevComponents.DotNetBar.Keyboard
Imports MySql.Data.MySqlClient

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same handler runs for CellClick and CellDoubleClick, so a double click can run a branch
    ''' more than once, for example stepping a quantity button twice. Branches that leave through
    ''' Exit Sub skip the IS_ENTER reset at the end.
    ''' </summary>
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick, DGV.CellClick
        ' A RowIndex of -1 is a header click, so header clicks do nothing. Nothing at all happens
        ' while IsChangeItem is True.
        If e.RowIndex >= 0 And Not IsChangeItem Then
            Dim dgvr As DataGridViewRow = DGV.Rows(e.RowIndex)
            Dim ColumnName As String = DGV.Columns(e.ColumnIndex).Name
            Select Case ColumnName
                Case "var_uomid"
                    ' Lists every unit of the clicked item, joined to its price for the default
                    ' price code and currency. The LEFT JOIN with COALESCE gives a unit with no
                    ' matching price row a price of 0 rather than dropping the unit. Both defaults
                    ' are escaped and go in as text, and a Nothing default becomes an empty
                    ' string.
                    Dim DT As DataTable = GetTable("ame_mt_ite_uom T1 LEFT JOIN ame_mt_ite_pri T2 ON T1.var_id = T2.var_id AND T1.var_uomid = T2.var_uomid AND T2.var_pricecode = '" & MySqlHelper.EscapeString(If(POS_DEF_PRICECODE, "")) & "' AND T2.var_cur = '" & MySqlHelper.EscapeString(If(POS_DEF_CUR, "")) & "'", "T1.var_id,T1.var_uomid,COALESCE(T2.dou_price,0) AS dou_price", "T1.var_id,T1.var_uomid", New Object() {"T1.var_id", "=", dgvr.Cells("var_itemid").Value})
                    ' If the item has no unit rows, no dialog is shown and nothing changes.
                    If DT.Rows.Count > 0 Then
                        ' int_line ties the grid row to its DataRow in the bill's local detail
                        ' table, and that DataRow is the one written back and stored.
                        Dim INT_LINE As Integer = dgvr.Cells("int_line").Value
                        Dim DR As DataRow = Nothing
                        ' If SALE_STATUS is neither "Dine In" nor "Take Away", DR stays Nothing
                        ' and the click is ignored.
                        If SALE_STATUS = "Dine In" Then
                            DR = (From a As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                        ElseIf SALE_STATUS = "Take Away" Then
                            DR = (From a As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                        End If
                        If IsNothing(DR) Then Exit Sub
                        ' The blur form is shown before the Try, and the Finally closes it on
                        ' every path, including a cancelled dialog or an exception.
                        Dim FRM_BLUR As New POS_BLUR
                        FRM_BLUR.Show()
                        Try
                            Dim FRM_CHANGE As New POS_CHANGE_UOM
                            FRM_CHANGE.ItemID = dgvr.Cells("var_itemid").Value
                            FRM_CHANGE.ItemName = dgvr.Cells("var_itemname").Value
                            ' The dialog gets a copy of the price table, so nothing it does to the
                            ' table reaches DT.
                            FRM_CHANGE.DT_Price = DT.Copy
                            If FRM_CHANGE.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                ' The line total is rebuilt in a fixed order, because each amount
                                ' feeds the next one: sub = price × qty, discount = sub × disper /
                                ' 100, afterdis = sub − discount, taxdol1 = afterdis × taxper1 /
                                ' 100, taxdol = (afterdis + taxdol1) × taxper / 100, svcdol =
                                ' afterdis × svcper / 100, and net is the sum of afterdis,
                                ' taxdol1, taxdol and svcdol.
                                Dim Price As Double = ToDouble(FRM_CHANGE.Price, POS_DEC_PRICE)
                                Dim Qty As Double = ToDouble(DR("dou_qty"), POS_DEC_QTY)
                                Dim DisPer As Double = ToDouble(DR("dou_disper"), POS_DEC_PER)
                                Dim Sub_Amt As Double = ToDouble(Price * Qty, POS_DEC_AMT)
                                Dim DisDol As Double = ToDouble(Sub_Amt * DisPer / 100, POS_DEC_AMT)
                                Dim AfterDis As Double = ToDouble(Sub_Amt - DisDol, POS_DEC_AMT)
                                Dim TaxPer1 As Double = ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                                Dim TaxPer As Double = ToDouble(DR("dou_taxper"), POS_DEC_PER)
                                Dim SvcPer As Double = ToDouble(DR("dou_svcper"), POS_DEC_PER)
                                Dim Taxdol1 As Double = ToDouble(AfterDis * TaxPer1 / 100, POS_DEC_AMT)
                                ' The second tax is charged on the amount after discount plus the
                                ' first tax. The service charge further down uses only the amount
                                ' after discount.
                                Dim TaxDol As Double = ToDouble((AfterDis + Taxdol1) * TaxPer / 100, POS_DEC_AMT)
                                Dim SvcDol As Double = ToDouble(AfterDis * SvcPer / 100, POS_DEC_AMT)
                                Dim NetAmt As Double = ToDouble(AfterDis + Taxdol1 + TaxDol + SvcDol, POS_DEC_AMT)
                                ' The whole DataRow gets the new figures, because it is the row
                                ' that is inserted into the database. The grid is given only the
                                ' columns it shows.
                                DR("var_uomid") = FRM_CHANGE.UOM
                                DR("dou_price") = Price
                                DR("dou_sub") = Sub_Amt
                                DR("dou_disdol") = DisDol
                                DR("dou_afterdis") = AfterDis
                                DR("dou_taxdol1") = Taxdol1
                                DR("dou_taxdol") = TaxDol
                                DR("dou_svcdol") = SvcDol
                                DR("dou_net") = NetAmt

                                dgvr.Cells("var_uomid").Value = FRM_CHANGE.UOM
                                dgvr.Cells("dou_price").Value = ToDouble(FRM_CHANGE.Price, POS_DEC_PRICE)
                                dgvr.Cells("dou_disdol").Value = DisDol
                                dgvr.Cells("dou_afterdis").Value = AfterDis

                                ' The stored detail row is found by bill owner name, BILL_SELECTED
                                ' and int_line, and it is deleted so the updated row can be
                                ' inserted in its place.
                                If SALE_STATUS = "Dine In" Then
                                    '=========DELETE OLD DETAILS=========
                                    DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE})
                                ElseIf SALE_STATUS = "Take Away" Then
                                    '=========DELETE OLD DETAILS=========
                                    DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE})
                                End If
                                '===========UPDATE DETAILS=========
                                DS_BILL.Tables(1).Rows.Clear() : DS_BILL.Tables(1).ImportRow(DR) : DS_BILL.Tables(1).AcceptChanges() : DS_BILL.Tables(1).Rows(0).SetAdded()
                                ' A MySqlCommandBuilder tied to DA_BILL(1) gives the adapter the
                                ' INSERT command that Update needs for Added rows.
                                Dim DA As New MySqlCommandBuilder(DA_BILL(1))
                                ' Update inserts the single Added row into the database.
                                DA_BILL(1).Update(DS_BILL.Tables(1))
                                ' CalculateTotal runs only once the line has been stored, and a
                                ' cancelled dialog skips it.
                                CalculateTotal()
                            End If
                        Catch ex As Exception
                            ' Any failure in the dialog, the calculation or the database calls
                            ' ends in this message box, and the blur form is still closed.
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                        Finally
                            FRM_BLUR.Close()
                        End Try
                    End If
                ' The quantity cell opens the quantity dialog, while QTY_MIN and QTY_PLUS step the
                ' quantity by one without showing it.
                Case "dou_qty", "QTY_MIN", "QTY_PLUS"
                    Dim INT_LINE As Integer = dgvr.Cells("int_line").Value
                    ' int_line_main groups a main line with its add-on lines. The bol_set_edit
                    ' flag and the database rewrite below work on that whole group.
                    Dim INT_LINEMAIN As Integer = dgvr.Cells("int_line_main").Value
                    Dim DR As DataRow = Nothing
                    If SALE_STATUS = "Dine In" Then
                        DR = (From a As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    ElseIf SALE_STATUS = "Take Away" Then
                        DR = (From a As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    End If
                    If IsNothing(DR) Then Exit Sub
                    ' Only the two step buttons look at IS_ENTER. When it is set, one click on
                    ' them is swallowed and the flag is cleared.
                    If ColumnName = "QTY_MIN" Or ColumnName = "QTY_PLUS" Then
                        If IS_ENTER Then
                            IS_ENTER = False
                            Exit Sub
                        End If
                    End If
                    Dim FRM_BLUR As New POS_BLUR
                    ' The blur form is shown only when a dialog will appear. The Finally still
                    ' calls Close on it for the step buttons, where it was never shown.
                    If ColumnName = "dou_qty" Then FRM_BLUR.Show()
                    Try
                        Dim old_qty As Double = ToDouble(DR("dou_qty"), POS_DEC_QTY)
                        ' dou_print is the quantity already printed. Later steps compare the
                        ' quantity against it both to block decreases and to colour the ISSEND
                        ' cell.
                        Dim QTY_PRINT As Double = ToDouble(DR("dou_print"), POS_DEC_QTY)
                        Dim FRM_CHANGE As New POS_CHANGE_QTY
                        FRM_CHANGE.T_ID.Text = DR("var_itemid")
                        FRM_CHANGE.T_NAME.Text = DR("var_itemname")
                        ' The dialog is filled from the DataRow, not from the grid cells.
                        FRM_CHANGE.T_QTY.Text = old_qty
                        FRM_CHANGE.QTY_PRINT = QTY_PRINT
                        If ColumnName = "dou_qty" Then
                            ' ShowDialog stores its result in FRM_CHANGE.DialogResult, and the
                            ' check below reads that property, so the dialog path and the two
                            ' button paths share one test.
                            FRM_CHANGE.ShowDialog()
                        ElseIf ColumnName = "QTY_PLUS" Then
                            ' For the plus button the dialog is never shown. Its text box and
                            ' DialogResult are set directly, and the common code below reads them
                            ' as if the user had confirmed.
                            FRM_CHANGE.T_QTY.Text = old_qty + 1
                            FRM_CHANGE.DialogResult = System.Windows.Forms.DialogResult.OK
                        ElseIf ColumnName = "QTY_MIN" Then
                            ' The minus button never takes the quantity to zero or below: an old
                            ' quantity of 1 gives 0, and the click is ignored.
                            If old_qty - 1 <= 0 Then Exit Sub
                            ' The quantity cannot fall below the printed amount. With old 3 and
                            ' printed 3 the warning shows. With old 4 and printed 3 the new
                            ' quantity is 3, which is allowed.
                            If old_qty <= QTY_PRINT Then
                                MsgBox("Can't Decrease Quantity of the item which is already sent to order.", MsgBoxStyle.Exclamation, "WARNING")
                                Exit Sub
                            Else
                                FRM_CHANGE.T_QTY.Text = old_qty - 1
                                FRM_CHANGE.DialogResult = System.Windows.Forms.DialogResult.OK
                            End If
                        End If
                        If FRM_CHANGE.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            ' The new quantity is read back from the dialog's text box on all
                            ' three paths. The price is kept, and the amounts are rebuilt with the
                            ' same chain as the unit branch.
                            Dim Qty As Double = ToDouble(FRM_CHANGE.T_QTY.Text.Trim, POS_DEC_QTY)
                            Dim Price As Double = ToDouble(DR("dou_price"), POS_DEC_PRICE)
                            Dim SubAmt As Double = ToDouble(Price * Qty, POS_DEC_AMT)
                            Dim DisPer As Double = ToDouble(DR("dou_disper"), POS_DEC_PER)
                            Dim DisDol As Double = ToDouble(SubAmt * DisPer / 100, POS_DEC_AMT)
                            Dim AfterDis As Double = ToDouble(SubAmt - DisDol, POS_DEC_AMT)
                            Dim TaxPer1 As Double = ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                            Dim TaxPer As Double = ToDouble(DR("dou_taxper"), POS_DEC_PER)
                            Dim SvcPer As Double = ToDouble(DR("dou_svcper"), POS_DEC_PER)
                            Dim Taxdol1 As Double = ToDouble(AfterDis * TaxPer1 / 100, POS_DEC_AMT)
                            Dim TaxDol As Double = ToDouble((AfterDis + Taxdol1) * TaxPer / 100, POS_DEC_AMT)
                            Dim SvcDol As Double = ToDouble(AfterDis * SvcPer / 100, POS_DEC_AMT)
                            Dim NetAmt As Double = ToDouble(AfterDis + Taxdol1 + TaxDol + SvcDol, POS_DEC_AMT)

                            ' Quantity and every amount derived from it are written to the
                            ' DataRow. Price and the percentages stay as they were.
                            DR("dou_qty") = Qty
                            DR("dou_sub") = SubAmt
                            DR("dou_disdol") = DisDol
                            DR("dou_afterdis") = AfterDis
                            DR("dou_taxdol1") = Taxdol1
                            DR("dou_taxdol") = TaxDol
                            DR("dou_svcdol") = SvcDol
                            DR("dou_net") = NetAmt

                            '===========UPDATE DATAGRIDVIEW QTY AND CHANGE QTY CELL COLOR===========
                            If SALE_STATUS = "Dine In" Then
                                ' Sets bol_set_edit on the row whose int_line equals this line's
                                ' int_line_main, in the selected bill.
                                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line")) = INT_LINEMAIN And FILTER_DINE_IN_ROW(a)).ToList.ForEach(Sub(b As DataRow) b("bol_set_edit") = True)
                            ElseIf SALE_STATUS = "Take Away" Then
                                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line")) = INT_LINEMAIN And FILTER_TAKE_AWAY_ROW(a)).ToList.ForEach(Sub(b As DataRow) b("bol_set_edit") = True)
                            End If

                            ' The grid receives the new quantity, discount and after-discount
                            ' amount. Net and taxes are kept only in the DataRow.
                            dgvr.Cells("dou_qty").Value = Qty
                            dgvr.Cells("dou_disdol").Value = DisDol
                            dgvr.Cells("dou_afterdis").Value = AfterDis
                            ' The ISSEND cell is coloured POS_COLOR1 while the quantity is above
                            ' the printed amount, so qty 5 with 3 printed is coloured. Otherwise
                            ' the cell goes back to white with the grid's default selection
                            ' colour.
                            If ToDouble(dgvr.Cells("dou_qty").Value, POS_DEC_QTY) > ToDouble(dgvr.Cells("dou_print").Value, POS_DEC_QTY) Then
                                dgvr.Cells("ISSEND").Style.BackColor = POS_COLOR1
                                dgvr.Cells("ISSEND").Style.SelectionBackColor = POS_COLOR1
                            Else
                                dgvr.Cells("ISSEND").Style.BackColor = Color.White
                                dgvr.Cells("ISSEND").Style.SelectionBackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
                            End If

                            '===========UPDATE DATABASE DETAIL==========
                            DS_BILL.Tables(1).Rows.Clear()
                            If SALE_STATUS = "Dine In" Then
                                ' All stored rows sharing this int_line_main, the main line and
                                ' its add-ons, are deleted. The matching local rows, which now
                                ' include the changed quantity and the bol_set_edit flag set
                                ' above, are imported for insertion again.
                                DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", INT_LINEMAIN})
                                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line_main")) = INT_LINEMAIN And FILTER_DINE_IN_ROW(a)).ToList.ForEach(Sub(b As DataRow) DS_BILL.Tables(1).ImportRow(b))
                            ElseIf SALE_STATUS = "Take Away" Then
                                DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", INT_LINEMAIN})
                                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line_main")) = INT_LINEMAIN And FILTER_TAKE_AWAY_ROW(a)).ToList.ForEach(Sub(b As DataRow) DS_BILL.Tables(1).ImportRow(b))
                            End If
                            ' The rows of the line just deleted are imported again, accepted and
                            ' then set to Added, so the adapter inserts each of them. SetAdded
                            ' throws on rows that are not Unchanged.
                            DS_BILL.Tables(1).AcceptChanges()
                            DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(a As DataRow) a.SetAdded())
                            ' Update then inserts every row of the group that was imported.
                            Dim DA As New MySqlCommandBuilder(DA_BILL(1))
                            DA_BILL(1).Update(DS_BILL.Tables(1))
                            ' Totals are recomputed after the stored rows are replaced.
                            CalculateTotal()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Finally
                        FRM_BLUR.Close()
                    End Try
                ' The price cell opens a free price entry. The price-code cell offers a choice of
                ' price codes for the line's item and unit.
                Case "dou_price", "var_pricecode"
                    Dim INT_LINE As Integer = dgvr.Cells("int_line").Value
                    Dim DR As DataRow = Nothing
                    If SALE_STATUS = "Dine In" Then
                        DR = (From a As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    ElseIf SALE_STATUS = "Take Away" Then
                        DR = (From a As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    End If
                    If IsNothing(DR) Then Exit Sub
                    Dim FRM_BLUR As New POS_BLUR
                    FRM_BLUR.Show()
                    Try
                        Dim IsChange As Boolean = False
                        Dim Price As Double = 0
                        ' When the price is typed directly, the line keeps its current price code,
                        ' and NullOK turns a database null into a usable value.
                        Dim PriceCode As String = NullOK(DR("var_pricecode"))
                        If ColumnName = "dou_price" Then
                            Dim FRM_CHANGE As New POS_CHANGE_PRICE
                            FRM_CHANGE.T_ID.Text = DR("var_itemid")
                            FRM_CHANGE.T_NAME.Text = DR("var_itemname")
                            FRM_CHANGE.T_PRICE.Text = ToDouble(DR("dou_price"), POS_DEC_PRICE)
                            If FRM_CHANGE.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                Price = ToDouble(FRM_CHANGE.T_PRICE.Text.Trim, POS_DEC_PRICE)
                                IsChange = True
                            End If
                        ElseIf ColumnName = "var_pricecode" Then
                            Dim FRM_CHANGE As New POS_CHANGE_UOM
                            ' Lists each price code that has a price for this item, the line's
                            ' unit and the default currency. The code is aliased as var_uomid so
                            ' that the unit dialog can be reused, and its UOM result is then the
                            ' chosen price code.
                            Dim DT As DataTable = GetTable("ame_mt_pri_cod T1 LEFT JOIN ame_mt_ite_pri T2 ON T1.var_id = T2.var_pricecode", "T2.var_id,T1.var_id AS var_uomid,COALESCE(T2.dou_price,0) AS dou_price", "T1.var_id", New Object() {"T2.var_cur", "=", POS_DEF_CUR, "AND", "T2.var_id", "=", dgvr.Cells("var_itemid").Value, "AND", "T2.var_uomid", "=", dgvr.Cells("var_uomid").Value})
                            FRM_CHANGE.ItemID = dgvr.Cells("var_itemid").Value
                            FRM_CHANGE.ItemName = dgvr.Cells("var_itemname").Value
                            FRM_CHANGE.DT_Price = DT.Copy
                            If FRM_CHANGE.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                Price = ToDouble(FRM_CHANGE.Price, POS_DEC_PRICE)
                                PriceCode = FRM_CHANGE.UOM
                                IsChange = True
                            End If
                        End If
                        ' IsChange stays False when either dialog is cancelled, and then nothing
                        ' is recomputed or stored.
                        If IsChange Then
                            Dim Qty As Double = ToDouble(DR("dou_qty"), POS_DEC_QTY)
                            Dim DisPer As Double = ToDouble(DR("dou_disper"), POS_DEC_PER)
                            ' The new price goes through the same amount chain, with quantity,
                            ' discount percent, tax and service percents taken from the row.
                            Dim Sub_Amt As Double = ToDouble(Price * Qty, POS_DEC_AMT)
                            Dim DisDol As Double = ToDouble(Sub_Amt * DisPer / 100, POS_DEC_AMT)
                            Dim AfterDis As Double = ToDouble(Sub_Amt - DisDol, POS_DEC_AMT)
                            Dim TaxPer1 As Double = ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                            Dim TaxPer As Double = ToDouble(DR("dou_taxper"), POS_DEC_PER)
                            Dim SvcPer As Double = ToDouble(DR("dou_svcper"), POS_DEC_PER)
                            Dim Taxdol1 As Double = ToDouble(AfterDis * TaxPer1 / 100, POS_DEC_AMT)
                            Dim TaxDol As Double = ToDouble((AfterDis + Taxdol1) * TaxPer / 100, POS_DEC_AMT)
                            Dim SvcDol As Double = ToDouble(AfterDis * SvcPer / 100, POS_DEC_AMT)
                            Dim NetAmt As Double = ToDouble(AfterDis + Taxdol1 + TaxDol + SvcDol, POS_DEC_AMT)
                            DR("dou_price") = Price
                            DR("dou_sub") = Sub_Amt
                            DR("dou_disdol") = DisDol
                            DR("dou_afterdis") = AfterDis
                            DR("dou_taxdol1") = Taxdol1
                            DR("dou_taxdol") = TaxDol
                            DR("dou_svcdol") = SvcDol
                            DR("dou_net") = NetAmt
                            ' The price code is written even after a direct price entry, where it
                            ' simply keeps its old value.
                            DR("var_pricecode") = PriceCode
                            '=============UPDATE PRICECODE - PRICE - DISC ON DATAGRIDVIEW==========
                            dgvr.Cells("var_pricecode").Value = PriceCode
                            ' The grid shows the same price value as the DataRow, its price code,
                            ' and the new discount and after-discount amounts.
                            dgvr.Cells("dou_price").Value = Price
                            dgvr.Cells("dou_disdol").Value = DisDol
                            dgvr.Cells("dou_afterdis").Value = AfterDis

                            '=========UPDATE DETAIL OF DATABASE===========
                            If SALE_STATUS = "Dine In" Then
                                '=========DELETE OLD DETAILS=========
                                DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE})
                            ElseIf SALE_STATUS = "Take Away" Then
                                '=========DELETE OLD DETAILS=========
                                DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE})
                            End If
                            '===========INSERT NEW DETAILS=========
                            DS_BILL.Tables(1).Rows.Clear() : DS_BILL.Tables(1).ImportRow(DR) : DS_BILL.Tables(1).AcceptChanges() : DS_BILL.Tables(1).Rows(0).SetAdded()
                            ' As in the other branches, the old stored line is deleted and the
                            ' updated DataRow is inserted again as a single Added row.
                            Dim DA As New MySqlCommandBuilder(DA_BILL(1))
                            DA_BILL(1).Update(DS_BILL.Tables(1))
                            CalculateTotal()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Finally
                        FRM_BLUR.Close()
                    End Try
                ' The discount cell edits the line's discount. Lines flagged tin_no_disc are
                ' refused before any dialog opens.
                Case "dou_disdol"
                    Dim INT_LINE As Integer = dgvr.Cells("int_line").Value
                    Dim DR As DataRow = Nothing
                    If SALE_STATUS = "Dine In" Then
                        DR = (From a As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    ElseIf SALE_STATUS = "Take Away" Then
                        DR = (From a As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    End If
                    If IsNothing(DR) Then Exit Sub
                    If ToBoolean(DR("tin_no_disc")) Then
                        MsgBox("This item is not allow for discount.", MsgBoxStyle.Exclamation, "WARNING")
                        Exit Sub
                    End If
                    Dim FRM_BLUR As New POS_BLUR
                    FRM_BLUR.Show()
                    Try
                        Dim FRM_CHANGE As New POS_CHANGE_DIS
                        FRM_CHANGE.T_ID.Text = DR("var_itemid")
                        FRM_CHANGE.T_NAME.Text = DR("var_itemname")
                        ' The dialog is seeded with the row's current qty, price, sub, discount
                        ' and after-discount amount, so it can work between percent and amount.
                        FRM_CHANGE.T_QTY.Text = ToDouble(DR("dou_qty"), POS_DEC_QTY)
                        FRM_CHANGE.T_PRICE.Text = ToDouble(DR("dou_price"), POS_DEC_PRICE)
                        FRM_CHANGE.T_SUB.Text = ToDouble(DR("dou_sub"), POS_DEC_AMT)
                        FRM_CHANGE.T_DISPER.Text = ToDouble(DR("dou_disper"), POS_DEC_PER)
                        FRM_CHANGE.T_DISDOL.Text = ToDouble(DR("dou_disdol"), POS_DEC_AMT)
                        FRM_CHANGE.T_NET.Text = ToDouble(DR("dou_afterdis"), POS_DEC_AMT)

                        If FRM_CHANGE.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            ' Both the percent and the amount are taken from the dialog. Afterdis
                            ' uses the dialog's amount directly, so sub 20 with a discount of 2
                            ' gives 18 whatever the percent says.
                            Dim Disper As Double = ToDouble(FRM_CHANGE.T_DISPER.Text.Trim, POS_DEC_PER)
                            Dim DisDol As Double = ToDouble(FRM_CHANGE.T_DISDOL.Text.Trim, POS_DEC_AMT)
                            ' Sub is not recomputed here: only the discount changes, so price ×
                            ' qty as stored stays valid.
                            Dim Sub_Amt As Double = ToDouble(DR("dou_sub"), POS_DEC_AMT)
                            Dim AfterDis As Double = ToDouble(Sub_Amt - DisDol, POS_DEC_AMT)
                            Dim TaxPer1 As Double = ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                            Dim TaxPer As Double = ToDouble(DR("dou_taxper"), POS_DEC_PER)
                            Dim SvcPer As Double = ToDouble(DR("dou_svcper"), POS_DEC_PER)
                            Dim Taxdol1 As Double = ToDouble(AfterDis * TaxPer1 / 100, POS_DEC_AMT)
                            Dim TaxDol As Double = ToDouble((AfterDis + Taxdol1) * TaxPer / 100, POS_DEC_AMT)
                            Dim SvcDol As Double = ToDouble(AfterDis * SvcPer / 100, POS_DEC_AMT)
                            Dim NetAmt As Double = ToDouble(AfterDis + Taxdol1 + TaxDol + SvcDol, POS_DEC_AMT)
                            '=========UPDATE DATAROW=========
                            DR("dou_disper") = Disper
                            DR("dou_disdol") = DisDol
                            DR("dou_afterdis") = AfterDis
                            DR("dou_taxdol1") = Taxdol1
                            DR("dou_taxdol") = TaxDol
                            DR("dou_svcdol") = SvcDol
                            DR("dou_net") = NetAmt
                            '=========UPDATE ON DATAGRIDVIEW==========
                            dgvr.Cells("dou_disdol").Value = DisDol
                            dgvr.Cells("dou_afterdis").Value = AfterDis
                            '=========UPDATE DETAIL ON DATABASE=========
                            If SALE_STATUS = "Dine In" Then
                                DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE})
                            ElseIf SALE_STATUS = "Take Away" Then
                                DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE})
                            End If
                            ' As in the other branches, the stored line is replaced by the updated
                            ' DataRow, inserted again as a single Added row.
                            DS_BILL.Tables(1).Rows.Clear() : DS_BILL.Tables(1).ImportRow(DR) : DS_BILL.Tables(1).AcceptChanges() : DS_BILL.Tables(1).Rows(0).SetAdded()
                            Dim DA As New MySqlCommandBuilder(DA_BILL(1))
                            DA_BILL(1).Update(DS_BILL.Tables(1))
                            CalculateTotal()

                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Finally
                        FRM_BLUR.Close()
                    End Try
                ' The IMG column removes the line. IS_ENTER, when set, swallows one click here
                ' before anything is looked up.
                Case "IMG"
                    If IS_ENTER Then
                        IS_ENTER = False
                        Exit Sub
                    End If
                    Dim INT_LINE As Integer = dgvr.Cells("int_line").Value
                    Dim INT_LINEMAIN As Integer = dgvr.Cells("int_line_main").Value
                    ' tin_addon decides below whether only this line is removed or its whole
                    ' main-line group.
                    Dim IsAddOn As Boolean = ToBoolean(dgvr.Cells("tin_addon").Value)
                    Dim QTY_PRINT As Double = ToDouble(dgvr.Cells("dou_print").Value, POS_DEC_QTY)
                    Dim DRA As DataRow = Nothing
                    Dim IS_BOM As Boolean = False
                    If SALE_STATUS = "Dine In" Then
                        ' IS_BOM comes from the bol_bom flag of the first non-deleted header row
                        ' of the bill, not from this line. With no header row, FirstOrDefault
                        ' gives False.
                        IS_BOM = OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(a As DataRow) a.RowState <> DataRowState.Deleted).Select(Function(a As DataRow) ToBoolean(a("bol_bom"))).FirstOrDefault
                        DRA = (From a As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    ElseIf SALE_STATUS = "Take Away" Then
                        IS_BOM = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(a As DataRow) a.RowState <> DataRowState.Deleted).Select(Function(a As DataRow) ToBoolean(a("bol_bom"))).FirstOrDefault
                        DRA = (From a As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    End If
                    ' REMOVE_TYPE is 30 when IS_BOM is set, otherwise 20 when any quantity has
                    ' been printed, and otherwise 10. It is both the int_id key into DT_AUTH and
                    ' the int_id written to the pos_sys_auth_det record.
                    Dim REMOVE_TYPE As Integer = 0

                    If IS_BOM Then
                        REMOVE_TYPE = 30
                    Else
                        If QTY_PRINT > 0 Then
                            REMOVE_TYPE = 20
                        Else
                            REMOVE_TYPE = 10
                        End If
                    End If

                    ' Every removal that goes ahead first writes one pos_sys_auth_det record of
                    ' the line's figures. Admins, and rules whose tin_req is off, record UID as
                    ' both users with an empty description.
                    If Not POS_ADMIN Then
                        Dim DR_AUTH As DataRow = (From a As DataRow In DT_AUTH.Rows Where CInt(a("int_id")) = REMOVE_TYPE).FirstOrDefault
                        ' When the rule needs approval, the POS_CHECK_ADMIN dialog must return OK.
                        ' The record then holds the approving user from T_USER and the reason from
                        ' T_REASON.
                        If ToBoolean(DR_AUTH("tin_req")) Then

                            Dim FRM_BLUR As New POS_BLUR
                            FRM_BLUR.Show()
                            Try
                                Dim FRM As New POS_CHECK_ADMIN
                                FRM.T_ACTION.Text = NullOK(DR_AUTH("var_name"))
                                If FRM.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                    InsertTable("pos_sys_auth_det", New Object() {"var_locid", POS_DEF_LOC, "int_id", REMOVE_TYPE, "dat_date", Now, "var_uid_auth", FRM.T_USER.Text.Trim, "var_uid", UID, "var_shiftid", POS_DEF_SHIFT,
                                                                                  "var_otlid", If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name), "var_itemid", DRA("var_itemid"),
                                                                                  "var_itemname", DRA("var_itemname"), "var_uomid", DRA("var_uomid"), "dou_price", DRA("dou_price"),
                                                                                  "dou_qty", DRA("dou_qty"), "dou_sub", DRA("dou_sub"), "dou_disper", DRA("dou_disper"),
                                                                                  "dou_disdol", DRA("dou_disdol"), "dou_afterdis", DRA("dou_afterdis"), "dou_taxper", DRA("dou_taxper"),
                                                                                  "dou_taxdol", DRA("dou_taxdol"), "dou_taxper1", DRA("dou_taxper1"), "dou_taxdol1", DRA("dou_taxdol1"),
                                                                                  "dou_svcper", DRA("dou_svcper"), "dou_svcdol", DRA("dou_svcdol"), "dou_net", DRA("dou_net"), "var_desc", FRM.T_REASON.Text.Trim})

                                Else
                                    ' A cancelled approval leaves the line untouched, both locally
                                    ' and in the database.
                                    Exit Sub
                                End If
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                                ' A failure while asking for approval or writing the record also
                                ' stops the removal.
                                Exit Sub
                            Finally
                                FRM_BLUR.Close()
                            End Try
                        Else
                            InsertTable("pos_sys_auth_det", New Object() {"var_locid", POS_DEF_LOC, "int_id", REMOVE_TYPE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID, "var_shiftid", POS_DEF_SHIFT,
                                                                          "var_otlid", If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name), "var_itemid", DRA("var_itemid"),
                                                                          "var_itemname", DRA("var_itemname"), "var_uomid", DRA("var_uomid"), "dou_price", DRA("dou_price"),
                                                                          "dou_qty", DRA("dou_qty"), "dou_sub", DRA("dou_sub"), "dou_disper", DRA("dou_disper"),
                                                                          "dou_disdol", DRA("dou_disdol"), "dou_afterdis", DRA("dou_afterdis"), "dou_taxper", DRA("dou_taxper"),
                                                                          "dou_taxdol", DRA("dou_taxdol"), "dou_taxper1", DRA("dou_taxper1"), "dou_taxdol1", DRA("dou_taxdol1"),
                                                                          "dou_svcper", DRA("dou_svcper"), "dou_svcdol", DRA("dou_svcdol"), "dou_net", DRA("dou_net"), "var_desc", ""})
                        End If
                    Else
                        InsertTable("pos_sys_auth_det", New Object() {"var_locid", POS_DEF_LOC, "int_id", REMOVE_TYPE, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID, "var_shiftid", POS_DEF_SHIFT,
                                                                      "var_otlid", If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name), "var_itemid", DRA("var_itemid"),
                                                                      "var_itemname", DRA("var_itemname"), "var_uomid", DRA("var_uomid"), "dou_price", DRA("dou_price"),
                                                                      "dou_qty", DRA("dou_qty"), "dou_sub", DRA("dou_sub"), "dou_disper", DRA("dou_disper"),
                                                                      "dou_disdol", DRA("dou_disdol"), "dou_afterdis", DRA("dou_afterdis"), "dou_taxper", DRA("dou_taxper"),
                                                                      "dou_taxdol", DRA("dou_taxdol"), "dou_taxper1", DRA("dou_taxper1"), "dou_taxdol1", DRA("dou_taxdol1"),
                                                                      "dou_svcper", DRA("dou_svcper"), "dou_svcdol", DRA("dou_svcdol"), "dou_net", DRA("dou_net"), "var_desc", ""})
                    End If


                    ' arrW is the where list for the database delete. It names only int_line for
                    ' an add-on line, and every row sharing int_line_main for a main line.
                    Dim arrW As String() = Nothing
                    If IsAddOn Then
                        If SALE_STATUS = "Dine In" Then
                            arrW = {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE}
                            '=========UPDATE LOCAL DATA SET=========
                            OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line")) = INT_LINE).ToList.ForEach(Sub(a As DataRow) a.Table.Rows.Remove(a))
                        ElseIf SALE_STATUS = "Take Away" Then
                            arrW = {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE}
                            '=========UPDATE LOCAL DATA SET
                            TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line")) = INT_LINE).ToList.ForEach(Sub(a As DataRow) a.Table.Rows.Remove(a))
                        End If
                    Else
                        If SALE_STATUS = "Dine In" Then
                            '=========UPDATE LOCAL DATA SET========
                            arrW = {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", INT_LINEMAIN}
                            ' Rows are taken out of the table, so no later lookup meets a deleted
                            ' row.
                            OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line_main")) = INT_LINEMAIN).ToList.ForEach(Sub(a As DataRow) a.Table.Rows.Remove(a))
                        ElseIf SALE_STATUS = "Take Away" Then
                            '=========UPDATE LOCAL DATA SET========
                            arrW = {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", INT_LINEMAIN}
                            TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) CInt(a("int_line_main")) = INT_LINEMAIN).ToList.ForEach(Sub(a As DataRow) a.Table.Rows.Remove(a))
                        End If
                    End If
                    ' The stored rows are deleted with the same condition that was used for the
                    ' local rows, so the two stay in step.
                    DeleteTable("pos_bill_det", arrW)
                    '========UPDATE TOTAL ON LABELX================
                    CalculateTotal()
                    '=======REMOVE ROW ON DATAGRIDVIEW============
                    DGV.Rows.Remove(dgvr)
                    If Not IsAddOn Then

                        '=======UPDATE INDEX ON DATAGRIDVIEW=========
                        ' Only the display numbers of the later main lines move up; int_line keeps
                        ' naming the stored line.
                        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(a As DataGridViewRow) CInt(a.Cells("int_line").Value) > INT_LINE And Not ToBoolean(a.Cells("tin_addon").Value)).ToList.ForEach(Sub(a As DataGridViewRow) a.Cells("int_line_dgv").Value = CInt(a.Cells("int_line_dgv").Value) - 1)
                    End If
                    '======CHECK ROW COUNT========
                    If SALE_STATUS = "Dine In" Then
                        ' Once a bill has no detail rows left, its header rows and stored pos_bill
                        ' are removed too.
                        If OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) a.RowState <> DataRowState.Deleted).Count <= 0 Then
                            '=========IF NO DETAIL UPDATE STATUS AND DATE ON TABLE========

                            OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(a As DataRow) a.RowState <> DataRowState.Deleted).ToList.ForEach(Sub(a As DataRow) a.Table.Rows.Remove(a))
                            DeleteTable("pos_bill", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED})
                            ' With its header rows taken out the table is free again, so DAT_START
                            ' is cleared.
                            If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then OTL.OTL_SELECTED.DAT_START = Nothing
                            UPDATE_OTL()
                            GenerateBill()
                        End If
                    ElseIf SALE_STATUS = "Take Away" Then
                        ' The take-away path mirrors dine-in but calls UPDATE_TAKE_AWAY and does
                        ' not call GenerateBill.
                        If TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(a As DataRow) a.RowState <> DataRowState.Deleted).Count <= 0 Then
                            '=========IF NO DETAIL UPDATE STATUS AND DATE ON TABLE==========

                            TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(a As DataRow) a.RowState <> DataRowState.Deleted).ToList.ForEach(Sub(a As DataRow) a.Table.Rows.Remove(a))
                            DeleteTable("pos_bill", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED})
                            If TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then TAKE_AWAY.OTL_SELECTED.DAT_START = Nothing
                            UPDATE_TAKE_AWAY()
                        End If
                    End If
                Case "var_type"
                    ' popup1 is placed just under the row at DGV.SelectedRows(0), not the clicked
                    ' row, 50 pixels from the grid's left edge.
                    Dim DGR As Rectangle = DGV.GetRowDisplayRectangle(DGV.SelectedRows(0).Index, False)
                    popup1.Show(DirectCast(sender, Control), 50, DGR.Y + DGV.RowTemplate.Height)
                Case "var_desc"
                    ' The note branch loads the line's current var_desc into T_DESC and opens
                    ' popup2 with a floating keyboard for editing it.
                    Dim INT_LINE As Integer = dgvr.Cells("int_line").Value
                    Dim INT_LINEMAIN As Integer = dgvr.Cells("int_line_main").Value
                    Dim DR As DataRow = Nothing
                    If SALE_STATUS = "Dine In" Then
                        DR = (From a As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    ElseIf SALE_STATUS = "Take Away" Then
                        DR = (From a As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where CInt(a("int_line")) = INT_LINE).FirstOrDefault
                    End If
                    If IsNothing(DR) Then Exit Sub
                    ' Here IS_ENTER is checked only after the row is found, so a missing row exits
                    ' while leaving the flag set.
                    If IS_ENTER Then
                        IS_ENTER = False
                        Exit Sub
                    End If
                    T_DESC.Text = NullOK(DR("var_desc"))
                    Dim DGR As Rectangle = DGV.GetRowDisplayRectangle(DGV.SelectedRows(0).Index, False)
                    ' popup2's left offset is the summed width of the visible leading columns, and
                    ' hidden ones add 0. Widths 30, 40 and 60 with var_otlname_from hidden give
                    ' 130.
                    Dim LW As Integer = If(DGV.Columns("ISSEND").Visible, DGV.Columns("ISSEND").Width, 0)
                    LW += If(DGV.Columns("int_line_dgv").Visible, DGV.Columns("int_line_dgv").Width, 0)
                    LW += If(DGV.Columns("var_type").Visible, DGV.Columns("var_type").Width, 0)
                    LW += If(DGV.Columns("var_otlname_from").Visible, DGV.Columns("var_otlname_from").Width, 0)

                    popup2.Show(DirectCast(sender, Control), LW, DGR.Y + DGV.RowTemplate.Height)

                    TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
                    TouchKeyboard1.FloatingSize = New Size(770, 310)
                    ' The floating keyboard sits near the bottom of the primary screen: on a
                    ' 1080-pixel-high screen its top is at 736 and its 310-pixel height ends at
                    ' 1046.
                    TouchKeyboard1.FloatingLocation = New Point(-6, Screen.PrimaryScreen.Bounds.Height - 344)
                    TouchKeyboard1.ShowKeyboard(DirectCast(sender, Control), TouchKeyboardStyle.Floating)
                    ' T_DESC gets focus so that the keyboard's keys type into the note box.
                    T_DESC.Focus()
            End Select
            ' Clearing IS_ENTER here means a set flag never outlives a click that reached the end
            ' of its branch.
            IS_ENTER = False
        End If
    End Sub

End Class
