' Handles item entry on the restaurant sale form. Tapping the search or count box opens a floating
' touch keyboard. Pressing Enter in the search box looks the text up through a stored procedure. A
' single match becomes a bill line priced with two stacked taxes and a service charge; it is added
' to the selected dine-in outlet's or take-away order's detail table, inserted into pos_bill_det
' through DA_BILL(1), and shown in DGV. Several matches go to B_SEARCH_Click instead. SALE_STATUS
' decides whether OTL or TAKE_AWAY supplies the order, and IsChangeItem makes the new line replace
' the selected grid line.
Imports SYSMAIN.SYSMAIN
Imports CustomClass.CustomModule
Imports System.Drawing.Drawing2D
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.Keyboard
Imports System.IO.Ports
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    Private Sub T_SEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_SEARCH.Click, T_COUNT.Click
        ' Text boxes get the full keyboard in a 770x310 panel and the count box gets a 310x310
        ' number pad. Both panels sit 344 pixels above the bottom of the primary screen, slightly
        ' past its left edge.
        If sender Is T_SEARCH Or sender Is T_DESC Then
            TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
            TouchKeyboard1.FloatingSize = New System.Drawing.Size(770, 310)
            TouchKeyboard1.FloatingLocation = New Point(-6, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 344)
            TouchKeyboard1.ShowKeyboard(sender, TouchKeyboardStyle.Floating)
        ElseIf sender Is T_COUNT Then
            TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
            TouchKeyboard1.FloatingSize = New System.Drawing.Size(310, 310)
            TouchKeyboard1.FloatingLocation = New Point(-6, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 344)
            TouchKeyboard1.ShowKeyboard(sender, TouchKeyboardStyle.Floating)
        End If
        ' Focus is called late-bound on the sender so the tapped box receives the keyboard's
        ' keystrokes.
        sender.Focus()
    End Sub
    ''' <summary>
    ''' Returns True when the sale cannot go on, after warning the user. That is a dine-in sale with
    ''' no outlet selected, or a take-away sale with no order selected. Any other SALE_STATUS
    ''' returns False.
    ''' </summary>
    Function IsValid_OTL_or_TAKE_AWAY() As Boolean
        If SALE_STATUS = "Dine In" Then
            If IsNothing(OTL.OTL_SELECTED) Then
                MsgBox("Invalid Outlet!", MsgBoxStyle.Exclamation, "WARNING")
                Return True
            End If
        ElseIf SALE_STATUS = "Take Away" Then
            If IsNothing(TAKE_AWAY.OTL_SELECTED) Then
                MsgBox("Invalid Take Away No!", MsgBoxStyle.Exclamation, "WARNING")
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub T_SEARCH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_SEARCH.KeyPress
        ' Only Enter (character 13) triggers the lookup; other keys type into the box as usual.
        If e.KeyChar = Chr(13) Then
            If IsValid_OTL_or_TAKE_AWAY Then Exit Sub
            ' P2 selects the scan mode of the procedure, and both date parameters receive the
            ' current time.
            Dim DS As DataSet = GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_SEARCH.Text.Trim, "P2", "ITEM_SCAN", "P3", Now, "P4", Now)
            Dim ITMID As String = ""
            Dim ITMNM As String = ""
            Dim UOMID As String = ""
            Dim PRICE As Double = 0
            Dim TAXPER As Double = 0
            Dim TAXPER1 As Double = 0
            Dim TAXDOL As Double = 0
            Dim TAXDOL1 As Double = 0
            Dim SVCPER As Double = 0
            Dim SVCDOL As Double = 0
            Dim BL_tin_no_disc As Boolean = False
            Dim BL_tin_vat As Boolean = False
            Dim BL_tin_wht As Boolean = False
            Dim BL_tin_svc As Boolean = False
            ' Exactly one row means an unambiguous match, so its values are read and priced here.
            If DS.Tables(0).Rows.Count = 1 Then
                With DS.Tables(0).Rows(0)
                    ITMID = .Item("var_id")
                    ITMNM = .Item("var_name")
                    UOMID = .Item("var_uomid")
                    PRICE = ToDouble(.Item("dou_price"), POS_DEC_PRICE)
                    TAXPER1 = ToDouble(.Item("dou_st"), POS_DEC_PER)
                    TAXPER = ToDouble(.Item("dou_vat"), POS_DEC_PER)
                    SVCPER = ToDouble(.Item("dou_svc"), POS_DEC_PER)
                    ' The first tax applies to the price and the second applies to price plus the
                    ' first tax. For example, price 100, dou_st 10 and dou_vat 12 give TAXDOL1 10
                    ' and TAXDOL (100+10)*12/100 = 13.2. A dou_svc of 5 adds SVCDOL 5, for a net
                    ' of 128.2.
                    TAXDOL1 = ToDouble(PRICE * TAXPER1 / 100, POS_DEC_PRICE)
                    TAXDOL = ToDouble((PRICE + TAXDOL1) * TAXPER / 100, POS_DEC_PRICE)
                    SVCDOL = ToDouble((PRICE * SVCPER) / 100, POS_DEC_PRICE)
                    BL_tin_no_disc = ToBoolean(.Item("tin_no_disc"))
                    BL_tin_wht = ToBoolean(.Item("tin_wht"))
                    BL_tin_vat = ToBoolean(.Item("tin_vat"))
                    BL_tin_svc = ToBoolean(.Item("tin_svc"))
                End With
            ElseIf DS.Tables(0).Rows.Count > 1 Then
                ' With several matches, a copy of the result table travels in the Tag of a
                ' throwaway label named DT_RESULT. ITMID stays empty, so no line is added in this
                ' handler.
                Dim LBL As New Label
                LBL.Name = "DT_RESULT"
                LBL.Tag = DS.Tables(0).Copy
                B_SEARCH_Click(LBL, Nothing)
            Else
                MsgBox("No Item Found.", MsgBoxStyle.Exclamation, "WARNING")
                Exit Sub
            End If
            ' ITMID is empty only after the multiple-match branch.
            If ITMID <> "" Then
                Dim IVNLST As DataRow = Nothing
                If SALE_STATUS = "Dine In" Then
                    IVNLST = OTL.OTL_SELECTED.DS.Tables(1).NewRow
                    IVNLST!var_otlid = OTL.OTL_SELECTED.Name
                    IVNLST!int_billid = OTL.OTL_SELECTED.BILL_SELECTED
                    ' In change mode the new row takes the selected grid line's int_line_main for
                    ' both line fields. Every in-memory row sharing that main line is removed
                    ' before the new row is added.
                    If IsChangeItem Then
                        IVNLST!int_line = DGV.SelectedRows(0).Cells("int_line_main").Value
                        IVNLST!int_line_main = DGV.SelectedRows(0).Cells("int_line_main").Value
                        OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x!int_line_main = DGV.SelectedRows(0).Cells("int_line_main").Value).ToList.ForEach(Sub(x) x.Table.Rows.Remove(x))
                    Else
                        ' A new standalone item gets the next line number from NEW_LINE, and its
                        ' main line equals its own line.
                        IVNLST!int_line = OTL.OTL_SELECTED.NEW_LINE
                        IVNLST!int_line_main = IVNLST!int_line
                    End If
                ElseIf SALE_STATUS = "Take Away" Then
                    IVNLST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow
                    IVNLST!var_otlid = TAKE_AWAY.OTL_SELECTED.Name
                    IVNLST!int_billid = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
                    If IsChangeItem Then
                        IVNLST!int_line = DGV.SelectedRows(0).Cells("int_line_main").Value
                        IVNLST!int_line_main = DGV.SelectedRows(0).Cells("int_line_main").Value
                        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x!int_line_main = DGV.SelectedRows(0).Cells("int_line_main").Value).ToList.ForEach(Sub(x) x.Table.Rows.Remove(x))
                    Else
                        IVNLST!int_line = TAKE_AWAY.OTL_SELECTED.NEW_LINE
                        IVNLST!int_line_main = IVNLST!int_line
                    End If
                End If
                IVNLST!var_itemid = ITMID
                IVNLST!var_itemname = ITMNM
                IVNLST!var_uomid = UOMID
                IVNLST!dou_price = PRICE
                ' The quantity is 1 with no discount, so the subtotal and after-discount amounts
                ' both equal the price.
                IVNLST!dou_qty = 1
                IVNLST!dou_sub = PRICE
                IVNLST!dou_disdol = 0
                IVNLST!dou_disper = 0
                IVNLST!dou_afterdis = PRICE
                IVNLST!dou_taxper = TAXPER
                IVNLST!dou_taxper1 = TAXPER1
                IVNLST!dou_taxdol = TAXDOL
                IVNLST!dou_taxdol1 = TAXDOL1
                IVNLST!dou_svcper = SVCPER
                IVNLST!dou_svcdol = SVCDOL
                ' The net is rounded to the amount precision, while each tax and service amount
                ' was rounded to the price precision.
                IVNLST!dou_net = ToDouble((PRICE + TAXDOL + TAXDOL1 + SVCDOL), POS_DEC_AMT)
                IVNLST!dou_print = 0
                IVNLST!tin_addon = 0
                IVNLST!tin_no_disc = BL_tin_no_disc
                IVNLST!tin_vat = BL_tin_vat
                ' The withholding flag read from tin_wht is stored in the tin_sct column.
                IVNLST!tin_sct = BL_tin_wht
                IVNLST!tin_svc = BL_tin_svc
                If SALE_STATUS = "Dine In" Then
                    OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(IVNLST)
                    ' Stored detail rows for this outlet, bill and main line are deleted before
                    ' the insert below. In change mode this clears the replaced item's saved rows.
                    DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", IVNLST!int_line_main)
                ElseIf SALE_STATUS = "Take Away" Then
                    TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(IVNLST)
                    DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", IVNLST!int_line_main)
                End If
                ' DS_BILL.Tables(1) works as a one-row staging table. Clearing it, importing the
                ' row, then AcceptChanges followed by SetAdded leaves exactly one Added row. The
                ' adapter therefore issues a single INSERT.
                DS_BILL.Tables(1).Rows.Clear()
                DS_BILL.Tables(1).ImportRow(IVNLST)
                DS_BILL.Tables(1).AcceptChanges()
                DS_BILL.Tables(1).Rows(0).SetAdded()
                ' The command builder generates the insert command for DA_BILL(1) from its select
                ' command.
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
                DA_BILL(1).Update(DS_BILL.Tables(1))
                ' The totals are recalculated after the in-memory table already holds the new row.
                CalculateTotal()
                If IsChangeItem Then
                    ' The grid row with the same main line is found and its visible cells are
                    ' overwritten in place. AR_PAID_Amount then runs for each grid row sharing
                    ' that main line.
                    Dim RESULT As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("int_line_main").Value = IVNLST!int_line_main).FirstOrDefault
                    If Not IsNothing(RESULT) Then
                        RESULT.Cells("int_line").Value = IVNLST!int_line
                        RESULT.Cells("int_line_main").Value = IVNLST!int_line_main
                        RESULT.Cells("var_itemid").Value = IVNLST!var_itemid
                        RESULT.Cells("var_itemname").Value = IVNLST!var_itemname
                        RESULT.Cells("var_uomid").Value = IVNLST!var_uomid
                        RESULT.Cells("dou_qty").Value = IVNLST!dou_qty
                        RESULT.Cells("dou_price").Value = IVNLST!dou_price
                        RESULT.Cells("dou_disdol").Value = IVNLST!dou_disdol
                        RESULT.Cells("dou_afterdis").Value = IVNLST!dou_afterdis
                        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("int_line_main").Value = RESULT.Cells("int_line_main").Value).ToList.ForEach(Sub(x) AR_PAID_Amount(x, RESULT))
                        DGV.CurrentCell = RESULT.Cells("int_line_dgv")
                        RESULT.Cells("int_line_dgv").Style.SelectionBackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
                        RESULT.Cells("int_line_dgv").Style.SelectionForeColor = DGV.RowsDefaultCellStyle.SelectionForeColor
                    End If
                    ' Change mode lasts for one replacement only.
                    IsChangeItem = False
                Else
                    ' The values are int_line twice (line and main line), the display number
                    ' count+1, item, name, unit, quantity 1, price, zero discount, after-discount
                    ' price and two trailing zeros.
                    DGV.Rows.Add(IVNLST!int_line, IVNLST!int_line, DGV.Rows.Count + 1, ITMID, ITMNM, UOMID, 1, PRICE, 0, PRICE, 0, 0)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells("int_line_dgv")
                End If
                IS_ENTER = False
            End If
            ' The box is cleared and refocused after a match or a multiple-match dialog. An
            ' invalid order or no match exits earlier and keeps the typed text.
            T_SEARCH.Text = ""
            T_SEARCH.Focus()
        End If
    End Sub
    Private Sub POS_SALE_RES_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The touch keyboard is disposed when the form closes, and the shared TH_STOP flag is set.
        TouchKeyboard1.Dispose()
        TH_STOP = True
    End Sub
End Class
