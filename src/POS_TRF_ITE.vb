' Runs a dialog that moves order lines from one bill of a table (OTL) to a chosen bill of another
' table (CTR_OTL1.OTL_SELECTED). On load it fills OTL.DS from a stored procedure, shows that
' bill's lines in DGV, and clicks the first group so CTR_OTL1 is filled; choosing a table then
' builds its bill buttons through GenerateBill. Rows are ticked by clicking cells, and each main
' line carries its add-on lines with it. B_OK copies the ticked rows into the target DataSet,
' removes them from the source, and recomputes both bills' master totals in memory before
' returning OK.
Imports CustomClass.CustomModule
Public Class POS_TRF_ITE
    ''' <summary>
    ''' The source table; the caller must set it before Load, because Load reads OTL.Name, OTL.Text
    ''' and OTL.BILL_SELECTED.
    ''' </summary>
    Public OTL As MyOtl
    ''' <summary>
    ''' Tick images shared by every main row and the header icon; this form creates them in Load and
    ''' disposes them in FormClosed.
    ''' </summary>
    Public IMG_SELECT As Bitmap
    Public IMG_UNSELECT As Bitmap
    ''' <summary>
    ''' Both the picture box and B_CANCEL close the dialog as Cancel, so no DataSet is touched.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_TRF_ITE_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The grid cells only hold references to these bitmaps, so they are disposed once, here,
        ' when the form closes.
        If Not IsNothing(IMG_SELECT) Then IMG_SELECT.Dispose()
        If Not IsNothing(IMG_UNSELECT) Then IMG_UNSELECT.Dispose()
    End Sub
    Private Sub POS_TRF_ITE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The procedure takes OTL.Name as its parameter P1; the rest of the form uses Tables(0) as
        ' bill master rows and Tables(1) as detail lines, both keyed by int_billid.
        OTL.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.Name)
        ' Either image is Nothing when its file is missing under the startup path.
        IMG_UNSELECT = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\UNCHECK.PNG")
        IMG_SELECT = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\CHECK.PNG")
        L_BILL_OLD.Text = OTL.Text & " Bill " & OTL.BILL_SELECTED
        ' The grid columns must exist before LOAD_DATA_TO_DGV, because rows are added by position.
        Initialize_DGV()
        Call LOAD_DATA_TO_DGV()
        ' Clicking the first group selects one on open; CTR_OTL_GRO1_CLICK_ITE_GRO then loads
        ' CTR_OTL1 with that group's name.
        If CTR_OTL_GRO1.TBL.Controls.Count > 0 Then
            Dim mygroup As MyOtlGroup = CTR_OTL_GRO1.TBL.Controls(0)
            mygroup.Performclick()
        End If
        Call Load_Language(Me)
    End Sub
    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        ' Two guards: a target table must be chosen, and the target must differ from the source in
        ' table name or bill.
        If IsNothing(CTR_OTL1.OTL_SELECTED) Then
            MsgBox("No Table Selected!", vbExclamation, "WARNING")
            Exit Sub
        ElseIf OTL.Name = CTR_OTL1.OTL_SELECTED.Name And OTL.BILL_SELECTED = CTR_OTL1.OTL_SELECTED.BILL_SELECTED Then
            MsgBox("Can't transfer items to the same table and bill.", vbExclamation, "WARNING")
            Exit Sub
        End If
        ' At least one grid row must be ticked; only main rows can hold a tick, because add-on
        ' rows never get one.
        Dim myrow As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_select").Value)).FirstOrDefault
        If IsNothing(myrow) Then
            MsgBox("No Selected Item!", vbExclamation, "WARNING")
            Exit Sub
        End If
        ' ToList takes a snapshot of each row set, so removing rows from Rows inside ForEach does
        ' not break the enumeration.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_select").Value)).ToList.ForEach(
            Sub(r)
                ' Picks only the main detail row of the ticked line in the current source bill;
                ' its add-ons are handled in the inner loop.
                OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED And r1("int_line_main") = r.Cells("int_line_main").Value And Not ToBoolean(r1("tin_addon"))).ToList.ForEach(
                    Sub(r1)
                        ' Keeps the old main line number before it is overwritten, so the add-ons
                        ' that point to it can still be found.
                        Dim myline_main As Integer = r1("int_line_main")
                        r1("int_line") = CTR_OTL1.OTL_SELECTED.NEW_LINE()
                        r1("int_line_main") = r1("int_line")
                        r1("int_billid") = CTR_OTL1.OTL_SELECTED.BILL_SELECTED
                        r1("var_otlid") = CTR_OTL1.OTL_SELECTED.Name
                        r1("var_otlid_from") = OTL.Name
                        r1("var_otlname_from") = OTL.Text
                        OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) r2("int_line_main") = myline_main And ToBoolean(r2("tin_addon"))).ToList.ForEach(
                            Sub(r2)
                                r2("int_line") = CTR_OTL1.OTL_SELECTED.NEW_LINE()
                                r2("int_line_main") = r1("int_line_main")
                                r2("int_billid") = CTR_OTL1.OTL_SELECTED.BILL_SELECTED
                                r2("var_otlid") = CTR_OTL1.OTL_SELECTED.Name
                                r2("var_otlid_from") = OTL.Name
                                r2("var_otlname_from") = OTL.Text
                                ' ImportRow copies the row into the target's detail table; the
                                ' source row is then removed, so the line exists in only one
                                ' DataSet.
                                CTR_OTL1.OTL_SELECTED.DS.Tables(1).ImportRow(r2)
                                OTL.DS.Tables(1).Rows.Remove(r2)
                            End Sub)
                        ' Add-ons are imported before their main row, and the main row is removed
                        ' last.
                        CTR_OTL1.OTL_SELECTED.DS.Tables(1).ImportRow(r1)
                        OTL.DS.Tables(1).Rows.Remove(r1)
                    End Sub)
            End Sub)

        Dim SUM_SUB As Double = 0
        Dim SUM_DIS As Double = 0
        Dim SUM_TAX As Double = 0
        Dim SUM_TAX1 As Double = 0
        Dim SUM_SVC As Double = 0
        Dim SUM_NET As Double = 0

        CTR_OTL1.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = CTR_OTL1.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(
        Sub(r)
            SUM_SUB += ToDouble(r("dou_sub"), POS_DEC_AMT)
            SUM_DIS += ToDouble(r("dou_disdol"), POS_DEC_AMT)
            SUM_TAX += ToDouble(r("dou_taxdol"), POS_DEC_AMT)
            SUM_TAX1 += ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
            SUM_SVC += ToDouble(r("dou_svcdol"), POS_DEC_AMT)
            SUM_NET += ToDouble(r("dou_net"), POS_DEC_AMT)
        End Sub)

        ' Each bill has one master row in Tables(0), matched on int_billid; a new one is created
        ' when the target bill has none.
        Dim myMasterRow As DataRow = CTR_OTL1.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = CTR_OTL1.OTL_SELECTED.BILL_SELECTED).FirstOrDefault
        If IsNothing(myMasterRow) Then
            myMasterRow = CTR_OTL1.OTL_SELECTED.DS.Tables(0).NewRow
            ' A new master row starts as "Dine In" with the default customer, price code, currency
            ' and card.
            myMasterRow("var_type") = "Dine In"
            myMasterRow("var_otlid") = CTR_OTL1.OTL_SELECTED.Name
            myMasterRow("int_billid") = CTR_OTL1.OTL_SELECTED.BILL_SELECTED
            myMasterRow("var_cusid") = POS_DEF_CUS_ID
            myMasterRow("var_cusname") = POS_DEF_CUS_NAME
            myMasterRow("var_pricecode") = POS_DEF_PRICECODE
            myMasterRow("var_cur") = POS_DEF_CUR
            myMasterRow("var_cardid") = POS_DEF_CARD_ID
            myMasterRow("dou_sub") = ToDouble(SUM_SUB, POS_DEC_AMT)
            ' Percentages are derived from the summed amounts. For example, sub 100 and discount
            ' 10 give disper 10 and afterdis 90.
            myMasterRow("dou_disper") = ToDouble(SUM_DIS / SUM_SUB * 100, POS_DEC_PER)
            myMasterRow("dou_disdol") = ToDouble(SUM_DIS, POS_DEC_AMT)
            myMasterRow("dou_afterdis") = ToDouble(SUM_SUB - SUM_DIS, POS_DEC_AMT)
            ' The first tax rate is taken over the after-discount amount plus the second tax. With
            ' afterdis 90, tax1 5 and tax 9.5, taxper is 9.5 / 95 * 100 = 10, while taxper1 is 5 /
            ' 90 * 100 ≈ 5.56.
            myMasterRow("dou_taxper") = ToDouble(SUM_TAX / (SUM_SUB - SUM_DIS + SUM_TAX1) * 100, POS_DEC_PER)
            myMasterRow("dou_taxdol") = ToDouble(SUM_TAX, POS_DEC_AMT)
            myMasterRow("dou_taxper1") = ToDouble(SUM_TAX1 / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
            myMasterRow("dou_taxdol1") = ToDouble(SUM_TAX1, POS_DEC_AMT)
            ' The service rate uses the after-discount base, so service 9 on afterdis 90 gives 10.
            myMasterRow("dou_svcper") = ToDouble(SUM_SVC / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
            myMasterRow("dou_svcdol") = ToDouble(SUM_SVC, POS_DEC_AMT)
            myMasterRow("dou_net") = ToDouble(SUM_NET, POS_DEC_AMT)
            myMasterRow("dou_tip") = ToDouble(0, POS_DEC_AMT)
            myMasterRow("var_uid") = UID
            ' A new bill takes its date from the table's first existing master row, so all bills
            ' of a table share that date; Now is used only when the table has no master row.
            If CTR_OTL1.OTL_SELECTED.DS.Tables(0).Rows.Count > 0 Then
                myMasterRow("dat_date") = CTR_OTL1.OTL_SELECTED.DS.Tables(0)(0)("dat_date")
            Else
                myMasterRow("dat_date") = Now
            End If
            CTR_OTL1.OTL_SELECTED.DS.Tables(0).Rows.Add(myMasterRow)
        Else
            ' An existing target master keeps its type and date, but its customer, price code,
            ' currency and card are reset to the defaults and its tip is set to 0.
            myMasterRow("var_otlid") = CTR_OTL1.OTL_SELECTED.Name
            myMasterRow("int_billid") = CTR_OTL1.OTL_SELECTED.BILL_SELECTED
            myMasterRow("var_cusid") = POS_DEF_CUS_ID
            myMasterRow("var_cusname") = POS_DEF_CUS_NAME
            myMasterRow("var_pricecode") = POS_DEF_PRICECODE
            myMasterRow("var_cur") = POS_DEF_CUR
            myMasterRow("var_cardid") = POS_DEF_CARD_ID
            myMasterRow("dou_sub") = ToDouble(SUM_SUB, POS_DEC_AMT)
            myMasterRow("dou_disper") = ToDouble(SUM_DIS / SUM_SUB * 100, POS_DEC_PER)
            myMasterRow("dou_disdol") = ToDouble(SUM_DIS, POS_DEC_AMT)
            myMasterRow("dou_afterdis") = ToDouble(SUM_SUB - SUM_DIS, POS_DEC_AMT)
            myMasterRow("dou_taxper") = ToDouble(SUM_TAX / (SUM_SUB - SUM_DIS + SUM_TAX1) * 100, POS_DEC_PER)
            myMasterRow("dou_taxdol") = ToDouble(SUM_TAX, POS_DEC_AMT)
            myMasterRow("dou_taxper1") = ToDouble(SUM_TAX1 / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
            myMasterRow("dou_taxdol1") = ToDouble(SUM_TAX1, POS_DEC_AMT)
            myMasterRow("dou_svcper") = ToDouble(SUM_SVC / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
            myMasterRow("dou_svcdol") = ToDouble(SUM_SVC, POS_DEC_AMT)
            myMasterRow("dou_net") = ToDouble(SUM_NET, POS_DEC_AMT)
            myMasterRow("dou_tip") = ToDouble(0, POS_DEC_AMT)
            myMasterRow("var_uid") = UID
        End If

        ' These are the detail rows left in the source bill after the move.
        Dim myruts As List(Of DataRow) = OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED).ToList
        If myruts.Count <= 0 Then
            ' If the source bill is now empty, its master row is deleted instead of being set to
            ' zero.
            OTL.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = OTL.BILL_SELECTED).ToList.ForEach(Sub(r) OTL.DS.Tables(0).Rows.Remove(r))
        Else
            ' The totals are reset here, because they still hold the target bill's sums.
            SUM_SUB = 0
            SUM_DIS = 0
            SUM_TAX = 0
            SUM_TAX1 = 0
            SUM_SVC = 0
            SUM_NET = 0

            ' Same summation as for the target, now over the remaining source lines.
            myruts.ForEach(
                Sub(r)
                    SUM_SUB += ToDouble(r("dou_sub"), POS_DEC_AMT)
                    SUM_DIS += ToDouble(r("dou_disdol"), POS_DEC_AMT)
                    SUM_TAX += ToDouble(r("dou_taxdol"), POS_DEC_AMT)
                    SUM_TAX1 += ToDouble(r("dou_taxdol1"), POS_DEC_AMT)
                    SUM_SVC += ToDouble(r("dou_svcdol"), POS_DEC_AMT)
                    SUM_NET += ToDouble(r("dou_net"), POS_DEC_AMT)
                End Sub)

            ' The source master row is rebuilt by the same rules as the target master, using OTL's
            ' name and bill.
            Dim myMasterRootRow As DataRow = OTL.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = OTL.BILL_SELECTED).FirstOrDefault
            If IsNothing(myMasterRootRow) Then
                myMasterRootRow = OTL.DS.Tables(0).NewRow
                myMasterRootRow("var_type") = "Dine In"
                myMasterRootRow("var_otlid") = OTL.Name
                myMasterRootRow("int_billid") = OTL.BILL_SELECTED
                myMasterRootRow("var_cusid") = POS_DEF_CUS_ID
                myMasterRootRow("var_cusname") = POS_DEF_CUS_NAME
                myMasterRootRow("var_pricecode") = POS_DEF_PRICECODE
                myMasterRootRow("var_cur") = POS_DEF_CUR
                myMasterRootRow("var_cardid") = POS_DEF_CARD_ID
                myMasterRootRow("dou_sub") = ToDouble(SUM_SUB, POS_DEC_AMT)
                myMasterRootRow("dou_disper") = ToDouble(SUM_DIS / SUM_SUB * 100, POS_DEC_PER)
                myMasterRootRow("dou_disdol") = ToDouble(SUM_DIS, POS_DEC_AMT)
                myMasterRootRow("dou_afterdis") = ToDouble(SUM_SUB - SUM_DIS, POS_DEC_AMT)
                myMasterRootRow("dou_taxper") = ToDouble(SUM_TAX / (SUM_SUB - SUM_DIS + SUM_TAX1) * 100, POS_DEC_PER)
                myMasterRootRow("dou_taxdol") = ToDouble(SUM_TAX, POS_DEC_AMT)
                myMasterRootRow("dou_taxper1") = ToDouble(SUM_TAX1 / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
                myMasterRootRow("dou_taxdol1") = ToDouble(SUM_TAX1, POS_DEC_AMT)
                myMasterRootRow("dou_svcper") = ToDouble(SUM_SVC / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
                myMasterRootRow("dou_svcdol") = ToDouble(SUM_SVC, POS_DEC_AMT)
                myMasterRootRow("dou_net") = ToDouble(SUM_NET, POS_DEC_AMT)
                myMasterRootRow("dou_tip") = ToDouble(0, POS_DEC_AMT)
                myMasterRootRow("var_uid") = UID
                ' Same date rule as for the target: copy the first master row's date, or use Now
                ' if there is none.
                If OTL.DS.Tables(0).Rows.Count > 0 Then
                    myMasterRootRow("dat_date") = OTL.DS.Tables(0)(0)("dat_date")
                Else
                    myMasterRootRow("dat_date") = Now
                End If
                OTL.DS.Tables(0).Rows.Add(myMasterRootRow)
            Else
                ' As on the target side, an existing master row has its customer fields and tip
                ' reset to the defaults.
                myMasterRootRow("var_otlid") = OTL.Name
                myMasterRootRow("int_billid") = OTL.BILL_SELECTED
                myMasterRootRow("var_cusid") = POS_DEF_CUS_ID
                myMasterRootRow("var_cusname") = POS_DEF_CUS_NAME
                myMasterRootRow("var_pricecode") = POS_DEF_PRICECODE
                myMasterRootRow("var_cur") = POS_DEF_CUR
                myMasterRootRow("var_cardid") = POS_DEF_CARD_ID
                myMasterRootRow("dou_sub") = ToDouble(SUM_SUB, POS_DEC_AMT)
                myMasterRootRow("dou_disper") = ToDouble(SUM_DIS / SUM_SUB * 100, POS_DEC_PER)
                myMasterRootRow("dou_disdol") = ToDouble(SUM_DIS, POS_DEC_AMT)
                myMasterRootRow("dou_afterdis") = ToDouble(SUM_SUB - SUM_DIS, POS_DEC_AMT)
                myMasterRootRow("dou_taxper") = ToDouble(SUM_TAX / (SUM_SUB - SUM_DIS + SUM_TAX1) * 100, POS_DEC_PER)
                myMasterRootRow("dou_taxdol") = ToDouble(SUM_TAX, POS_DEC_AMT)
                myMasterRootRow("dou_taxper1") = ToDouble(SUM_TAX1 / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
                myMasterRootRow("dou_taxdol1") = ToDouble(SUM_TAX1, POS_DEC_AMT)
                myMasterRootRow("dou_svcper") = ToDouble(SUM_SVC / (SUM_SUB - SUM_DIS) * 100, POS_DEC_PER)
                myMasterRootRow("dou_svcdol") = ToDouble(SUM_SVC, POS_DEC_AMT)
                myMasterRootRow("dou_net") = ToDouble(SUM_NET, POS_DEC_AMT)
                myMasterRootRow("dou_tip") = ToDouble(0, POS_DEC_AMT)
                myMasterRootRow("var_uid") = UID
            End If
        End If
        ' Setting DialogResult closes the modal dialog as OK; only the in-memory DataSets of both
        ' tables have been changed.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub
    Private Sub T_DISPER_Enter(sender As Object, e As EventArgs)
        ' Selecting all text on entry lets the next keystroke replace the old value.
        Dim t As TextBox = sender
        t.SelectAll()
    End Sub
    Private Sub T_DISPER_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub

    Private Sub GenerateBill()
        ' The bill strip is rebuilt from scratch each time a target table is chosen.
        TBL_BILL.Controls.Clear()
        TBL_BILL.ColumnCount = 0
        TBL_BILL.ColumnStyles.Clear()
        ' One button per target master row, in int_billid order; both Tag and Name carry the bill
        ' id, and BILL_CLICK reads Tag.
        CTR_OTL1.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).OrderBy(Function(r) r("int_billid")).ToList.ForEach(
            Sub(r)
                Dim btn As New MyMenu
                ' Each bill button gets the same two-colour style.
                btn.IsRemember = True
                btn.BACK_COLOR1 = Color.White
                btn.BACK_COLOR2 = POS_COLOR2
                btn.TEXT_COLOR1 = POS_COLOR2
                btn.TEXT_COLOR2 = Color.White
                btn.Text = "Bill " & r("int_billid")
                Dim pb As New Padding
                btn.Margin = pb
                btn.Tag = r("int_billid")
                btn.Name = r("int_billid")
                TBL_BILL.ColumnCount += 1
                ' Each button gets an absolute-width column at first; the loop below switches all
                ' columns to equal percentages.
                TBL_BILL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, btn.Width))
                TBL_BILL.Controls.Add(btn, TBL_BILL.ColumnCount - 1, 0)
                btn.Visible = True
                btn.Dock = DockStyle.Fill
                AddHandler btn.Click, AddressOf BILL_CLICK
            End Sub)

        ' A table with no master rows still gets a single "Bill 1" button with Tag 1, so a target
        ' bill can always be chosen.
        If TBL_BILL.ColumnCount <= 0 Then
            Dim btn As New MyMenu
            btn.IsRemember = True
            btn.BACK_COLOR1 = Color.White
            btn.BACK_COLOR2 = POS_COLOR2
            btn.TEXT_COLOR1 = POS_COLOR2
            btn.TEXT_COLOR2 = Color.White
            btn.Text = "Bill 1"
            Dim pb As New Padding
            btn.Margin = pb
            btn.Tag = 1
            TBL_BILL.ColumnCount += 1
            TBL_BILL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, btn.Width))
            TBL_BILL.Controls.Add(btn, TBL_BILL.ColumnCount - 1, 0)
            btn.Visible = True
            btn.Dock = DockStyle.Fill
            AddHandler btn.Click, AddressOf BILL_CLICK
        End If

        Dim mywidth As Integer = TBL_BILL.Width / TBL_BILL.ColumnCount
        ' Every column set to Percent 100 gets an equal share. For example, three bills each take
        ' a third of TBL_BILL's width.
        For Each ctl As ColumnStyle In TBL_BILL.ColumnStyles
            ctl.SizeType = SizeType.Percent
            ctl.Width = 100
        Next

        ' Clicking the first button sets the target's BILL_SELECTED and fills L_BILL_NEW, so a
        ' bill is always chosen once a table is picked.
        Dim B As MyMenu = TryCast(TBL_BILL.Controls(0), MyMenu)
        B.Performclick()
    End Sub
    Private Sub BILL_CLICK(sender As Object, e As EventArgs)
        ' The button's Tag holds the bill id, and B_OK uses it as the destination int_billid.
        CTR_OTL1.OTL_SELECTED.BILL_SELECTED = sender.Tag
        L_BILL_NEW.Text = CTR_OTL1.OTL_SELECTED.Text & " " & sender.Text
    End Sub
    Sub LOAD_DATA_TO_DGV()
        ' Shows only the source's current bill. Main rows are numbered 1, 2, ... in the No.
        ' column, and add-ons stay blank.
        DGV.Rows.Clear()
        Dim no As Integer = 1
        For Each r As DataRow In OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED).ToList
            ' Add-on rows get no image and cannot be ticked directly; with NullValue Nothing their
            ' image cell stays empty.
            Dim img As Bitmap = Nothing
            If Not ToBoolean(r("tin_addon")) Then
                img = IMG_UNSELECT
            End If
            ' The values follow the column order set in Initialize_DGV, with IMG last. For
            ' example, main, add-on, main shows No. 1, blank, 2, and the add-on's name is prefixed
            ' with an indented "+".
            DGV.Rows.Add(r("int_line"), _
                         r("int_line_main"), _
                         If(ToBoolean(r("tin_addon")) = True, "", no.ToString), _
                         r("var_itemid"), _
                         If(ToBoolean(r("tin_addon")) = True, "     +", "") & r("var_itemname"), _
                         r("var_uomid"), _
                         r("dou_qty"), _
                         r("dou_price"), _
                         r("dou_disdol"), _
                         r("dou_afterdis"), _
                         r("tin_addon"), _
                         False, _
                         img)
            ' The counter only advances on main rows, so add-ons do not use up a number.
            If Not ToBoolean(r("tin_addon")) Then
                no += 1
            End If
        Next
    End Sub
    Sub Initialize_DGV()
        ' The order of these columns sets the order of the values in LOAD_DATA_TO_DGV. The IMG
        ' column added after them becomes index 12, which DGV_CellClick and DGV_Paint use.
        DGV.Columns.Add("int_line", "")
        DGV.Columns.Add("int_line_main", "")
        DGV.Columns.Add("int_line_dgv", "No.")
        DGV.Columns.Add("var_itemid", "")
        DGV.Columns.Add("var_itemname", "Description")
        DGV.Columns.Add("var_uomid", "UOM")
        DGV.Columns.Add("dou_qty", "QTY")
        DGV.Columns.Add("dou_price", "Price")
        DGV.Columns.Add("dou_disdol", "Discount")
        DGV.Columns.Add("dou_afterdis", "Total")
        DGV.Columns.Add("tin_addon", "")
        DGV.Columns.Add("tin_select", "")
        ' The key, flag and selection columns stay hidden; B_OK and the click handlers read them
        ' by name.
        DGV.Columns("tin_select").Visible = False
        DGV.Columns("var_itemid").Visible = False
        DGV.Columns("tin_addon").Visible = False
        DGV.Columns("int_line").Visible = False
        DGV.Columns("int_line_main").Visible = False
        Dim dgvimg As New DataGridViewImageColumn
        dgvimg.ImageLayout = DataGridViewImageCellLayout.Zoom
        ' Without a Nothing NullValue, an image column shows a placeholder picture in empty cells
        ' such as add-on rows.
        dgvimg.DefaultCellStyle.NullValue = Nothing
        dgvimg.Name = "IMG"
        dgvimg.HeaderText = ""
        DGV.Columns.Add(dgvimg)
        For Each dr As DataGridViewColumn In DGV.Columns
            ' Sorting is turned off so each add-on stays directly under its main row.
            dr.SortMode = DataGridViewColumnSortMode.NotSortable
            Select Case dr.Name
                Case "int_line_dgv"
                    dr.Width = 35
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "var_uomid"
                    dr.Width = 60
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Khmer OS System", 10)
                Case "dou_qty"
                    dr.Width = 60
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Format = "N" & POS_DEC_QTY
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "dou_price"
                    dr.Width = 70
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Format = "N" & POS_DEC_PRICE
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "dou_disdol"
                    dr.Width = 70
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Format = "N" & POS_DEC_AMT
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "dou_afterdis"
                    dr.Width = 70
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dr.DefaultCellStyle.Format = "N" & POS_DEC_AMT
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "IMG"
                    dr.Width = 50
                    dr.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    dr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "var_itemname"
                    dr.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    dr.DefaultCellStyle.ForeColor = POS_COLOR2
                    dr.DefaultCellStyle.Font = New Font("Khmer OS System", 10)
            End Select
        Next
        DGV.ColumnHeadersDefaultCellStyle.BackColor = POS_COLOR1
        DGV.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        DGV.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10)
        DGV.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
    End Sub
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        ' Column 12 is IMG and row -1 is the header. If any main row is unticked, every main row
        ' is ticked; otherwise every main row is unticked.
        If e.ColumnIndex = 12 And e.RowIndex = -1 Then 'Select All
            Dim myrow As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_select").Value) = False And _
                                                                                   ToBoolean(r.Cells("tin_addon").Value) = False).FirstOrDefault
            If Not IsNothing(myrow) Then
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_addon").Value) = False).ToList.ForEach(
                    Sub(r)
                        r.Cells("tin_select").Value = True
                        r.Cells("IMG").Value = IMG_SELECT
                    End Sub)
            Else
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_addon").Value) = False).ToList.ForEach(
                    Sub(r)
                        r.Cells("tin_select").Value = False
                        r.Cells("IMG").Value = IMG_UNSELECT
                    End Sub)
            End If
            ' Refresh repaints the grid so DGV_Paint redraws the header icon.
            DGV.Refresh()
        ElseIf e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ' Any cell of a group, including an add-on's, toggles that group's main row, found
            ' where int_line and int_line_main both equal the group's main number.
            Dim myline_main As Integer = DGV.Rows(e.RowIndex).Cells("int_line_main").Value
            Dim myrow As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("int_line").Value = myline_main And r.Cells("int_line_main").Value = myline_main).FirstOrDefault
            If Not IsNothing(myrow) Then
                myrow.Cells("tin_select").Value = Not ToBoolean(myrow.Cells("tin_select").Value)
                ' The cell holds a Boolean after the toggle, so this comparison picks the matching
                ' image.
                If myrow.Cells("tin_select").Value = True Then
                    myrow.Cells("IMG").Value = IMG_SELECT
                Else
                    myrow.Cells("IMG").Value = IMG_UNSELECT
                End If
                DGV.Refresh()
            End If
        End If
    End Sub
    Private Sub DGV_Paint(sender As Object, e As PaintEventArgs) Handles DGV.Paint
        If DGV.ColumnCount > 0 Then
            ' The header shows the ticked icon only when no unticked main row exists, which is
            ' also the case when the grid is empty.
            Dim myrow As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_select").Value) = False And ToBoolean(r.Cells("tin_addon").Value) = False).FirstOrDefault
            If IsNothing(myrow) Then
                Using img As Bitmap = GET_IMG(IMG_SELECT)
                    ' The icon is drawn at the grid's right edge, over the header of column 12,
                    ' the last column added.
                    e.Graphics.DrawImage(img, DGV.Width - DGV.Columns(12).Width, 0)
                End Using
            Else
                Using img As Bitmap = GET_IMG(IMG_UNSELECT)
                    e.Graphics.DrawImage(img, DGV.Width - DGV.Columns(12).Width, 0)
                End Using
            End If
        End If
    End Sub
    Private Function GET_IMG(B As Bitmap) As Bitmap
        ' Returns a new 35x35 bicubic-scaled copy that the caller owns; the paint handler disposes
        ' it through Using after each draw.
        Dim ImageReturn As New Bitmap(B)
        Dim returnimg As New Bitmap(35, 35)
        Dim gf As Graphics = Graphics.FromImage(returnimg)
        gf.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gf.DrawImage(ImageReturn, 0, 0, returnimg.Width, returnimg.Height)
        gf.Dispose()
        ImageReturn.Dispose()
        Return returnimg
    End Function
    Private Sub DGV_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.RowEnter
        ' Row -1 is the header and has no line group.
        If e.RowIndex < 0 Then Exit Sub
        Dim myrow As DataGridViewRow = DGV.Rows(e.RowIndex)
        ' Colours every row that shares the entered row's int_line_main, meaning a main line and
        ' its add-ons, with the selection colour, and every other row white.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(rr) rr.Cells("int_line_main").Value = myrow.Cells("int_line_main").Value).ToList.ForEach(
            Sub(rr)
                rr.DefaultCellStyle.BackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
            End Sub)
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(rr) rr.Cells("int_line_main").Value <> myrow.Cells("int_line_main").Value).ToList.ForEach(
            Sub(rr)
                rr.DefaultCellStyle.BackColor = Color.White
            End Sub)
    End Sub
    Private Sub CTR_OTL_GRO1_CLICK_ITE_GRO(sender As Object, e As EventArgs) Handles CTR_OTL_GRO1.CLICK_ITE_GRO
        ' The sender's Name is passed to CTR_OTL1.LOAD_DATA, which fills the table picker for that
        ' group.
        CTR_OTL1.LOAD_DATA(sender.Name)
    End Sub

    Private Sub CTR_OTL1_CLICK_ITE_GRO(sender As Object, e As EventArgs) Handles CTR_OTL1.CLICK_ITE_GRO
        ' Choosing a table in CTR_OTL1 rebuilds its bill buttons and selects the first one.
        Call GenerateBill()
    End Sub
End Class
