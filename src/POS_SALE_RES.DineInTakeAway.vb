' Handles the dine-in and take-away side of the sale form: switching between the two modes,
' opening a new or existing take-away order, adding or replacing an item line on the current bill,
' and editing the guest count. Each mode keeps its bill in the DataSet of its own selected object,
' OTL.OTL_SELECTED for dine-in and TAKE_AWAY.OTL_SELECTED for take-away, with Tables(0) holding
' bill header rows and Tables(1) holding line rows. SALE_STATUS decides which of the two every
' step reads and writes. An item chosen in POS_DIALOG becomes a line row in that DataSet, is
' inserted into pos_bill_det through DS_BILL and DA_BILL(1), and is then mirrored into the DGV
' grid. When IsChangeItem is True, the item step replaces the selected line instead of appending
' one, then clears the flag.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    Private Sub B_SEARCH_Click(sender As Object, e As EventArgs) Handles B_SEARCH.Click
        ' When the check returns True, nothing opens and the bill is left untouched.
        If IsValid_OTL_or_TAKE_AWAY() Then
            Exit Sub
        End If
        ' The blur form stays up while the item dialog is modal, and the Finally block closes it
        ' on OK, cancel or error alike.
        Dim F As New POS_BLUR
        F.Show()
        Try
            Dim F0 As New POS_DIALOG
            F0.ACTION = POS_DIALOG.MY_ACTION.ITEM
            F0.L_TITLE.Text = "Item"
            ' Late-bound access to sender.Name: when the caller passes a control named DT_RESULT,
            ' its Tag is handed to the dialog as TEMP_DT.
            If sender.Name = "DT_RESULT" Then
                F0.TEMP_DT = sender.Tag
            End If
            If F0.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim DR_NEW_DET As DataRow = Nothing

                Dim ITE_ID As String = ""
                Dim ITE_NAME As String = ""
                Dim ITE_UOM As String = ""
                Dim ITE_PRICE As Double = 0
                Dim TAX_PER As Double = 0
                Dim TAX_PER1 As Double = 0
                Dim TAX_DOL As Double = 0
                Dim TAX_DOL1 As Double = 0
                Dim SVC_PER As Double = 0
                Dim SVC_DOL As Double = 0

                Dim IS_NO_DISC As Boolean = False
                Dim IS_VAT As Boolean = False
                Dim IS_WHT As Boolean = False
                Dim IS_SVC As Boolean = False

                ' Reads the row picked in the dialog; if none is selected this throws, and the
                ' Catch shows the message.
                Dim dr As DataGridViewRow = F0.DGV.SelectedRows(0)
                ITE_ID = dr.Cells("var_id").Value
                ITE_NAME = dr.Cells("var_name").Value
                ITE_UOM = dr.Cells("var_uomid").Value
                ITE_PRICE = ToDouble(dr.Cells("dou_price").Value, POS_DEC_PRICE)
                TAX_PER1 = ToDouble(dr.Cells("dou_st").Value, POS_DEC_PER)
                TAX_PER = ToDouble(dr.Cells("dou_vat").Value, POS_DEC_PER)
                SVC_PER = ToDouble(dr.Cells("dou_svc").Value, POS_DEC_PER)
                ' Sales tax is on the price alone, VAT is on price plus sales tax, and service is
                ' on the price alone. With price 10, dou_st 10, dou_vat 10 and dou_svc 5, TAX_DOL1
                ' is 1, TAX_DOL is (10 + 1) * 10 / 100 = 1.1, SVC_DOL is 0.5, and dou_net below is
                ' 12.6.
                TAX_DOL1 = ToDouble(ITE_PRICE * TAX_PER1 / 100, POS_DEC_AMT)
                TAX_DOL = ToDouble((ITE_PRICE + TAX_DOL1) * TAX_PER / 100, POS_DEC_AMT)
                SVC_DOL = ToDouble(ITE_PRICE * SVC_PER / 100, POS_DEC_AMT)
                IS_NO_DISC = ToBoolean(dr.Cells("tin_no_disc").Value)
                IS_WHT = ToBoolean(dr.Cells("tin_wht").Value)
                IS_VAT = ToBoolean(dr.Cells("tin_vat").Value)
                IS_SVC = ToBoolean(dr.Cells("tin_svc").Value)

                ' Any other SALE_STATUS leaves DR_NEW_DET as Nothing, so the field writes below
                ' throw and the Catch reports it.
                If SALE_STATUS = "Dine In" Then
                    DR_NEW_DET = OTL.OTL_SELECTED.DS.Tables(1).NewRow

                    DR_NEW_DET("var_otlid") = OTL.OTL_SELECTED.Name
                    DR_NEW_DET("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED

                    ' A replacement takes over the selected line's int_line_main as both its
                    ' int_line and int_line_main, so it keeps the old line's position and key.
                    If IsChangeItem = True Then
                        DR_NEW_DET("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        DR_NEW_DET("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        ' Add-on rows (tin_addon = 1) belonging to the replaced line are removed
                        ' with it. Deleted rows are skipped because reading their fields throws.
                        ' ToList takes a snapshot first, since removing a row takes it out of
                        ' Rows while it is being walked.
                        OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x)
                                                                                      Return x.RowState <> DataRowState.Deleted AndAlso x.Item("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value And x.Item("tin_addon") = 1
                                                                                  End Function).ToList.ForEach(Sub(x)
                                                                                                                   x.Table.Rows.Remove(x)
                                                                                                               End Sub)
                    Else
                        ' A fresh line uses NEW_LINE as its number and is its own main line;
                        ' add-ons point back to it through int_line_main.
                        DR_NEW_DET("int_line") = OTL.OTL_SELECTED.NEW_LINE
                        DR_NEW_DET("int_line_main") = DR_NEW_DET("int_line")
                    End If

                ElseIf SALE_STATUS = "Take Away" Then
                    DR_NEW_DET = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow

                    DR_NEW_DET("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
                    DR_NEW_DET("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED

                    ' Same replacement steps as the dine-in branch, applied to the take-away
                    ' DataSet.
                    If IsChangeItem = True Then
                        DR_NEW_DET("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        DR_NEW_DET("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value

                        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x)
                                                                                            Return x.RowState <> DataRowState.Deleted AndAlso x.Item("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value And x.Item("tin_addon") = 1
                                                                                        End Function).ToList.ForEach(Sub(x)
                                                                                                                         x.Table.Rows.Remove(x)
                                                                                                                     End Sub)
                    Else
                        DR_NEW_DET("int_line") = TAKE_AWAY.OTL_SELECTED.NEW_LINE
                        DR_NEW_DET("int_line_main") = DR_NEW_DET("int_line")
                    End If
                End If

                DR_NEW_DET("var_itemid") = ITE_ID
                DR_NEW_DET("var_itemname") = ITE_NAME
                DR_NEW_DET("var_uomid") = ITE_UOM
                DR_NEW_DET("dou_price") = ITE_PRICE
                ' Every new line starts at quantity 1 with no discount, so the subtotal and
                ' after-discount amount both equal the unit price.
                DR_NEW_DET("dou_qty") = 1
                DR_NEW_DET("dou_sub") = ITE_PRICE
                DR_NEW_DET("dou_disdol") = 0
                DR_NEW_DET("dou_disper") = 0
                DR_NEW_DET("dou_afterdis") = ITE_PRICE
                DR_NEW_DET("dou_taxper") = TAX_PER
                DR_NEW_DET("dou_taxper1") = TAX_PER1
                DR_NEW_DET("dou_taxdol") = TAX_DOL
                DR_NEW_DET("dou_taxdol1") = TAX_DOL1
                DR_NEW_DET("dou_svcper") = SVC_PER
                DR_NEW_DET("dou_svcdol") = SVC_DOL
                DR_NEW_DET("dou_net") = ToDouble(ITE_PRICE + TAX_DOL + TAX_DOL1 + SVC_DOL, POS_DEC_AMT)
                DR_NEW_DET("dou_print") = 0
                DR_NEW_DET("tin_addon") = 0

                DR_NEW_DET("tin_no_disc") = IS_NO_DISC
                DR_NEW_DET("tin_vat") = IS_VAT
                ' The item's tin_wht flag is stored in the line's tin_sct column.
                DR_NEW_DET("tin_sct") = IS_WHT
                DR_NEW_DET("tin_svc") = IS_SVC

                If SALE_STATUS = "Dine In" Then
                    ' DeleteTable removes pos_bill_det rows with this outlet, bill and
                    ' int_line_main from the database. On a replacement, this takes out the old
                    ' item and its add-ons before the new line is inserted.
                    OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(DR_NEW_DET)
                    DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", DR_NEW_DET("int_line_main"))
                ElseIf SALE_STATUS = "Take Away" Then
                    TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(DR_NEW_DET)
                    DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", DR_NEW_DET("int_line_main"))
                End If

                ' DS_BILL.Tables(1) is a one-row staging table for the insert. ImportRow copies
                ' the row because a DataRow can belong to only one table. Rows.Clear drops earlier
                ' rows without marking them deleted, so Update sends no deletes.
                DS_BILL.Tables(1).Rows.Clear()
                DS_BILL.Tables(1).ImportRow(DR_NEW_DET)
                ' SetAdded only works on a row in the Unchanged state, so AcceptChanges must come
                ' first. SetAdded then makes Update issue an INSERT for this single row.
                DS_BILL.Tables(1).AcceptChanges()

                DS_BILL.Tables(1).Rows(0).SetAdded()
                ' Constructing the command builder attaches it to DA_BILL(1), which gives Update
                ' the INSERT command generated from the adapter's select.
                Dim CMB As New MySqlCommandBuilder(DA_BILL(1))
                DA_BILL(1).Update(DS_BILL.Tables(1))

                Call CalculateTotal()


                ' The grid row for the replaced line is found by int_line_main and rewritten in
                ' place, so its position in the list does not change.
                If IsChangeItem Then
                    Dim DR_DGV As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) x.Cells("int_line_main").Value = DR_NEW_DET("int_line_main"))

                    If IsNothing(DR_DGV) = False Then
                        DR_DGV.Cells("int_line").Value = DR_NEW_DET("int_line")
                        DR_DGV.Cells("int_line_main").Value = DR_NEW_DET("int_line_main")
                        DR_DGV.Cells("var_itemid").Value = DR_NEW_DET("var_itemid")
                        DR_DGV.Cells("var_itemname").Value = DR_NEW_DET("var_itemname")
                        DR_DGV.Cells("var_uomid").Value = DR_NEW_DET("var_uomid")
                        DR_DGV.Cells("dou_qty").Value = DR_NEW_DET("dou_qty")
                        DR_DGV.Cells("dou_price").Value = DR_NEW_DET("dou_price")
                        DR_DGV.Cells("dou_disdol").Value = DR_NEW_DET("dou_disdol")
                        DR_DGV.Cells("dou_afterdis").Value = DR_NEW_DET("dou_afterdis")

                        ' Grid rows for add-ons of this line receive the new int_line value too.
                        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x)
                                                                    Return x.Cells("int_line_main").Value = DR_NEW_DET("int_line_main") And x.Cells("tin_addon").Value = 1
                                                                End Function).ToList.ForEach(Sub(x)
                                                                                                 x.Cells("int_line").Value = DR_NEW_DET("int_line")
                                                                                             End Sub)

                        ' Moves focus to the edited row and resets its selection colours to the
                        ' grid defaults.
                        DGV.CurrentCell = DR_DGV.Cells("int_line_dgv")
                        DR_DGV.Cells("int_line_dgv").Style.SelectionBackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
                        DR_DGV.Cells("int_line_dgv").Style.SelectionForeColor = DGV.RowsDefaultCellStyle.SelectionForeColor
                    End If
                    ' Cleared so the next pick appends a line unless replace mode is set again.
                    IsChangeItem = False
                Else
                    ' Values are positional and must follow the grid's column order. The third is
                    ' the 1-based row number shown, followed by quantity 1, the price, a zero
                    ' discount, the after-discount price, and two zeros.
                    DGV.Rows.Add(DR_NEW_DET("int_line"),
                                 DR_NEW_DET("int_line"),
                                 DGV.Rows.Count + 1,
                                 ITE_ID,
                                 ITE_NAME,
                                 ITE_UOM,
                                 1,
                                 ITE_PRICE,
                                 0,
                                 ITE_PRICE, 0, 0)
                    ' Moves the current cell to the row just added, which scrolls it into view.
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells("int_line_dgv")
                End If

                IS_ENTER = False

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            F.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Handles both mode buttons. The clicked button gets the active colours, the other gets the
    ''' idle ones, and the matching panel is shown.
    ''' </summary>
    Private Sub B_DINE_IN_Click(sender As Object, e As EventArgs) Handles B_DINE_IN.Click, B_TAKE_AWAY.Click
        If sender Is B_DINE_IN Then
            SALE_STATUS = "Dine In"
            B_DINE_IN.BackColor = POS_COLOR1
            B_DINE_IN.ForeColor = Drawing.Color.White
            B_TAKE_AWAY.BackColor = POS_COLOR4
            B_TAKE_AWAY.ForeColor = POS_COLOR2

            TBL_OTL.Visible = True
            TBL_TAKE_AWAY.Visible = False
            TBL_BILL.Visible = True

            ' Clicks the first outlet group so the dine-in panel is populated, but only if that
            ' group is visible.
            If OTL_GRO.TBL.Controls.Count > 0 Then
                Dim GRO As MyOtlGroup = OTL_GRO.TBL.Controls(0)
                If GRO.Visible Then
                    GRO.Performclick()
                End If
            End If


            GenerateBill()
        ElseIf sender Is B_TAKE_AWAY Then
            TBL_BILL.Visible = False
            SALE_STATUS = "Take Away"
            B_TAKE_AWAY.BackColor = POS_COLOR1
            B_TAKE_AWAY.ForeColor = Drawing.Color.White
            B_DINE_IN.BackColor = POS_COLOR4
            B_DINE_IN.ForeColor = POS_COLOR2

            TBL_OTL.Visible = False
            TBL_TAKE_AWAY.Visible = True
            ' Reloads the take-away list only when it already has controls, then refreshes the
            ' grid and totals from the take-away selection.
            If TAKE_AWAY.TBL.Controls.Count > 0 Then
                TAKE_AWAY.LOAD_DATA()
            End If
            LOAD_DATA_TO_DGV()
            SetTotalToTextbox()
        End If
    End Sub
    ''' <summary>
    ''' Starts an unsaved take-away order. T_OTL's Tag "NEW" distinguishes it from an opened order,
    ''' which is tagged "EDIT". Customer, currency and price code are reset to the POS defaults.
    ''' </summary>
    Private Sub CLICK_NEW_TAKE_AWAY(sender As Object, e As EventArgs)
        L_OTL.Text = "Take Away No."
        T_OTL.Text = "NEW"
        T_OTL.Tag = "NEW"
        T_CUS.Text = POS_DEF_CUS_NAME
        T_CARD.Text = ""
        ITE.P_CUR = POS_DEF_CUR
        ITE.P_PRICE_CODE = POS_DEF_PRICECODE
        TBL_TAKE_AWAY.Visible = False
        TBL_ITE.Visible = True
        L_DONE.Visible = True
        TBL_CUS.Visible = True
        TBL_TYPE.Visible = False

        ' A fresh MyTakeAway replaces the selection before the grid and totals are loaded, so they
        ' show the empty order.
        TAKE_AWAY.OTL_SELECTED = New MyTakeAway
        TAKE_AWAY.OTL_SELECTED.NEW_TAKE_AWAY()
        LOAD_DATA_TO_DGV()
        SetTotalToTextbox()
        ' The lookup only checks that a group named 01 exists; the group clicked is whichever
        ' control is first in ITE_GRO.TBL. Cast throws if that panel holds any control that is not
        ' a MyGroup.
        Dim GRO As MyGroup = ITE_GRO.TBL.Controls.Cast(Of MyGroup).Where(Function(x) x.Name = "01").FirstOrDefault
        If IsNothing(GRO) = False Then
            GRO = ITE_GRO.TBL.Controls(0)
            GRO.Performclick()
        End If
    End Sub
    ''' <summary>
    ''' Opens an existing take-away order. Fields are read from TAKE_AWAY.OTL_SELECTED, not from
    ''' sender. The TEMP_ values are blanked first, then refilled from the order's first header row.
    ''' </summary>
    Private Sub CLICK_TAKE_AWAY(sender As MyTakeAway, e As EventArgs)
        TEMP_CUS_ID = ""
        TEMP_CUS_NAME = ""
        TEMP_PRICE_CODE = ""
        TEMP_CUR = ""
        TEMP_TEL1 = ""
        TEMP_ADDR = ""

        L_OTL.Text = "Take Away No."
        ' Needs at least one header row in Tables(0); an empty table throws here.
        T_OTL.Text = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0).Item("var_otlid")
        T_OTL.Tag = "EDIT"
        T_CUS.Text = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0).Item("var_cusname")
        T_CARD.Text = ""
        ITE.P_CUR = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0).Item("var_cur")
        ITE.P_PRICE_CODE = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0).Item("var_pricecode")
        ' The order keeps its customer, price code and currency: UpdateDT_BILL_TAKE_AWAY writes these over its header.
        TEMP_CUS_ID = NullOK(TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0).Item("var_cusid"))
        TEMP_CUS_NAME = T_CUS.Text : TEMP_PRICE_CODE = ITE.P_PRICE_CODE : TEMP_CUR = ITE.P_CUR
        TBL_TAKE_AWAY.Visible = False
        TBL_ITE.Visible = True
        L_DONE.Visible = True
        TBL_CUS.Visible = True
        TBL_TYPE.Visible = False
        LOAD_DATA_TO_DGV()
        SetTotalToTextbox()
        Dim GRO As MyGroup = ITE_GRO.TBL.Controls.Cast(Of MyGroup).Where(Function(x) x.Name = "01").FirstOrDefault
        If IsNothing(GRO) = False Then
            GRO = ITE_GRO.TBL.Controls(0)
            GRO.Performclick()
        End If
    End Sub
    ''' <summary>
    ''' Keystrokes are filtered by IntegerInput.
    ''' </summary>
    Private Sub T_COUNT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_COUNT.KeyPress
        IntegerInput(e, sender)
    End Sub
    ''' <summary>
    ''' Runs on every key release, so each keystroke writes the count to memory and to pos_bill. The
    ''' in-memory value goes on the first header row with this var_otlid, while the pos_bill row is
    ''' matched on both var_otlid and BILL_SELECTED.
    ''' </summary>
    Private Sub T_COUNT_KeyUp(sender As Object, e As KeyEventArgs) Handles T_COUNT.KeyUp
        Dim DR_OTL As DataRow = OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x.Item("var_otlid") = OTL.OTL_SELECTED.Name).FirstOrDefault
        If IsNothing(DR_OTL) = False Then
            DR_OTL("int_cus_count") = ToDouble(T_COUNT.Text.Trim, 0)
            UpdateTable("pos_bill", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED}, New Object() {"int_cus_count", ToDouble(T_COUNT.Text.Trim, 0)})
            ' Cast throws if OTL.TBL holds any control that is not a MyOtl.
            Dim OTL_UI As MyOtl = OTL.TBL.Controls.Cast(Of MyOtl).Where(Function(x) x.Name = OTL.OTL_SELECTED.Name).FirstOrDefault
            If IsNothing(OTL_UI) = False Then
                Dim COUNT As Integer = 0
                ' The outlet tile shows the total across all header rows in Tables(0). For
                ' example, bills with counts 2 and 3 display 5.
                OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(x) COUNT = COUNT + ToInteger(x.Item("int_cus_count")))
                OTL_UI.CUS_COUNT = COUNT
            End If
        End If
    End Sub
End Class
