Imports CustomClass.CustomModule
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    Dim COL_ITE_ID, COL_ITE, COL_NAME, COL_UOM, COL_QTY, COL_PRICE, COL_AMOUNT, COL_EXCHANGE_RATE, COL_SO_ID, COL_SO, COL_SOD_ID,
        COL_QUO_ID, COL_QUO, COL_QUOD_ID, COL_STA, COL_UOM_STA, COL_SQTY As DataGridViewColumn
    Dim Col_Sub, Col_Dis_Per, Col_Dis_Dol, Col_Net, Col_IS, Col_Svc_Per As Integer
    Public P_DEC_RATE_FUN As Object = 8

    ''' <summary>
    ''' Names the columns GridProperty("AR-IN-POS") gave the grid.
    ''' </summary>
    Sub SetGridColumns()
        With DGV.Columns
            COL_ITE_ID = .Item("Item Id") : COL_ITE = COL_ITE_ID : COL_NAME = .Item("Item Name") : COL_UOM = .Item("Uom Id")
            COL_QTY = .Item("Qty") : COL_PRICE = .Item("Price") : COL_AMOUNT = .Item("Amount") : COL_EXCHANGE_RATE = .Item("Exchange Rate")
            COL_SO_ID = .Item("Order Id") : COL_SOD_ID = .Item("Order Line Id") : COL_SO = .Item("Sales Order")
            COL_QUO_ID = .Item("Quotation Id") : COL_QUO = .Item("Quotation") : COL_QUOD_ID = .Item("Quotation Line Id")
            COL_STA = .Item("Item Status") : COL_UOM_STA = .Item("Uom Status") : COL_SQTY = .Item("Stock Qty")
            Col_Sub = COL_AMOUNT.Index : Col_Dis_Per = .Item("Disc %").Index : Col_Dis_Dol = .Item("Disc").Index
            Col_Net = .Item("Net").Index : Col_IS = .Item("No Disc").Index : Col_Svc_Per = .Item("SVC %").Index
        End With
        DGV.IsNumberDoubleIndex = {COL_QTY.Index, COL_PRICE.Index, Col_Sub, Col_Dis_Per, Col_Dis_Dol, Col_Net}
        DGV.IsNumberDoubleFormatIndex = {"N2", "N2", "N2", "N2", "N2", "N2"}
    End Sub

    ''' <summary>
    ''' One saved line back into the grid: the cells Insert_Detail wrote it from. The discount is
    ''' what lies between the amount and the net.
    ''' </summary>
    Sub Bind_Detail(ByVal dr As DataRow)
        With DGV.Rows(DGV.Rows.Add())
            .Cells("Line").Value = dr!int_row
            .Cells(COL_ITE_ID.Index).Value = NullOK(dr!var_item)
            .Cells(COL_NAME.Index).Value = dr!var_itemname
            .Cells(COL_UOM.Index).Value = NullOK(dr!var_uomid)
            .Cells(COL_QTY.Index).Value = ToDouble(dr!num_qty, P_DEC_QTY)
            .Cells(COL_PRICE.Index).Value = ToDouble(dr!dou_cosfor, P_DEC_COST_FOR)
            .Cells(Col_Sub).Value = ToDouble(dr!dou_funsub, P_DEC_AMT_FOR)
            .Cells(Col_Dis_Per).Value = ToDouble(dr!dou_dispercen, P_DEC_PER_SYS)
            .Cells(Col_Dis_Dol).Value = ToDouble(ToDouble(dr!dou_funsub) - ToDouble(dr!dou_net), P_DEC_AMT_FOR)
            .Cells(Col_Net).Value = ToDouble(dr!dou_net, P_DEC_AMT_FOR)
            .Cells("VAT").Value = ToBoolean(dr!dou_tax)
            .Cells("WHT").Value = ToBoolean(dr!dou_tax1)
            .Cells(COL_SO_ID.Index).Value = ToInt(dr!num_doc)
            .Cells(COL_SOD_ID.Index).Value = ToInt(dr!num_docdtl)
        End With
    End Sub

    ''' <summary>
    ''' One saved payment back into the tender rows (same columns, same order).
    ''' </summary>
    Sub Bind_Row_Pay_Met(ByVal dr As DataRow)
        Ds.Tables(2).Rows.Add(dr.ItemArray)
    End Sub

    ''' <summary>
    ''' Item and unit status of a line (1 when it exists, 0 when not), which the save checks; a line
    ''' on an account needs no item. A new line starts with no discount, service, taxes or order
    ''' (Insert_Detail saves these cells into number columns, which take no empty value).
    ''' Calculate_Tax copies cells 7-9 (here Disc %, Disc and SVC %) into the VAT, SCT and SVC Base
    ''' cells 13-15, and Insert_Detail puts each total on the last line whose base is above 0: a base
    ''' becomes what the line adds to that total in Calculate_Tax (SCT from lines with SCT ticked,
    ''' VAT and service charge from the others).
    ''' </summary>
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex < 0 OrElse COL_STA Is Nothing Then Exit Sub
        Dim Name As String = DGV.Columns(e.ColumnIndex).Name
        If Name.EndsWith(" Base") Then
            With DGV.Rows(e.RowIndex)
                Dim Sct As Boolean = ToBoolean(.Cells("WHT").Value)
                .Cells(e.ColumnIndex).Value = If(Sct = (Name = "SCT Base"), ToDouble(.Cells(If(Sct = Tax_Bf_Disc, Col_Net, Col_Sub)).Value, P_DEC_AMT_FOR), 0.0)
            End With
        End If
        If Name <> "Item Id" AndAlso Name <> "Uom Id" AndAlso Name <> "Account Id" Then Exit Sub
        With DGV.Rows(e.RowIndex)
            Dim Ite As String = NullOK(.Cells(COL_ITE_ID.Index).Value).Trim
            Dim Acc As Boolean = Ite = "" AndAlso Exist("ame_mt_acc", "var_id", {"var_id", "=", NullOK(.Cells("Account Id").Value).Trim})
            .Cells(COL_STA.Index).Value = If(Acc OrElse Exist("ame_mt_ite", "var_id", {"var_id", "=", Ite, "AND", "tin_inactive", "=", 0}), 1, 0)
            .Cells(COL_UOM_STA.Index).Value = If(Acc OrElse Exist("ame_mt_ite_uom", "var_id", {"var_id", "=", Ite, "AND", "var_uomid", "=", NullOK(.Cells(COL_UOM.Index).Value).Trim}), 1, 0)
            For Each C In {Col_Dis_Per, Col_Svc_Per, COL_SO_ID.Index, COL_SQTY.Index, .Cells("VAT").ColumnIndex, .Cells("WHT").ColumnIndex}
                If .Cells(C).Value Is Nothing Then .Cells(C).Value = If(TypeOf DGV.Columns(C) Is DataGridViewCheckBoxColumn, CObj(False), 0)
            Next
        End With
    End Sub
End Class
