Imports System.Windows.Forms
Imports POS
Imports POS.Tests.SaleScreenTests

' The restaurant tender from the sale screen (POS_TENDER_RES, then POS_CHANGE_AMT), and reprint and void (POS_INV_LIST).
<Collection("db")>
Public Class TenderTests

    ' The receipts shown as previews, closed after the test has read them.
    Private Shared Function Previews() As Rep1.CrystalView()
        ' Collects every open receipt preview and closes them before returning them, so no preview
        ' is left open for the next test; the returned forms are still read for their report path
        ' and value.
        Dim Shown = Application.OpenForms.OfType(Of Rep1.CrystalView).ToArray
        Array.ForEach(Shown, Sub(x) x.Close())
        Return Shown
    End Function

    ''' <summary>
    ''' Identifies a message box by its runtime type name, MessageBoxForm.
    ''' </summary>
    Private Shared Function IsMessageBox(Dlg As Form) As Boolean
        Return Dlg.GetType.Name = "MessageBoxForm"
    End Function

    ' Table 1 billed I001 and I002 (9.75) and tendered by ADMIN in an open shift, the tender's dialogs answered by Answer.
    Private Shared Sub TenderTable1(Answer As Func(Of Form, Boolean))
        ' Sets MAIN as the default location and opens shift TS9 for ADMIN; the invoice asserted
        ' below carries both values.
        POS_DEF_LOC = "MAIN"
        InsertTable("pos_shift", "var_id", "TS9", "var_uid_in", "ADMIN", "dat_in", Now, "var_status", "Open")
        Try
            Sale("ADMIN", Sub(Frm)
                              Table(Frm, "TG1", "T01")
                              Click(Tile(Ctl(Frm.ITE, "TBL"), "I001"))
                              Click(Tile(Ctl(Frm.ITE, "TBL"), "I002"))
                              Click(Ctl(Frm, "B_TENDER"))
                          End Sub, Answer)
        Finally
            ' The shift row is removed even when the sale or the dialog handler throws.
            DeleteTable("pos_shift", "var_id", "=", "TS9")
        End Try
    End Sub

    <Fact>
    Public Sub Tender_TwoLinesPaidInTwoCurrencies_MakeOneInvoiceAndShowTheChange_TheBillIsGone()
        Dim Change As New List(Of String)
        TenderTable1(Function(Dlg)
                         If Dlg.Name = "POS_CHANGE_AMT" Then
                             ' Each change row is stored as its first two cells joined by a space,
                             ' for example "Change (USD) $ 0.25".
                             Change.AddRange(CType(Ctl(Dlg, "DGV"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells(0).Value, r.Cells(1).Value)))
                             Click(Ctl(Dlg, "B_OK"))
                             Return True
                         End If
                         ' 9.75 due: 5 USD and 20000 KHR (5 USD at 0.00025).
                         Tender(Dlg, "CASH-USD", "5", "CASH-KHR", "20000")
                         ' Only the tender dialog itself makes the handler return True.
                         Return TypeOf Dlg Is POS_TENDER_RES
                     End Function)
        Dim Inv As DataRow = GetTable("pos_ar_in", "*", Nothing, {"var_otlid", "=", "T01"}).Rows.Cast(Of DataRow).Single
        Dim ID As String = Inv("var_id")
        ' 5 USD plus 20000 × 0.00025 = 5 gives 10 paid, and 10 − 9.75 leaves 0.25 in change; 9.75
        ' is the line nets 4 + 5 plus 0.5 tax and 0.25 service.
        Assert.Equal({"Open", "MAIN", "TS9", "9.75", "10", "0.25", "0.5", "0.25"}, {"var_status", "var_locid", "var_shiftid", "dou_funnet", "dou_funpaid", "dou_funchange", "dou_funtaxdol", "dou_funsvcdol"}.Select(Function(c) Inv(c).ToString))
        Assert.Equal({"I001 1.000000 4 4 0", "I002 1.000000 5 5 1"}, GetTable("pos_ar_in_det", "var_item,num_qty,dou_cosfor,dou_net,dou_tax", "int_row", {"var_id", "=", ID}).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        ' The lines are sorted by var_setid; each payment's dou_funpaid is 5, which is 20000 ×
        ' 0.00025 for the KHR payment.
        Assert.Equal({"CASH-KHR 20000 5 5 True", "CASH-USD 5 5 5 True"}, GetTable("pos_ar_in_pay_met", "var_setid,dou_amt,dou_total,dou_funpaid,bol_rec", "var_setid", {"var_salid", "=", ID}).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        Assert.Equal({"KHR 0.00025", "USD 1"}, GetTable("pos_ar_in_cur_rate", "var_cur,dou_rate", "var_cur", {"var_salid", "=", ID}).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        ' The KHR change is 0.25 ÷ 0.00025 = 1000, shown with a thousands separator.
        Assert.Equal({"Change (KHR) KHR 1,000", "Change (USD) $ 0.25"}, Change.OrderBy(Function(x) x))
        ' Exactly one receipt preview was shown, and its value is the new invoice's id.
        Assert.Equal(ID, Previews().Single.Value.Single)
        Assert.Empty(GetTable("pos_bill", "var_otlid", Nothing, {"var_otlid", "=", "T01"}).Rows)
    End Sub

    <Fact>
    Public Sub Tender_ShortOfTheBill_IsRefused_NoInvoiceIsSavedAndTheBillStays()
        Dim Said As New List(Of String), StillOpen As Boolean
        Try
            TenderTable1(Function(Dlg)
                             If IsMessageBox(Dlg) Then
                                 ' The message text is read from the box's private msgbox_text
                                 ' field through reflection.
                                 Said.Add(Dlg.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dlg))
                                 Dlg.DialogResult = DialogResult.OK
                                 Return True
                             End If
                             ' 9.75 due, 5 paid.
                             Dim Closed As Boolean
                             AddHandler Dlg.FormClosed, Sub() Closed = True
                             Tender(Dlg, "CASH-USD", "5")
                             ' StillOpen is read before the handler closes the dialog itself; the
                             ' FormClosed handler sets Closed only if Tender had closed the
                             ' dialog.
                             StillOpen = Not Closed
                             Dlg.Close()
                             Return TypeOf Dlg Is POS_TENDER_RES
                         End Function)
            Assert.Equal({"Pay amount is not enough!"}, Said)
            Assert.True(StillOpen)
            Assert.Empty(GetTable("pos_ar_in", "var_id", Nothing, {"var_otlid", "=", "T01"}).Rows)
            Assert.Equal(9.75, GetTable("pos_bill", "dou_net", Nothing, {"var_otlid", "=", "T01"})(0)(0))
        Finally
            ' No invoice took over the bill, so its header and lines are removed here.
            DeleteTable("pos_bill", "var_otlid", "=", "T01") : DeleteTable("pos_bill_det", "var_otlid", "=", "T01")
        End Try
    End Sub

    <Fact>
    Public Sub InvList_ADateChangeReloadsTheList_WithoutTheInvoicesOutsideTheRange()
        InsertTable("pos_ar_in", "var_id", "A-D1", "dat_date", Now.AddDays(-5), "var_status", "Open", "dou_net", 5, "var_create", "ADMIN")
        InsertTable("pos_ar_in", "var_id", "A-D2", "dat_date", Now, "var_status", "Open", "dou_net", 5, "var_create", "ADMIN")
        Dim Listed As New List(Of String)
        Sale("ADMIN", Sub(Frm) Click(Ctl(Frm, "B_REPRINT")), Function(Dlg)
                                                                  Ctl(Dlg, "D_FROM").Value = Today.AddDays(-6)
                                                                  Ctl(Dlg, "D_TO").Value = Today.AddDays(-4)
                                                                  ' The rows are read after the dates are set, so they
                                                                  ' reflect the list that the date change reloaded.
                                                                  Listed.AddRange(CType(Ctl(Dlg, "DGV"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("var_id").Value)))
                                                                  Click(Ctl(Dlg, "B_CANCEL"))
                                                                  Return Dlg.Name = "POS_INV_LIST"
                                                              End Function)
        Assert.Contains("A-D1", Listed)
        Assert.DoesNotContain("A-D2", Listed)
    End Sub

    <Fact>
    Public Sub Reprint_WithApproval_ShowsTheReceiptAgain()
        InsertTable("pos_ar_in", "var_id", "A-R9", "dat_date", Now, "var_status", "Open", "dou_net", 5, "var_create", "ADMIN")
        Sale("CASHIER", Sub(Frm) Click(Ctl(Frm, "B_REPRINT")), Function(Dlg)
                                                                    If Dlg.Name = "POS_CHECK_ADMIN" Then Return Approve(Dlg)
                                                                    Dim Grid As DataGridView = Ctl(Dlg, "DGV")
                                                                    Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("var_id").Value = "A-R9").Selected = True
                                                                    Click(Ctl(Dlg, "B_OK"))
                                                                    Click(Ctl(Dlg, "B_CANCEL"))
                                                                    Return Dlg.Name = "POS_INV_LIST"
                                                                End Function)
        Dim Receipt As Rep1.CrystalView = Previews().Single
        Assert.EndsWith("POS_AR_IN.rpt", Receipt.RepPath)
        Assert.Equal("A-R9", Receipt.Value.Single)
        ' The log row records ADMIN as the approver for CASHIER, with the description "Asked".
        Assert.Equal({"ADMIN", "CASHIER", "Asked"}, GetTable("pos_sys_auth_det", "var_uid_auth,var_uid,var_desc", Nothing, {"var_salid", "=", "A-R9", "AND", "int_id", "=", 190})(0).ItemArray)
    End Sub

    <Fact>
    Public Sub Void_RefusedWithoutApproval_WithItMarksTheInvoiceVoided()
        InsertTable("pos_ar_in", "var_id", "A-V9", "dat_date", Now, "var_status", "Open", "dou_net", 5, "var_create", "ADMIN")
        Dim Approvals As Integer = 0
        Dim Status As String = ""
        Sale("CASHIER", Sub(Frm) Click(Ctl(Frm, "B_VOID")), Function(Dlg)
                                                                 ' Every message box is answered Yes, which accepts
                                                                 ' any confirmation the void asks for.
                                                                 If IsMessageBox(Dlg) Then Dlg.DialogResult = DialogResult.Yes : Return True
                                                                 If Dlg.Name = "POS_CHECK_ADMIN" Then Approvals += 1 : Approve(Dlg, Approvals = 2) : Return True
                                                                 Dim Grid As DataGridView = Ctl(Dlg, "DGV")
                                                                 Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("var_id").Value = "A-V9").Selected = True
                                                                 Click(Ctl(Dlg, "B_OK"))
                                                                 ' The status is read between the two voids, after
                                                                 ' the one whose approval was refused.
                                                                 Status = GetTable("pos_ar_in", "var_status", Nothing, {"var_id", "=", "A-V9"})(0)(0)
                                                                 Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("var_id").Value = "A-V9").Selected = True
                                                                 Click(Ctl(Dlg, "B_OK"))
                                                                 Click(Ctl(Dlg, "B_CANCEL"))
                                                                 Return Dlg.Name = "POS_INV_LIST"
                                                             End Function)
        Assert.Equal("Open", Status)
        Assert.Equal("Deleted", GetTable("pos_ar_in", "var_status", Nothing, {"var_id", "=", "A-V9"})(0)(0))
        ' Authorization 180 is logged with ADMIN approving the void for CASHIER.
        Assert.Equal({"ADMIN", "CASHIER"}, GetTable("pos_sys_auth_det", "var_uid_auth,var_uid", Nothing, {"var_salid", "=", "A-V9", "AND", "int_id", "=", 180})(0).ItemArray)
    End Sub
End Class
