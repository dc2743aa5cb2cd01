' When an add-on button is clicked, this attaches the add-on as a child line under the main item
' of the selected bill row, or passes it on as a quantity increase when a matching line already
' exists. Tax and service amounts come from the first pos_tax row. A new DataRow goes into the
' detail table of the current Dine In or take-away outlet, and a matching indented grid row is
' placed after the main line's existing add-ons. That single line is then written to pos_bill_det
' and the totals are recalculated. The sender must be a MyAddOn, since Is_SCT, Is_VAT, Is_SVC and
' No_Disc are read from it late-bound.
Imports MySql.Data.MySqlClient
Imports System.IO.Ports
Imports CustomClass
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

#Region "Add_ons"
    Private Sub CLICK_ADD_ON(sender As Object, e As EventArgs)
        If (DGV).SelectedRows.Count > 0 Then
            ' The main line is the row whose int_line is the selected row's int_line_main, which
            ' may differ from the grid's selected row.
            Dim SELECTED_GRD_LATEST = (From DGV_ROW1 As DataGridViewRow In (DGV).Rows
                                       Where DGV_ROW1.Cells("int_line").Value = DGV.SelectedRows(0).Cells("int_line_main").Value).FirstOrDefault
            ' The add-on's item id is carried in the button's Tag.
            Dim ADD_ON_ITEM_ID As String = CType(sender, MyAddOn).Tag
            Dim ADD_ON_ITEM_NAME As String = CType(sender, MyAddOn).ItemName
            Dim ADD_ON_ITEM_UOM_ID As String = CType(sender, MyAddOn).UOM
            Dim ADD_ON_ITEM_PRICE As Double = ToDouble(CType(sender, MyAddOn).Price, POS_DEC_AMT)
            ' Only the first row of pos_tax is read, so that table must hold at least one row.
            Dim TAX_TABLE As DataTable = GetTable("pos_tax T1", "T1.dou_vat,T1.dou_stax,T1.dou_svc")
            Dim ADD_ON_ITEM_TAXPER As Double = 0
            Dim ADD_ON_ITEM_TAXPER1 As Double = 0
            Dim ADD_ON_ITEM_TAXDOL As Double = 0
            Dim ADD_ON_ITEM_TAXDOL1 As Double = 0
            Dim ADD_ON_ITEM_SVCPER As Double = 0
            Dim ADD_ON_ITEM_SVCDOL As Double = 0
            Dim ADD_ON_ITEM_DISPER As Double = 0
            Dim ADD_ON_ITEM_DISDOL As Double = 0
            If sender.Is_SCT Then
                ADD_ON_ITEM_TAXPER1 = ToDouble(TAX_TABLE(0)("dou_stax"), POS_DEC_PER)
                ' Stax is charged on the price alone, so a price of 100 with a stax of 5 gives 5.
                ADD_ON_ITEM_TAXDOL1 = ToDouble(ADD_ON_ITEM_PRICE * ADD_ON_ITEM_TAXPER1 / 100, POS_DEC_AMT)
            End If
            If sender.Is_VAT Then
                ADD_ON_ITEM_TAXPER = ToDouble(TAX_TABLE(0)("dou_vat"), POS_DEC_PER)
                ' VAT is charged on the price plus stax, so (100 + 5) * 10 / 100 gives 10.5.
                ADD_ON_ITEM_TAXDOL = ToDouble((ADD_ON_ITEM_PRICE + ADD_ON_ITEM_TAXDOL1) * ADD_ON_ITEM_TAXPER / 100, POS_DEC_AMT)
            End If
            If sender.Is_SVC Then
                ADD_ON_ITEM_SVCPER = ToDouble(TAX_TABLE(0)("dou_svc"), POS_DEC_PER)
                ' Service is charged on the price only, so a rate of 10 on 100 gives 10.
                ADD_ON_ITEM_SVCDOL = ToDouble(ADD_ON_ITEM_PRICE * ADD_ON_ITEM_SVCPER / 100, POS_DEC_AMT)
            End If
            ' With BOOL_SPL_ITE set, a repeat of the same add-on under the same main line can go
            ' to the quantity handler instead of creating a new line. The lookup runs only for
            ' Dine In; for take-away ROW_MAIN stays Nothing, so a new line is always added.
            If BOOL_SPL_ITE = True Then
                Dim ROW_MAIN As DataRow = Nothing
                If SALE_STATUS = "Dine In" Then
                    ROW_MAIN = (From DR As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows
                                Where CInt(DR("int_line")) = CInt(SELECTED_GRD_LATEST.Cells("int_line_main").Value) AndAlso
                                        CStr(DR("var_itemid")) = ADD_ON_ITEM_ID).FirstOrDefault
                End If
                If Not IsNothing(ROW_MAIN) Then
                    Dim ROW_DGV = (From DR As DataGridViewRow In (DGV).Rows
                                   Where CInt(DR.Cells("int_line_main").Value) = CInt(SELECTED_GRD_LATEST.Cells("int_line_main").Value) AndAlso
                                       CStr(DR.Cells("var_itemid").Value) = ADD_ON_ITEM_ID).FirstOrDefault
                    If Not IsNothing(ROW_DGV) Then
                        ' The current cell is moved first so that the simulated QTY_PLUS click
                        ' acts on the matching row; Exit Sub then skips creating a new line.
                        DGV.CurrentCell = ROW_DGV.Cells("int_line_dgv")
                        IS_ENTER = False
                        Dim EXV As New DataGridViewCellEventArgs((DGV).Columns("QTY_PLUS").Index, (DGV).Rows.IndexOf(ROW_DGV))
                        DGV_CellClick((DGV), EXV)
                        Exit Sub
                    End If
                End If
            End If
            Dim NEW_ROW As DataRow = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.DS.Tables(1).NewRow, TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow)
            NEW_ROW("var_otlid") = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name)
            NEW_ROW("int_billid") = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.BILL_SELECTED, TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
            ' The outlet's NEW_LINE supplies the line number, which is also used as the database
            ' key below.
            NEW_ROW("int_line") = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.NEW_LINE, TAKE_AWAY.OTL_SELECTED.NEW_LINE)
            NEW_ROW("int_line_main") = SELECTED_GRD_LATEST.Cells("int_line_main").Value
            NEW_ROW("var_itemid") = ADD_ON_ITEM_ID
            NEW_ROW("var_itemname") = ADD_ON_ITEM_NAME
            NEW_ROW("var_uomid") = ADD_ON_ITEM_UOM_ID
            NEW_ROW("dou_price") = ADD_ON_ITEM_PRICE
            ' Add-ons start at quantity 1 with no discount, so dou_sub and dou_afterdis both equal
            ' the price.
            NEW_ROW("dou_qty") = 1
            NEW_ROW("dou_sub") = ADD_ON_ITEM_PRICE
            NEW_ROW("dou_disdol") = ADD_ON_ITEM_DISDOL
            NEW_ROW("dou_disper") = ADD_ON_ITEM_DISPER
            NEW_ROW("dou_afterdis") = ADD_ON_ITEM_PRICE
            NEW_ROW("dou_taxper") = ADD_ON_ITEM_TAXPER
            NEW_ROW("dou_taxper1") = ADD_ON_ITEM_TAXPER1
            NEW_ROW("dou_taxdol") = ADD_ON_ITEM_TAXDOL
            NEW_ROW("dou_taxdol1") = ADD_ON_ITEM_TAXDOL1
            NEW_ROW("dou_svcper") = ADD_ON_ITEM_SVCPER
            NEW_ROW("dou_svcdol") = ADD_ON_ITEM_SVCDOL
            ' Continuing the example, the net is 100 + 10.5 + 5 + 10 = 125.5.
            NEW_ROW("dou_net") = ToDouble(ADD_ON_ITEM_PRICE + ADD_ON_ITEM_TAXDOL + ADD_ON_ITEM_TAXDOL1 + ADD_ON_ITEM_SVCDOL, POS_DEC_AMT)
            NEW_ROW("dou_print") = 0
            NEW_ROW("tin_addon") = 1
            NEW_ROW("tin_no_disc") = sender.No_Disc
            NEW_ROW("tin_vat") = sender.Is_VAT
            NEW_ROW("tin_sct") = sender.Is_SCT
            NEW_ROW("tin_svc") = sender.Is_SVC
            If SALE_STATUS = "Dine In" Then
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(NEW_ROW)
            Else
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(NEW_ROW)
            End If
            ' This counts the add-on rows already under the same main line, so the new row lands
            ' after them. A main line at index 3 with 2 add-ons gives an insert index of 6. This
            ' relies on add-ons sitting directly after their main row.
            Dim NO_OF_ADD_ON As Integer = (From DGV_ROW As DataGridViewRow In (DGV).Rows
                                           Where CBool(DGV_ROW.Cells("tin_addon").Value) = 1 AndAlso
                                               CInt(DGV_ROW.Cells("int_line_main").Value) = CInt(SELECTED_GRD_LATEST.Cells("int_line_main").Value)).Count
            ' The values are positional and must follow the grid's column order; the five leading
            ' spaces indent the name under its main item.
            DGV.Rows.Insert(SELECTED_GRD_LATEST.Index + NO_OF_ADD_ON + 1, NEW_ROW("int_line"), NEW_ROW("int_line_main"),
                 "", ADD_ON_ITEM_ID, "     " + ADD_ON_ITEM_NAME, ADD_ON_ITEM_UOM_ID, 1, ADD_ON_ITEM_PRICE, 0, ADD_ON_ITEM_PRICE, 1, 0)
            DGV.Rows(SELECTED_GRD_LATEST.Index + NO_OF_ADD_ON + 1).DefaultCellStyle.BackColor = (DGV).RowsDefaultCellStyle.SelectionBackColor
            DGV.CurrentCell = (DGV).Rows(SELECTED_GRD_LATEST.Index + NO_OF_ADD_ON + 1).Cells("int_line_dgv")
            IS_ENTER = False
            ' Any stored row with the same outlet, bill and line is removed first, so the insert
            ' below cannot collide with it.
            DeleteTable("pos_bill_det", "var_otlid", "=",
                        If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name), "AND",
                        "int_billid", "=", If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.BILL_SELECTED, TAKE_AWAY.OTL_SELECTED.BILL_SELECTED), "AND",
                        "int_line", "=", NEW_ROW("int_line"))
            ' DS_BILL's detail table serves as a one-row staging table. AcceptChanges leaves the
            ' row Unchanged, and SetAdded makes Update send exactly one INSERT; without SetAdded
            ' the adapter would skip the row.
            DS_BILL.Tables(1).Rows.Clear()
            DS_BILL.Tables(1).ImportRow(NEW_ROW)
            DS_BILL.Tables(1).AcceptChanges()
            DS_BILL.Tables(1).Rows(0).SetAdded()
            ' The command builder derives the INSERT command for DA_BILL(1) from its select.
            Dim CMD_BUDRA_DET As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update((DS_BILL).Tables(1))
            CalculateTotal()
        End If
    End Sub
#End Region
End Class
