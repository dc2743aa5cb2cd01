Imports CustomClass.CustomModule
''' <summary>
''' The restaurant tender that B_TENDER opens (POS_SALE_RES.OrderPrintTender.vb): POS_TENDER's payment grid over one
''' bill (DT_BILL, its header, and DT_BILL_DET, its lines). The amounts show in the functional
''' currency. OK saves the bill as a sale invoice and hands back its id and the print settings.
''' </summary>
Public Class POS_TENDER_RES
    Inherits POS_TENDER
    Public DT_BILL As DataTable
    Public DT_BILL_DET As DataTable
    Public INV_ID As String = ""
    Public PRINT_OPTION As String = ""
    Public PRINTER_NAME As String = ""
    Public NOC As Integer = 1
    Public DRAWER_CODE As String = ""
    ' Functional units for one unit of the bill's currency, and the invoice description POS_PRINT_OPT asks for.
    Private RATE As Double = 1
    Private REMARK As String = ""

    Public Sub New()
        ' POS_TENDER's Load reads both: the POS currencies and their rates, and no earlier payment.
        DT_CUR = GetProcedure("POS_PRO_LOAD_CUR").Tables(0)
        temp_prev_met = New DataTable
        ' B_OK_Click saves the invoice before it lets POS_TENDER's OK_Click return OK; B_OK's own DialogResult
        ' (Cancel) would close the form at the click (Mono closes a modal form as soon as it is set).
        RemoveHandler B_OK.Click, AddressOf OK_Click
        B_OK.DialogResult = Windows.Forms.DialogResult.None
    End Sub

    Private Sub Form_Load_Bill(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim B As DataRow = DT_BILL(0)
        Dim CUR As DataRow = DT_CUR.Rows.Cast(Of DataRow).Where(Function(x) x("var_id") = B("var_cur")).FirstOrDefault
        If Not IsNothing(CUR) Then RATE = CUR("dou_rate")
        Dim FUN_CUR As String = ""
        Dim DT_FUN As DataTable = GetTable("ame_sys_config", "var_name", Nothing, {"var_id", "=", "FUN_CUR"}, Nothing, Nothing)
        If DT_FUN.Rows.Count > 0 Then FUN_CUR = DT_FUN(0)("var_name")
        Dim BOX As CustomClass.CustomTextBox() = {T_SUB, T_DISC, T_SUB_AF_DISC, T_WHT, T_VAT, T_SVC, T_GRAND, T_REC, T_CHA}
        Dim AMT As Object() = {B("dou_sub"), B("dou_disdol"), B("dou_afterdis"), B("dou_taxdol1"), B("dou_taxdol"), B("dou_svcdol"), B("dou_net"), 0, -ToDouble(B("dou_net"), POS_DEC_AMT)}
        For i As Integer = 0 To BOX.Length - 1
            BOX(i).T_1.Text = ToDoubleFormat(Fun(AMT(i)), POS_DEC_AMT)
            BOX(i).T_2.Text = FUN_CUR
        Next
    End Sub

    ''' <summary>
    ''' An amount of the bill in the functional currency.
    ''' </summary>
    Private Function Fun(Amt As Object) As Double
        Return ToDouble(ToDouble(Amt, POS_DEC_AMT) * RATE, POS_DEC_AMT)
    End Function

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim NET As Double = Fun(DT_BILL(0)("dou_net"))
        Dim REC As Double = 0
        DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) REC += ToDouble(r.Cells("Total").Value, POS_DEC_AMT))
        Dim CHA As Double = ToDouble(REC - NET, POS_DEC_AMT)
        ' As AR_IN_POS refuses to save a POS invoice whose change is negative.
        If CHA < 0 Then
            MsgBox("Pay amount is not enough!", vbExclamation, vbNullString)
            Exit Sub
        End If
        If Not Print_Setting() Then Exit Sub
        Save_Invoice(REC, CHA)
        OK_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Print option, printer, copies and drawer code as POS_PRINTER_SET saves them. With no print
    ''' option saved, POS_PRINT_OPT asks for it; False when the cashier cancels it.
    ''' </summary>
    Private Function Print_Setting() As Boolean
        Dim LST As String() = New String() {"POS_PRINT_OPT", "POS_INV_PRINTER", "POS_PRINT_COUNT", "POS_DRAWER"}
        Dim DT_PRINTER As DataTable = GetTable("ame_sys_config T1", "T1.var_id,COALESCE(T1.var_name,'') AS var_name", Nothing, New Object() {"T1.var_id", "IN", LST}, Nothing, Nothing)
        For Each DR As DataRow In DT_PRINTER.Rows
            Select Case DR("var_id")
                Case "POS_PRINT_OPT" : PRINT_OPTION = DR("var_name")
                Case "POS_INV_PRINTER" : PRINTER_NAME = DR("var_name")
                Case "POS_PRINT_COUNT" : NOC = ToDouble(DR("var_name"), 0)
                Case "POS_DRAWER" : DRAWER_CODE = DR("var_name")
            End Select
        Next
        If PRINT_OPTION <> "" Then Return True
        Dim F As New POS_PRINT_OPT
        F.T_NAME.Text = PRINTER_NAME
        F.T_NOC.Text = NOC
        If F.ShowDialog <> Windows.Forms.DialogResult.OK Then Return False
        PRINT_OPTION = F.C_OPT.SelectedItem
        PRINTER_NAME = F.T_NAME.Text.Trim
        NOC = ToDouble(F.T_NOC.Text.Trim, 0)
        REMARK = F.T_REMARK.Text.Trim
        Return True
    End Function

    ''' <summary>
    ''' The bill as an Open invoice of the till's location and the user's open shift: its lines, the
    ''' payment methods paid (in their currency and functional), and the rates of the POS currencies.
    ''' </summary>
    Private Sub Save_Invoice(ByVal REC As Double, ByVal CHA As Double)
        Dim B As DataRow = DT_BILL(0)
        Dim PREFIX As String = GetFunction("AME_FUN_PREFIX_CUSTOM_DEF", "P1", UID, "P2", "AR-POS")
        INV_ID = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", PREFIX, "P2", "AR-POS", "P3", 1)
        Dim DT_SHIFT As DataTable = GetTable("pos_shift T1", "var_id", Nothing, New Object() {"T1.var_uid_in", "=", UID, "AND", "T1.var_status", "=", "Open"}, Nothing, Nothing)
        InsertTable("pos_ar_in", "var_id", INV_ID, "var_type", "General Item Sale", "var_cusid", B("var_cusid"), "var_pricecode", B("var_pricecode"),
                    "var_status", "Open", "var_desc", REMARK, "var_cur", B("var_cur"), "var_prefix", PREFIX, "var_create", UID, "dat_date", Now, "dat_create", Now,
                    "dou_sub", B("dou_sub"), "dou_disper", B("dou_disper"), "dou_disdol", B("dou_disdol"), "dou_taxper", B("dou_taxper"), "dou_taxdol", B("dou_taxdol"),
                    "dou_taxper1", B("dou_taxper1"), "dou_taxdol1", B("dou_taxdol1"), "dou_svcper", B("dou_svcper"), "dou_svcdol", B("dou_svcdol"), "dou_net", B("dou_net"),
                    "dou_paid", ToDouble(REC / RATE, POS_DEC_AMT), "dou_change", ToDouble(CHA / RATE, POS_DEC_AMT), "dou_rate", RATE, "dou_rate1", RATE,
                    "dou_funsub", Fun(B("dou_sub")), "dou_fundisdol", Fun(B("dou_disdol")), "dou_funtaxdol", Fun(B("dou_taxdol")), "dou_funtaxdol1", Fun(B("dou_taxdol1")),
                    "dou_funsvcdol", Fun(B("dou_svcdol")), "dou_funnet", Fun(B("dou_net")), "dou_funpaid", REC, "dou_funchange", CHA, "tin_taxbfdisc", 0,
                    "var_locid", POS_DEF_LOC, "var_otlid", B("var_otlid"), "var_shiftid", If(DT_SHIFT.Rows.Count > 0, DT_SHIFT(0)("var_id"), ""),
                    "var_cardid", B("var_cardid"), "int_cus_count", B("int_cus_count"))
        ' Lines as AR_IN_POS keeps them: amounts in the bill's currency, dou_tax/dou_tax1 the VAT and SCT flags.
        For Each D As DataRow In DT_BILL_DET.Rows
            InsertTable("pos_ar_in_det", "var_id", INV_ID, "int_row", DT_BILL_DET.Rows.IndexOf(D), "var_item", D("var_itemid"), "var_uomid", D("var_uomid"),
                        "num_qty", D("dou_qty"), "dou_cosfor", D("dou_price"), "dou_funsub", D("dou_sub"), "dou_dispercen", D("dou_disper"), "dou_net", D("dou_afterdis"),
                        "dou_tax", If(ToBoolean(D("tin_vat")), 1, 0), "dou_tax1", If(ToBoolean(D("tin_sct")), 1, 0), "dou_svc", D("dou_svcper"), "txt_desc", D("var_desc"),
                        "dou_fundisdol", Fun(D("dou_disdol")), "dou_funnet", Fun(D("dou_afterdis")), "dou_funtaxdol", Fun(D("dou_taxdol")),
                        "dou_funtaxdol1", Fun(D("dou_taxdol1")), "dou_funsvcdol", Fun(D("dou_svcdol")), "dou_funttl", Fun(D("dou_net")))
        Next
        For Each R As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) ToDouble(x.Cells("Amount").Value, POS_DEC_AMT) <> 0)
            InsertTable("pos_ar_in_pay_met", "var_salid", INV_ID, "var_setid", R.Cells("var_id").Value, "dou_amt", ToDouble(R.Cells("Amount").Value, POS_DEC_AMT),
                        "dou_total", ToDouble(R.Cells("Total").Value, POS_DEC_AMT), "dou_funpaid", ToDouble(R.Cells("Total").Value, POS_DEC_AMT), "bol_rec", "True")
        Next
        For Each C As DataRow In DT_CUR.Rows
            InsertTable("pos_ar_in_cur_rate", "var_salid", INV_ID, "var_key", C("var_key"), "var_cur", C("var_cur"), "dou_rate", C("dou_rate"), "dou_rate1", C("dou_value"))
        Next
    End Sub
End Class
