Imports System.Windows.Forms

' The POS sales invoice (AR_IN_POS): lines and totals, discount, payment, posting.
<Collection("db")>
Public Class InvoiceTests
    ''' <summary>
    ''' Shared across instances, so every row seeded below goes in once per run, even though xUnit
    ''' builds a new instance of the class for each test and this constructor runs each time.
    ''' </summary>
    Private Shared Seeded As Boolean

    Public Sub New()
        ' Set on every construction, before the Seeded check, so each test runs as ADMIN whatever
        ' an earlier test left in UID.
        UID = "ADMIN"
        If Seeded Then Exit Sub
        Seeded = True
        ' The Riel rows are added only when no KHR currency exists yet; the two-currency payment
        ' test relies on the rate 0.00025, since 20000 × 0.00025 = 5.
        If Not Exist("ame_mt_cur", "var_id", {"var_id", "=", "KHR"}) Then
            InsertTable("ame_mt_cur", "var_id", "KHR", "var_name", "Riel", "var_symbol", "R", "tin_pos", 1, "tin_inactive", 0)
            InsertTable("ame_sys_decimal", "var_id", "KHR", "int_qty", 0, "int_price", 0, "int_amt", 0, "int_per", 2, "int_rate", 8)
            InsertTable("ame_mt_cur_rate", "var_cur", "KHR", "dat_date", #1/1/2020#, "dou_rate", 0.00025)
        End If
        InsertTable("ame_mt_pri_cod", "var_id", "ARP", "tin_inactive", 0)
        InsertTable("ame_mt_cus", "var_id", "ARC1", "var_name", "Invoice Customer", "var_cur", "USD", "var_pricecode", "ARP", "tin_inactive", 0)
        InsertTable("ame_mt_emp", "var_id", "ARE1", "var_name", "Invoice Clerk", "tin_inactive", 0)
        ' Each array holds id, name, unit and price under price code ARP, the code customer ARC1
        ' carries, so ARI1 sells at 2.50 per CUP and ARI2 at 1.50 per POT.
        For Each I In {New Object() {"ARI1", "Coffee", "CUP", 2.5}, New Object() {"ARI2", "Tea", "POT", 1.5}}
            InsertTable("ame_mt_ite", "var_id", I(0), "var_name", I(1), "tin_inactive", 0, "tin_no_disc", 0)
            InsertTable("ame_mt_ite_uom", "var_id", I(0), "var_uomid", I(2))
            InsertTable("ame_mt_ite_pri", "var_id", I(0), "var_uomid", I(2), "var_pricecode", "ARP", "var_cur", "USD", "dou_price", I(3))
        Next
        InsertTable("pos_pay_met", "var_id", "ARCASH1", "var_name", "Cash USD", "var_cur", "USD", "int_sort", 1, "tin_inactive", 0)
        InsertTable("pos_pay_met", "var_id", "ARCASH2", "var_name", "Cash Riel", "var_cur", "KHR", "int_sort", 2, "tin_inactive", 0)
        ' Only ARI1 gets a stock balance, 50 at MAIN; the posting test expects 48 after 2 are sold
        ' and 50 again after unposting.
        InsertTable("ame_stock_bal", "var_locid", "MAIN", "var_iteid", "ARI1", "dou_qty", 50)
    End Sub

    ' A new invoice for ARC1 with Qty of each item, entered as a user does: Enter on the header boxes, the
    ' item button in the grid, then the quantity.
    Private Function NewInvoice(ParamArray Lines() As Object) As AR_IN_POS
        Dim Frm As New AR_IN_POS
        Frm.Show()
        Menu(Frm, "M_NEW")
        For Each Box In {"T_CUS=ARC1", "T_EMP=ARE1", "T_LOC=MAIN"}
            Ctl(Frm, Box.Split("=")(0)).Text = Box.Split("=")(1)
            ' Passing Chr(13) to the box's key handler runs what pressing Enter in the box runs,
            ' so the typed id is taken up by the header.
            Frm.TextBox_KeyPress(Ctl(Frm, Box.Split("=")(0)), New KeyPressEventArgs(Chr(13)))
        Next
        ' Lines alternates item id and quantity, so it is read two at a time; an odd count would
        ' leave Lines(i + 1) out of range for the last id.
        For i As Integer = 0 To Lines.Length - 1 Step 2
            Dim Item As String = Lines(i)
            ' The current cell goes to the last row, the grid's row for new entries, before the
            ' item button is clicked.
            Frm.DGV.CurrentCell = Frm.DGV.Rows(Frm.DGV.RowCount - 1).Cells(0)
            Frm.DGV.att_Button.Tag = "Item Id"
            Answer(Sub() Frm.BTN_GRID_Click(Nothing, Nothing),
                      Sub(Dlg)
                          Dim Grid As DataGridView = Dlg.Controls("dgv")
                          ' The lookup row whose first cell equals the item is selected; First
                          ' throws if the item is not listed, which fails the test at this point.
                          Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = Item).Selected = True
                          Dlg.DialogResult = DialogResult.OK
                      End Sub)
            ' After the pick, a fresh new-entry row follows the filled one, so the item's row is
            ' second from the end.
            Dim Row As Integer = Frm.DGV.RowCount - 2
            Frm.DGV.Rows(Row).Cells("Qty").Value = Lines(i + 1)
            ' Setting Value from code raises no CellEndEdit, so the handler is called directly to
            ' make the form recompute the line from the quantity.
            Frm.DGV_CellEndEdit(Frm.DGV, New DataGridViewCellEventArgs(Frm.DGV.Columns("Qty").Index, Row))
        Next
        Return Frm
    End Function

    ' Pays through the tender: Amounts of the payment methods, typed into its grid.
    Private Sub Pay(Frm As AR_IN_POS, ParamArray Amounts() As String)
        ' Amounts alternates method id and amount, both as strings; Tender types them into the
        ' tender dialog's grid.
        Answer(Sub() Ctl(Frm, "B_PAID").PerformClick(), Sub(Dlg) Tender(Dlg, Amounts))
    End Sub

    Private Function Saved(Frm As AR_IN_POS) As String
        ' Answer returns the texts the save showed; the last must begin with "Saved successfully",
        ' and on failure all of them, joined by " | ", become the assertion's message.
        Dim Said = Answer(Sub() Menu(Frm, "M_SAVE"))
        Assert.True(Said.Last.StartsWith("Saved successfully"), String.Join(" | ", Said))
        Return Ctl(Frm, "T_ID").Text
    End Function

    <Fact>
    Public Sub TwoLines_SavedAndReadBackByNavigation_KeepTheirTotals()
        Dim ID As String
        Using Frm = NewInvoice("ARI1", 2, "ARI2", 3)
            ' 2 × 2.50 + 3 × 1.50 = 5.00 + 4.50 = 9.50.
            Assert.Equal("9.50", Ctl(Frm, "T_SUB").T_1.Text)
            Pay(Frm, "ARCASH1", "10")
            ID = Saved(Frm)
        End Using
        ' A second, fresh form shows that the totals are rebuilt from the saved rows rather than
        ' carried over from the first form.
        Using Frm As New AR_IN_POS
            Frm.Show()
            ' B_L is expected to load the last saved invoice, which must be the one just saved.
            Ctl(Frm, "B_L").PerformClick()
            Assert.Equal(ID, Ctl(Frm, "T_ID").Text)
            Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
            Assert.Equal({"ARI1", "ARI2"}, Frm.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("Item Id").Value))
            Assert.Equal("CUP", Frm.DGV.Rows(0).Cells("Uom Id").Value)
            Assert.Equal("9.50", Ctl(Frm, "T_SUB").T_1.Text)
            Assert.Equal("9.50", Ctl(Frm, "T_TOTAL").T_1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TenPercentDiscount_ThroughSysDisc_GoesOnEachLine()
        Using Frm = NewInvoice("ARI1", 2, "ARI2", 3)
            Answer(Sub() Ctl(Frm, "B_DISC").PerformClick(), Sub(Dlg)
                                                           CType(Dlg, SYS_DISC).T_PER.Text = "10"
                                                           Dlg.DialogResult = DialogResult.OK
                                                       End Sub)
            ' 10 % of 9.50 is 0.95, leaving 8.55; spread over the lines it is 0.50 of the 5.00 and
            ' 0.45 of the 4.50.
            Assert.Equal("0.95", Ctl(Frm, "T_DISC").T_1.Text)
            Assert.Equal("8.55", Ctl(Frm, "T_TOTAL").T_1.Text)
            Assert.Equal({0.5, 0.45}, {Frm.DGV.Rows(0).Cells("Disc").Value, Frm.DGV.Rows(1).Cells("Disc").Value})
        End Using
    End Sub

    <Fact>
    Public Sub VatAndServiceCharge_SaveOnTheLines_AndPostBalanced()
        ' Both lines are ARI2 at 1.50, so 4 × 1.50 = 6.00 is the base for both charges.
        Using Frm = NewInvoice("ARI2", 3, "ARI2", 1)
            For Each Tax In {"B_VAT=10", "B_SVC=5"}
                ' Each charge button opens the same percent dialog, SYS_DISC, which is given 10
                ' for VAT and 5 for service charge.
                Answer(Sub() Ctl(Frm, Tax.Split("=")(0)).PerformClick(), Sub(Dlg)
                                                                          CType(Dlg, SYS_DISC).T_PER.Text = Tax.Split("=")(1)
                                                                          Dlg.DialogResult = DialogResult.OK
                                                                      End Sub)
            Next
            ' 6.00 + 0.60 + 0.30 = 6.90 is due, so paying 7 leaves 0.10 change.
            Pay(Frm, "ARCASH1", "7")
            Dim ID As String = Saved(Frm)
            ' 10 % VAT and 5 % service charge of the 6.00 sold, on the detail rows as in the header and the journal.
            Assert.Equal({0.6, 0.3}, GetTable("pos_ar_in_det", "SUM(dou_funtaxdol),SUM(dou_funsvcdol)", , {"var_id", "=", ID})(0).ItemArray)
            ' M_ACTION_1 posts the saved invoice, and the journal it writes is then found through
            ' int_jid.
            Answer(Sub() Menu(Frm, "M_ACTION_1"))
            Dim JE As String = GetTable("pos_ar_in", "int_jid", , {"var_id", "=", ID})(0)(0).ToString
            Dim Lines As DataTable = GetTable("ame_gl_je_det", "var_desc,dou_debit,dou_credit", "int_line", {"var_id", "=", JE})
            ' The debit of 7.0 equals the credits 0.1 + 6.0 + 0.6 + 0.3, with the 0.10 change
            ' credited back to Cash.
            Assert.Equal({"Cash USD", 7.0, 0.0, "Cash", 0.0, 0.1, "Revenue", 0.0, 6.0, "VAT", 0.0, 0.6, "Service charge", 0.0, 0.3},
                         Lines.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray))
        End Using
    End Sub

    <Fact>
    Public Sub DecimalPrice_TypedInTheGrid_IsTheLinesPrice()
        ' I003 has no price in the customer's price code: its line starts at 0.
        Using Frm = NewInvoice("I003", 2)
            ' The price is typed through the cell's editing control so the form handles it as a
            ' user's edit; the amount then becomes 2 × 2.25 = 4.50.
            Frm.DGV.CurrentCell = Frm.DGV.Rows(0).Cells("Price")
            Frm.DGV.BeginEdit(True)
            Frm.DGV.EditingControl.Text = "2.25"
            Frm.DGV.EndEdit()
            Assert.Equal({2.25, 4.5}, {Frm.DGV.Rows(0).Cells("Price").Value, Frm.DGV.Rows(0).Cells("Amount").Value})
        End Using
    End Sub

    <Fact>
    Public Sub PaymentInTwoCurrencies_IsKeptWithTheRates()
        Using Frm = NewInvoice("ARI1", 2, "ARI2", 3)
            ' 5 USD and 20000 KHR (5 USD at 0.00025).
            Pay(Frm, "ARCASH1", "5", "ARCASH2", "20000")
            ' 5 USD plus 20000 × 0.00025 = 5 USD makes 10.00 received, and 10.00 − 9.50 = 0.50
            ' change.
            Assert.Equal("10.00", Ctl(Frm, "T_REC").T_1.Text)
            Assert.Equal("0.50", Ctl(Frm, "T_CHA").T_1.Text)
            Dim ID As String = Saved(Frm)
            ' Only methods with a nonzero amount are read; dou_amt keeps the amount in the
            ' method's currency and dou_total its value in USD, 5 for each.
            Dim Paid As DataTable = GetTable("pos_ar_in_pay_met", "var_setid,dou_amt,dou_total", "var_setid", {"var_salid", "=", ID, "AND", "dou_amt", "<>", 0})
            Assert.Equal({"ARCASH1", 5.0, 5.0, "ARCASH2", 20000.0, 5.0}, Paid.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray))
            ' The KHR rate used by the payment is stored with the invoice in pos_ar_in_cur_rate.
            Assert.Equal(0.00025, GetTable("pos_ar_in_cur_rate", "dou_rate", , {"var_salid", "=", ID, "AND", "var_cur", "=", "KHR"})(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub Post_WritesBalancedJournalLinesAndMovesStock_UnpostTakesThemBack()
        Using Frm = NewInvoice("ARI1", 2, "ARI2", 3)
            Pay(Frm, "ARCASH1", "10")
            Dim ID As String = Saved(Frm)
            Answer(Sub() Menu(Frm, "M_ACTION_1"))
            ' Filtering on status Posted makes this read fail unless the post both set the status
            ' and stored the journal id.
            Dim JE As String = GetTable("pos_ar_in", "int_jid", , {"var_id", "=", ID, "AND", "var_status", "=", "Posted"})(0)(0).ToString
            ' Debit the 10 paid; credit the 9.50 sold and the 0.50 change.
            Dim Lines As DataTable = GetTable("ame_gl_je_det", "var_desc,dou_debit,dou_credit", "int_line", {"var_id", "=", JE})
            Assert.Equal({"Cash USD", 10.0, 0.0, "Cash", 0.0, 0.5, "Revenue", 0.0, 9.5}, Lines.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray))
            ' 50 in stock less the 2 cups sold; ARI2 has no balance row to check.
            Assert.Equal(48.0, GetTable("ame_stock_bal", "dou_qty", , {"var_locid", "=", "MAIN", "AND", "var_iteid", "=", "ARI1"})(0)(0))

            ' M_ACTION_2 unposts: the status returns to Open, the journal lines are removed and
            ' the stock is restored.
            Answer(Sub() Menu(Frm, "M_ACTION_2"))
            Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
            Assert.Equal(0, GetTable("ame_gl_je_det", "var_id", , {"var_id", "=", JE}).Rows.Count)
            Assert.Equal(50.0, GetTable("ame_stock_bal", "dou_qty", , {"var_locid", "=", "MAIN", "AND", "var_iteid", "=", "ARI1"})(0)(0))
        End Using
    End Sub

    ' The prefix's next number already names an invoice: the save stops before it writes lines under that number.
    <Fact>
    Public Sub NewInvoice_WhoseNextNumberIsTaken_IsRefused_TheTakenInvoiceKeepsItsLines()
        ' GetFunction gives the number the INV prefix for AR-POS would hand out next, and an
        ' invoice is written under it before the form saves.
        Dim Taken As String = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", "INV", "P2", "AR-POS", "P3", 0)
        InsertTable("pos_ar_in", "var_id", Taken, "var_status", "Open", "dou_net", 3, "var_create", "ADMIN")
        InsertTable("pos_ar_in_det", "var_id", Taken, "int_row", 1, "var_item", "ARI2", "num_qty", 2)
        Dim Kept As Object()
        Using Frm = NewInvoice("ARI1", 1)
            Pay(Frm, "ARCASH1", "5")
            Answer(Sub() Menu(Frm, "M_SAVE"))
            ' The refused save leaves the form on its placeholder id "***NEW***" rather than the
            ' taken number.
            Assert.Equal("***NEW***", Ctl(Frm, "T_ID").Text)
        End Using
        ' The taken invoice's lines are read and its rows deleted before the assertion, so a
        ' failed assertion still leaves no stray invoice for later tests.
        Kept = GetTable("pos_ar_in_det", "var_item", Nothing, {"var_id", "=", Taken}).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray
        DeleteTable("pos_ar_in_det", "var_id", "=", Taken)
        DeleteTable("pos_ar_in", "var_id", "=", Taken)
        Assert.Equal({"ARI2"}, Kept)
    End Sub
End Class
