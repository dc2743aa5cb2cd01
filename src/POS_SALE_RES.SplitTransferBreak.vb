' Three bill-editing actions of the sale screen live here: splitting a dine-in outlet's bills,
' transferring items between bills, and breaking a multi-quantity line into single-quantity lines.
' Each action first changes an in-memory DataSet, either one returned by a dialog or the selected
' outlet's own. It then deletes the matching pos_bill or pos_bill_det rows, copies the new rows
' into DS_BILL, marks every copied row Added and calls the data adapter's Update, so the stored
' bill is replaced by inserts. After writing, the outlet's DataSet is reloaded with
' POS_PRO_LOAD_MENU_OTL_DET_NEW and the bill or grid is rebuilt from it.
Imports CustomClass.CustomModule

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

#Region "Split Bill"
    ''' <summary>
    ''' Handles a split only in Dine In mode with an outlet selected. The POS_SPL_BILL dialog gets
    ''' the result of Clone on the selected outlet, and on OK every stored bill of that outlet is
    ''' replaced by the dialog's table 0 (pos_bill) and table 1 (pos_bill_det) rows.
    ''' </summary>
    Private Sub B_SPL_BILL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_SPL_BILL.Click
        If SALE_STATUS <> "Dine In" Then
            MsgBox("Split bill feature can be used only in Dine In Mode!", vbExclamation, "WARNING")
            Exit Sub
        End If

        If IsNothing(OTL.OTL_SELECTED) Then
            MsgBox("Invalid Outlet!", vbExclamation, "WARNING")
            Exit Sub
        End If

        ' Clicking B_CHA_ITE toggles change-item mode off before the dialog opens; that handler
        ' does nothing when no grid row is selected, so the mode can stay on.
        If IsChangeItem = True Then B_CHA_ITE.Performclick()

        ' The blur form stays open while the dialog runs, and the Finally block closes it whether
        ' the work succeeds or throws.
        Dim BLUR As New POS_BLUR
        BLUR.Show()

        Try
            Dim SPL_BILL As New POS_SPL_BILL
            SPL_BILL.OTL = OTL.OTL_SELECTED.Clone

            If SPL_BILL.ShowDialog = DialogResult.OK Then
                ' All header rows of the outlet are deleted first because the Update below only
                ' issues inserts for rows marked Added.
                DeleteTable("pos_bill", "var_otlid", "=", OTL.OTL_SELECTED.Name)

                ' DS_BILL table 0 is emptied so that only rows from the dialog are written.
                ' ImportRow keeps each row's state, AcceptChanges makes every row Unchanged, and
                ' SetAdded, which throws on rows that are not Unchanged, then marks them all for
                ' insertion.
                DS_BILL.Tables(0).Rows.Clear()
                SPL_BILL.OTL.DS.Tables(0).Rows.Cast(Of DataRow)().ToList.ForEach(Sub(n)
                                                                                      DS_BILL.Tables(0).ImportRow(n)
                                                                                  End Sub)
                DS_BILL.Tables(0).AcceptChanges()

                DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                            n.SetAdded()
                                                                        End Sub)
                ' The command builder attaches to DA_BILL(0) and generates its insert command from
                ' the adapter's select command, so the builder must exist before Update runs.
                Dim CB As New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(0))
                DA_BILL(0).Update(DS_BILL.Tables(0))

                ' Detail rows follow the same delete, import, mark-added and update sequence,
                ' after the headers are written.
                DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name)

                DS_BILL.Tables(1).Rows.Clear()
                SPL_BILL.OTL.DS.Tables(1).Rows.Cast(Of DataRow)().ToList.ForEach(Sub(n)
                                                                                      DS_BILL.Tables(1).ImportRow(n)
                                                                                  End Sub)
                DS_BILL.Tables(1).AcceptChanges()

                DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                           n.SetAdded()
                                                                       End Sub)
                CB = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
                DA_BILL(1).Update(DS_BILL.Tables(1))

                ' The outlet's DataSet is reloaded from the database after both writes, and
                ' GenerateBill then rebuilds the bill display from the reloaded data.
                OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.OTL_SELECTED.Name)

                GenerateBill()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "ERROR")
        Finally
            BLUR.Close()
        End Try
    End Sub
#End Region

#Region "Transfer Item"
    ''' <summary>
    ''' Handles a transfer only in Dine In mode with an outlet selected. On OK, two bills are
    ''' rewritten: the source bill (TRF_ITE.OTL.BILL_SELECTED of the dialog's outlet) and the target
    ''' bill (TRF_ITE.CTR_OTL1.OTL_SELECTED and its BILL_SELECTED). Each is deleted by outlet name
    ''' and bill id, then reinserted, so other bills of either outlet are left in place.
    ''' </summary>
    Private Sub B_TSF_ITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_TSF_ITE.Click
        If SALE_STATUS <> "Dine In" Then
            MsgBox("Transfer item feature can be used only in Dine In Mode!", vbExclamation, "WARNING")
            Exit Sub
        End If

        If IsNothing(OTL.OTL_SELECTED) Then
            MsgBox("Invalid Outlet!", vbExclamation, "WARNING")
            Exit Sub
        End If

        If IsChangeItem = True Then B_CHA_ITE.Performclick()

        Dim BLUR As New POS_BLUR
        BLUR.Show()

        Try
            Dim TRF_ITE As New POS_TRF_ITE
            TRF_ITE.OTL = OTL.OTL_SELECTED.Clone

            If TRF_ITE.ShowDialog = DialogResult.OK Then
                DeleteTable("pos_bill", "var_otlid", "=", TRF_ITE.OTL.Name, "AND", "int_billid", "=", TRF_ITE.OTL.BILL_SELECTED)
                DeleteTable("pos_bill_det", "var_otlid", "=", TRF_ITE.OTL.Name, "AND", "int_billid", "=", TRF_ITE.OTL.BILL_SELECTED)

                DS_BILL.Tables(0).Rows.Clear()
                ' Only the header and lines of the source bill, and then of the target bill, are
                ' written back.
                Dim TRF As New TransferScope With {.ann = TRF_ITE}
                ' TRF holds the dialog so that its row predicates can compare rows against the
                ' dialog's outlet and bill.
                TRF_ITE.OTL.DS.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf TRF.IsOtlBill).ToList.ForEach(Sub(n)
                                                                                                                             DS_BILL.Tables(0).ImportRow(n)
                                                                                                                         End Sub)

                ' As in the split, AcceptChanges followed by SetAdded turns every imported row
                ' into an insert for Update.
                DS_BILL.Tables(0).AcceptChanges()

                DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                           n.SetAdded()
                                                                       End Sub)
                Dim CB As New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(0))
                DA_BILL(0).Update(DS_BILL.Tables(0))

                ' Source detail rows are written through DA_BILL(1) with the same mark-added
                ' sequence.
                DS_BILL.Tables(1).Rows.Clear()
                TRF_ITE.OTL.DS.Tables(1).Rows.Cast(Of DataRow)().Where(AddressOf TRF.IsOtlBill2).ToList.ForEach(Sub(n)
                                                                                                                              DS_BILL.Tables(1).ImportRow(n)
                                                                                                                          End Sub)

                DS_BILL.Tables(1).AcceptChanges()

                DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                           n.SetAdded()
                                                                       End Sub)
                CB = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
                DA_BILL(1).Update(DS_BILL.Tables(1))

                ' The target side starts here: rows come from the outlet chosen in the dialog's
                ' CTR_OTL1 and are filtered by that outlet's selected bill.
                DeleteTable("pos_bill", "var_otlid", "=", TRF_ITE.CTR_OTL1.OTL_SELECTED.Name, "AND", "int_billid", "=", TRF_ITE.CTR_OTL1.OTL_SELECTED.BILL_SELECTED)
                DeleteTable("pos_bill_det", "var_otlid", "=", TRF_ITE.CTR_OTL1.OTL_SELECTED.Name, "AND", "int_billid", "=", TRF_ITE.CTR_OTL1.OTL_SELECTED.BILL_SELECTED)

                DS_BILL.Tables(0).Rows.Clear()
                TRF_ITE.CTR_OTL1.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf TRF.IsSelectedBill).ToList.ForEach(Sub(n)
                                                                                                                                             DS_BILL.Tables(0).ImportRow(n)
                                                                                                                                         End Sub)

                DS_BILL.Tables(0).AcceptChanges()

                DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                           n.SetAdded()
                                                                       End Sub)
                CB = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(0))
                DA_BILL(0).Update(DS_BILL.Tables(0))

                DS_BILL.Tables(1).Rows.Clear()
                ' Target detail rows use IsSelectedBill2 and are written last, after the target
                ' header rows.
                TRF_ITE.CTR_OTL1.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow)().Where(AddressOf TRF.IsSelectedBill2).ToList.ForEach(Sub(n)
                                                                                                                                              DS_BILL.Tables(1).ImportRow(n)
                                                                                                                                          End Sub)

                DS_BILL.Tables(1).AcceptChanges()

                DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                           n.SetAdded()
                                                                       End Sub)
                CB = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
                DA_BILL(1).Update(DS_BILL.Tables(1))

                ' The tile in OTL.TBL whose Name equals the dialog outlet's name gets its DataSet
                ' reloaded; if any header row remains, its DAT_START takes the first header row's
                ' dat_date.
                Dim MYOTL1 = OTL.TBL.Controls.Cast(Of MyOtl)().Where(Function(n) n.Name = TRF_ITE.OTL.Name).FirstOrDefault
                If Not IsNothing(MYOTL1) Then
                    MYOTL1.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", MYOTL1.Name)
                    If MYOTL1.DS.Tables(0).Rows.Count > 0 Then MYOTL1.DAT_START = MYOTL1.DS.Tables(0)(0)("dat_date")
                End If

                ' The current outlet is reloaded as well. With no header rows left, DAT_START is
                ' cleared so the outlet no longer shows a start time.
                OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.OTL_SELECTED.Name)
                If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then OTL.OTL_SELECTED.DAT_START = Nothing

                GenerateBill()

                ' This check runs after GenerateBill on the reloaded data. If the current outlet
                ' has no detail lines left, the tile matched by TRF.IsSelectedOtl also has
                ' DAT_START cleared.
                If OTL.OTL_SELECTED.DS.Tables(1).Rows.Count <= 0 Then
                    Dim MYOTL2 = OTL.TBL.Controls.Cast(Of MyOtl)().Where(AddressOf TRF.IsSelectedOtl).FirstOrDefault
                    If Not IsNothing(MYOTL2) Then MYOTL2.DAT_START = Nothing
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "ERROR")
        Finally
            BLUR.Close()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Toggles change-item mode, but only when a grid row is selected. While the mode is on, the
    ''' selection shows in POS_COLOR1 with white text; when it is off, it shows in POS_COLOR4 with
    ''' POS_COLOR2 text.
    ''' </summary>
    Private Sub B_CHA_ITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CHA_ITE.Click
        If DGV.SelectedRows.Count <= 0 Then Exit Sub
        IsChangeItem = Not IsChangeItem
        If IsChangeItem = True Then
            DGV.RowsDefaultCellStyle.SelectionBackColor = POS_COLOR1
            DGV.RowsDefaultCellStyle.SelectionForeColor = Color.White
        Else
            DGV.RowsDefaultCellStyle.SelectionBackColor = POS_COLOR4
            DGV.RowsDefaultCellStyle.SelectionForeColor = POS_COLOR2
        End If
        DGV.RowsDefaultCellStyle.SelectionBackColor = If(IsChangeItem = True, POS_COLOR1, POS_COLOR4)
        DGV.RowsDefaultCellStyle.SelectionForeColor = If(IsChangeItem = True, Color.White, POS_COLOR2)

        ' Calling DGV_RowEnter with the selected row index and the int_line_dgv column re-runs the
        ' row-enter handling for that row under the new mode.
        Dim ROW1 = DGV.SelectedRows(0)
        Dim IDX1 = New DataGridViewCellEventArgs(DGV.Columns("int_line_dgv").Index, ROW1.Index)
        DGV_RowEnter(DGV, IDX1)
    End Sub

#Region "Break Item"
    ''' <summary>
    ''' Splits the selected line of whole quantity N greater than 1 into N lines of quantity 1, in
    ''' Dine In or Take Away mode, and then rewrites that bill's detail rows in the database.
    ''' </summary>
    Private Sub B_BREAK_ITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_BREAK_ITE.Click
        If DGV.SelectedRows.Count > 0 Then
            If IsChangeItem = True Then B_CHA_ITE.Performclick()

            Dim ROW1 = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(n) n Is DGV.SelectedRows(0)).FirstOrDefault
            Dim DGVROWS = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(n) Not n.IsNewRow).ToList

            Dim DOU_QTY = ToDouble(ROW1.Cells("dou_qty").Value, POS_DEC_QTY)
            Dim DOU_PRINT = ToDouble(ROW1.Cells("dou_print").Value, POS_DEC_QTY)
            ' Quantity 1 or less returns with no message. A fractional quantity such as 2.5 gives
            ' 2.5 - 2 = 0.5 > 0, so a warning is shown.
            If DOU_QTY <= 1 Then Exit Sub
            If DOU_QTY - Math.Floor(DOU_QTY) > 0 Then
                MsgBox("Can't break item with decimal quantity.", vbExclamation, "WARNING")
                Exit Sub
            End If

            Dim NEW_ITEM As DataRow = Nothing
            If SALE_STATUS = "Dine In" Then
                ' The grid row is matched to its data row through int_line.
                NEW_ITEM = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).FirstOrDefault(Function(n) n("int_line") = ToInteger(ROW1.Cells("int_line").Value))
            ElseIf SALE_STATUS = "Take Away" Then
                NEW_ITEM = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).FirstOrDefault(Function(n) n("int_line") = ToInteger(ROW1.Cells("int_line").Value))
            End If

            ' The percentages are read before the row is overwritten because every amount below is
            ' recomputed from them.
            Dim DOU_PRICE = ToDouble(NEW_ITEM("dou_price"), POS_DEC_PRICE)
            Dim DOU_DISPER = ToDouble(NEW_ITEM("dou_disper"), POS_DEC_PER)
            Dim DOU_TAXPER1 = ToDouble(NEW_ITEM("dou_taxper1"), POS_DEC_PER)
            Dim DOU_TAXPER = ToDouble(NEW_ITEM("dou_taxper"), POS_DEC_PER)
            Dim DOU_SVCPER = ToDouble(NEW_ITEM("dou_svcper"), POS_DEC_PER)

            ' The matched row becomes a one-unit line. For example, price 10 with disper 10,
            ' taxper1 10, taxper 10 and svcper 5 gives disdol 1, afterdis 9, taxdol1 0.9, taxdol
            ' (9 + 0.9) * 10% = 0.99, svcdol 0.45 and net 11.34. Only taxdol is computed on
            ' afterdis plus taxdol1.
            NEW_ITEM("dou_qty") = 1
            NEW_ITEM("dou_price") = DOU_PRICE
            NEW_ITEM("dou_sub") = DOU_PRICE
            NEW_ITEM("dou_disper") = DOU_DISPER
            NEW_ITEM("dou_disdol") = ToDouble(DOU_PRICE * DOU_DISPER / 100, POS_DEC_AMT)
            NEW_ITEM("dou_afterdis") = ToDouble(DOU_PRICE - NEW_ITEM("dou_disdol"), POS_DEC_AMT)
            NEW_ITEM("dou_taxper1") = DOU_TAXPER1
            NEW_ITEM("dou_taxdol1") = ToDouble(NEW_ITEM("dou_afterdis") * DOU_TAXPER1 / 100, POS_DEC_AMT)
            NEW_ITEM("dou_taxper") = DOU_TAXPER
            NEW_ITEM("dou_taxdol") = ToDouble((NEW_ITEM("dou_afterdis") + NEW_ITEM("dou_taxdol1")) * DOU_TAXPER / 100, POS_DEC_AMT)
            NEW_ITEM("dou_svcper") = DOU_SVCPER
            NEW_ITEM("dou_svcdol") = ToDouble(NEW_ITEM("dou_afterdis") * DOU_SVCPER / 100, POS_DEC_AMT)
            NEW_ITEM("dou_net") = ToDouble(NEW_ITEM("dou_afterdis") + NEW_ITEM("dou_taxdol1") + NEW_ITEM("dou_taxdol") + NEW_ITEM("dou_svcdol"), POS_DEC_AMT)

            ' Each pass sets a line number from NEW_LINE, makes int_line_main equal to it, records
            ' it in LINE1 and imports a copy of the row. The first DOU_PRINT copies get dou_print
            ' 1 and the rest get 0, so quantity 3 with print 2 gives 1, 1, 0.
            Dim LINE1 As New List(Of Integer)
            For II = 1 To CInt(DOU_QTY)
                If SALE_STATUS = "Dine In" Then
                    NEW_ITEM("int_line") = OTL.OTL_SELECTED.NEW_LINE
                ElseIf SALE_STATUS = "Take Away" Then
                    NEW_ITEM("int_line") = TAKE_AWAY.OTL_SELECTED.NEW_LINE
                End If
                NEW_ITEM("int_line_main") = NEW_ITEM("int_line")
                LINE1.Add(NEW_ITEM("int_line"))

                If DOU_PRINT > 0 Then
                    NEW_ITEM("dou_print") = 1
                    DOU_PRINT -= 1
                Else
                    NEW_ITEM("dou_print") = 0
                End If

                If SALE_STATUS = "Dine In" Then
                    OTL.OTL_SELECTED.DS.Tables(1).ImportRow(NEW_ITEM)
                ElseIf SALE_STATUS = "Take Away" Then
                    TAKE_AWAY.OTL_SELECTED.DS.Tables(1).ImportRow(NEW_ITEM)
                End If
            Next
            ' The original row is removed after the loop, which leaves only the N imported copies.
            If SALE_STATUS = "Dine In" Then
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Remove(NEW_ITEM)
            ElseIf SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Remove(NEW_ITEM)
            End If

            Dim DOU_DISAMT = 0.0
            Dim DOU_TAXAMT = 0.0
            Dim DOU_SVCAMT = 0.0

            Dim ARR_CHILD As List(Of DataRow) = Nothing
            ' SPL carries the selected grid row so that IsAddonLine can pick the add-on rows that
            ' belong to it.
            Dim SPL As New SplitLineScope With {.dgvrow = ROW1}
            If SALE_STATUS = "Dine In" Then
                ARR_CHILD = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(n) FILTER_DINE_IN_ROW(n) AndAlso SPL.IsAddonLine(n)).ToList
            ElseIf SALE_STATUS = "Take Away" Then
                ARR_CHILD = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(n) FILTER_TAKE_AWAY_ROW(n) AndAlso SPL.IsAddonLine(n)).ToList
            End If
            ' The add-ons of the broken line in this bill are re-pointed to LINE1(0), the first
            ' line created in the loop.
            ARR_CHILD.ForEach(Sub(n)
                                  n("int_line_main") = LINE1(0)
                              End Sub)

            ' Only the detail table is rewritten, because header rows are not changed by a break.
            DS_BILL.Tables(1).Rows.Clear()
            If SALE_STATUS = "Dine In" Then
                ' The bill's detail rows are deleted in the database before all its rows are
                ' inserted again as Added rows.
                DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(AddressOf FILTER_DINE_IN_ROW).ToList.ForEach(Sub(n)
                                                                                                                                                                                                                                                           DS_BILL.Tables(1).ImportRow(n)
                                                                                                                                                                                                                                                       End Sub)
            ElseIf SALE_STATUS = "Take Away" Then
                DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(AddressOf FILTER_TAKE_AWAY_ROW).ToList.ForEach(Sub(n)
                                                                                                                                                                                                                                                                DS_BILL.Tables(1).ImportRow(n)
                                                                                                                                                                                                                                                            End Sub)
            End If
            ' The same AcceptChanges and SetAdded sequence turns every row of the bill into an
            ' insert.
            DS_BILL.Tables(1).AcceptChanges()

            DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(n)
                                                                       n.SetAdded()
                                                                   End Sub)
            Dim CB As New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))

            ' CalculateTotal runs on the in-memory rows. The DataSet is then reloaded from the
            ' database, and LOAD_DATA_TO_DGV refreshes the grid from it.
            CalculateTotal()

            If SALE_STATUS = "Dine In" Then
                OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.OTL_SELECTED.Name)
            ElseIf SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", TAKE_AWAY.OTL_SELECTED.Name)
            End If

            LOAD_DATA_TO_DGV()
        End If
    End Sub
#End Region
End Class
