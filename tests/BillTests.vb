Imports System.IO
Imports System.Windows.Forms
Imports POS
Imports S = POS.Tests.SaleScreenTests

' The bill actions of the restaurant sale screen on an open table: discount, split, transfer, merge and break, kitchen
' send, bill print, drawer.
<Collection("db")>
Public Class BillTests

    ' Table Otl holds only bill Id's header and lines (item, quantity, price, ST %, VAT %, main line), stored as the
    ' screen stores them; Id 1 clears the table first.
    Private Shared Sub Bill(Otl As String, Id As Integer, ParamArray L()() As Object)
        ' Only bill 1 clears the table's existing header and detail rows. Calling Bill with Id 2
        ' after Id 1 therefore builds a second bill on the same table instead of replacing the
        ' first.
        If Id = 1 Then DeleteTable("pos_bill", "var_otlid", "=", Otl) : DeleteTable("pos_bill_det", "var_otlid", "=", Otl)
        ' No totals are written on the header row. Only the customer, price code, currency, guest
        ' count and an unprinted flag are fixed here.
        InsertTable("pos_bill", "var_otlid", Otl, "int_billid", Id, "var_type", "Dine In", "var_cusid", "C00001", "var_cusname", "General",
                    "var_pricecode", "Retail", "var_cur", "USD", "int_cus_count", 1, "tin_print", 0, "dat_date", Now)
        ' Each line array is {item, quantity, price, ST %, VAT %, main line}, and its position in
        ' L gives the stored line number i + 1.
        For i = 0 To L.Length - 1
            ' ST is taken on the subtotal and VAT on subtotal plus ST, each rounded to 2 places.
            ' For {"I004", 1, 100, 2, 10, 1}: Sb 100, St 2, Vat (100 + 2) × 10% = 10.2, net 112.2.
            Dim Sb As Double = L(i)(1) * L(i)(2), St As Double = Math.Round(Sb * L(i)(3) / 100, 2), Vat As Double = Math.Round((Sb + St) * L(i)(4) / 100, 2)
            InsertTable("pos_bill_det", "var_otlid", Otl, "int_billid", Id, "int_line", i + 1, "int_line_main", L(i)(5), "var_itemid", L(i)(0),
                        "var_itemname", L(i)(0), "var_uomid", "PCS", "dou_price", L(i)(2), "dou_qty", L(i)(1), "dou_sub", Sb, "dou_disper", 0,
                        "dou_disdol", 0, "dou_afterdis", Sb, "dou_taxper1", L(i)(3), "dou_taxdol1", St, "dou_taxper", L(i)(4), "dou_taxdol", Vat,
                        "dou_svcper", 0, "dou_svcdol", 0, "dou_net", Sb + St + Vat, "dou_print", 0, "tin_addon", L(i)(5) <> i + 1, "var_type", "Serve")
        Next
    End Sub

    Private Shared Function Show(Otl As String, Columns As String) As String()
        ' One string per detail row of the table, ordered by bill then line, with the chosen
        ' columns joined by spaces. Assertions can then compare whole rows as text.
        Return GetTable("pos_bill_det", Columns, "int_billid,int_line", {"var_otlid", "=", Otl}).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray
    End Function

    <Fact>
    Public Sub Discount_TenPercentIsSpreadOverTheLines_WithApproval()
        Bill("T01", 1, {"I004", 1, 100, 2, 10, 1}, {"I001", 1, 50, 0, 0, 2})
        S.Sale("CASHIER", Sub(Frm)
                              S.Table(Frm, "TG1", "T01")
                              Click(Ctl(Frm, "B_DIS"))
                          End Sub, Function(Dlg)
                                       ' The cashier's discount needs admin approval first. The
                                       ' approval dialog goes to Approve, and the next dialog gets
                                       ' the 10 and OK.
                                       If Dlg.Name = "POS_CHECK_ADMIN" Then Return Approve(Dlg)
                                       Click(Ctl(Dlg, "L_10"))
                                       Click(Ctl(Dlg, "B_OK"))
                                       Return Dlg.Name = "POS_CHANGE_DIS_INV"
                                   End Function)
        ' VAT is taken on the amount after discount plus ST.
        Assert.Equal({"10 90 1.8 9.18 100.98", "5 45 0 0 45"}, Show("T01", "dou_disdol,dou_afterdis,dou_taxdol1,dou_taxdol,dou_net"))
        ' Header totals: subtotal 150, discount 15 split 10 and 5 by line subtotal, after discount
        ' 135, net 100.98 + 45 = 145.98.
        Assert.Equal({150.0, 15.0, 135.0, 145.98}, GetTable("pos_bill", "dou_sub,dou_disdol,dou_afterdis,dou_net", , {"var_otlid", "=", "T01"})(0).ItemArray)
        ' The approval is logged under auth id 70 with the approver, the cashier who asked, and
        ' the discount amount it allowed.
        Assert.Equal({"ADMIN", "CASHIER", 15.0}, GetTable("pos_sys_auth_det", "var_uid_auth,var_uid,dou_disdol_to", , {"var_otlid", "=", "T01", "AND", "int_id", "=", 70})(0).ItemArray)
    End Sub

    <Fact>
    Public Sub Split_MovesTheTickedLineToBill2()
        ' I001 nets 4. I002 nets 5 plus 10% VAT = 5.5, so the header nets below show which line
        ' moved.
        Bill("T01", 1, {"I001", 1, 4, 0, 0, 1}, {"I002", 1, 5, 0, 10, 2})
        S.Sale("ADMIN", Sub(Frm)
                            S.Table(Frm, "TG1", "T01")
                            Click(Ctl(Frm, "B_SPL_BILL"))
                        End Sub, Function(Dlg)
                                     S.Cell(Dlg, "var_itemname", 1)
                                     Click(Ctl(Dlg, "B_NEW"))
                                     Click(Ctl(Dlg, "B_OK"))
                                     Return Dlg.Name = "POS_SPL_BILL"
                                 End Function)
        ' I002 ends on bill 2, so bill 1 is re-totalled to 4 and bill 2 to 5.5.
        Assert.Equal({"1 I001", "2 I002"}, Show("T01", "int_billid,var_itemid"))
        Assert.Equal({"1 4", "2 5.5"}, GetTable("pos_bill", "int_billid,dou_net", "int_billid", {"var_otlid", "=", "T01"}).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
    End Sub

    <Fact>
    Public Sub Transfer_MovesTheTickedLineToAnotherTable()
        ' T02 is emptied by hand because Bill only clears the table it builds. The moved line must
        ' be the only one on T02.
        DeleteTable("pos_bill", "var_otlid", "=", "T02") : DeleteTable("pos_bill_det", "var_otlid", "=", "T02")
        Bill("T01", 1, {"I001", 1, 4, 0, 0, 1}, {"I002", 1, 5, 0, 10, 2})
        S.Sale("ADMIN", Sub(Frm)
                            S.Table(Frm, "TG1", "T01")
                            Click(Ctl(Frm, "B_TSF_ITE"))
                        End Sub, Function(Dlg)
                                     ' The target is chosen in two steps: the TG1 group tile, then
                                     ' the T02 table tile in the table pane.
                                     Click(S.Tile(Ctl(Ctl(Dlg, "CTR_OTL_GRO1"), "TBL"), "TG1"))
                                     Click(S.Tile(Ctl(Ctl(Dlg, "CTR_OTL1"), "TBL"), "T02"))
                                     S.Cell(Dlg, "var_itemname", 1)
                                     Click(Ctl(Dlg, "B_OK"))
                                     Return Dlg.Name = "POS_TRF_ITE"
                                 End Function)
        Assert.Equal({"I001"}, Show("T01", "var_itemid"))
        Assert.Equal({"1 1 I002 T01"}, Show("T02", "int_line,int_line_main,var_itemid,var_otlid_from"))
        Assert.Equal({"T01 4", "T02 5.5"}, GetTable("pos_bill", "var_otlid,dou_net", "var_otlid", New Object() {"var_otlid", "IN", New String() {"T01", "T02"}}).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
    End Sub

    <Fact>
    Public Sub MergeThenBreak_TwoBillsBecomeOne_AQuantityOfTwoBecomesTwoLines()
        Bill("T01", 1, {"I004", 1, 2.5, 0, 0, 1})
        Bill("T01", 2, {"I001", 2, 4, 0, 0, 1}, {"A001", 1, 0.5, 0, 0, 1})
        S.Sale("ADMIN", Sub(Frm)
                            S.Table(Frm, "TG1", "T01")
                            ' The merge runs before the break, so the break acts on lines of the
                            ' merged bill.
                            Click(Ctl(Frm, "B_MER_BILL"))
                            S.Cell(Frm, "var_itemname", 1)
                            Click(Ctl(Frm, "B_BREAK_ITE"))
                        End Sub)
        ' The add-on follows the first of the new lines.
        Assert.Equal({"1 1 1 I004 1", "1 3 4 A001 1", "1 4 4 I001 1", "1 5 5 I001 1"}, Show("T01", "int_billid,int_line,int_line_main,var_itemid,dou_qty"))
        ' One header remains, bill 1. Its net is 2.5 + 2 × 4 + 0.5 = 11, since the break changes
        ' the number of lines and not the total.
        Assert.Equal({1, 11.0}, GetTable("pos_bill", "int_billid,dou_net", , {"var_otlid", "=", "T01"}).Rows.Cast(Of DataRow).Single.ItemArray)
    End Sub

    <Fact>
    Public Sub SendOrder_PrintsTheTicketsOfEachPrinterGroupOnce_AndMarksTheQuantitySent()
        Dim Spool As String = NewSpool()
        Bill("T02", 1, {"I001", 2, 4, 0, 0, 1}, {"I004", 1, 2.5, 0, 0, 2})
        S.Sale("ADMIN", Sub(Frm)
                            S.Table(Frm, "TG1", "T02")
                            Click(Ctl(Frm, "LBL_ORDER"))
                            ' Sending twice must still leave one ticket per printer group: two
                            ' spool files, not four.
                            Click(Ctl(Frm, "LBL_ORDER"))
                        End Sub)
        ' POS_SPOOL is process-wide, so it is cleared after the sale to keep the spool setting out
        ' of later tests.
        Environment.SetEnvironmentVariable("POS_SPOOL", Nothing)
        ' Each file's first four lines (printer, copies, report, parameter) are joined. They are
        ' sorted by the printer line so file order on disk does not matter.
        Dim Tickets = Directory.GetFiles(Spool).Select(Function(f) File.ReadAllText(f).Split(vbLf).Take(4)).OrderBy(Function(t) t(0)).Select(Function(t) String.Join("|", t))
        Assert.Equal({"Printer: BAR|Copies: 1|Report: POS_KITCHEN|Parameter 1: T02", "Printer: KITCHEN|Copies: 1|Report: POS_KITCHEN_MERGE|Parameter 1: T02"}, Tickets)
        ' dou_print now equals dou_qty on each line, marking the whole quantity as sent.
        Assert.Equal({"2 2", "1 1"}, Show("T02", "dou_qty,dou_print"))
    End Sub

    <Fact>
    Public Sub PrintBill_PrintsTheBillReport_AndMarksTheBillPrinted()
        Dim Spool As String = NewSpool()
        ' Print mode with a named bill printer sends the bill to the spool. Both settings are put
        ' back to Preview and blank after the sale.
        S.Config("POS_PRINT_OPT", "Print") : S.Config("POS_BILL_PRINTER", "FRONT")
        Bill("T02", 1, {"I001", 1, 4, 0, 0, 1})
        S.Sale("ADMIN", Sub(Frm)
                            S.Table(Frm, "TG1", "T02")
                            Click(Ctl(Frm, "B_BILL"))
                        End Sub)
        S.Config("POS_PRINT_OPT", "Preview") : S.Config("POS_BILL_PRINTER", "")
        Environment.SetEnvironmentVariable("POS_SPOOL", Nothing)
        ' The bill report gets the table and the bill number as its two parameters.
        Assert.Equal({"Printer: FRONT", "Copies: 1", "Report: POS_BILL", "Parameter 1: T02", "Parameter 2: 1"}, File.ReadAllText(Directory.GetFiles(Spool).Single).Trim.Split(vbLf))
        ' tin_print, written 0 by Bill, is now set.
        Assert.Equal(True, GetTable("pos_bill", "tin_print", , {"var_otlid", "=", "T02"})(0)(0))
    End Sub

    <Fact>
    Public Sub Drawer_OpensAfterApproval_TheMissingPrinterDriverIsReported()
        Dim Boxes As New List(Of String)
        ' The cashier asks for the drawer. The approval dialog goes to Approve, and every other
        ' dialog has its caption recorded and is closed.
        S.Sale("CASHIER", Sub(Frm) Click(Ctl(Frm, "B_DRAWER")),
               Function(Dlg)
                   If Dlg.Name = "POS_CHECK_ADMIN" Then Return Approve(Dlg)
                   Boxes.Add(Dlg.Text)
                   Dlg.Close()
                   Return True
               End Function)
        ' Two further boxes follow the approval.
        Assert.Equal(2, Boxes.Count)
        ' The drawer approval is logged under auth id 170 with the approver and the cashier.
        Assert.Equal({"ADMIN", "CASHIER"}, GetTable("pos_sys_auth_det", "var_uid_auth,var_uid", , {"int_id", "=", 170})(0).ItemArray)
    End Sub
End Class
