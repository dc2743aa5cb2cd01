' Splits one outlet's order into several bills inside a modal dialog. On load it fills OTL.DS from
' a stored procedure keyed by OTL.Name: table 0 holds one header row per bill and table 1 holds
' the item lines. It builds one tab button per bill and shows the chosen bill's lines in the grid.
' The user ticks main lines in the image column, and any add-ons follow their main line. B_NEW
' moves the ticked groups into a new bill id, adds a header row with their summed totals, and then
' recomputes or removes the source bill's header. All edits stay in OTL.DS, and OK and Cancel only
' set the dialog result.
Imports CustomClass.CustomModule

Public Class POS_SPL_BILL

    ''' <summary>
    ''' OTL must be assigned before the form loads, because Load reads OTL.Name and replaces OTL.DS.
    ''' BILL_SELECTED holds the bill id whose lines the grid shows, and NEW_BILL_ID supplies the
    ''' target id when lines are split off.
    ''' </summary>
    Public OTL As MyOtl
    ''' <summary>
    ''' Check-box images shared by the grid's image cells and the header icon in DGV_Paint. They are
    ''' loaded in Load and disposed in FormClosed.
    ''' </summary>
    Public IMG_SELECT As Bitmap, IMG_UNSELECT As Bitmap

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        ' Assigning DialogResult on a modal form already ends the dialog; Close also covers the
        ' PictureBox path.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_SPL_BILL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reloading here discards any dataset the caller left in OTL.DS. Later code treats table 0
        ' as bill headers and table 1 as item lines, both linked by int_billid.
        OTL.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.Name)
        ' The images must be loaded before the first bill click, because LOAD_DATA_TO_DGV puts
        ' IMG_UNSELECT into every main line.
        IMG_UNSELECT = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\UNCHECK.PNG")
        IMG_SELECT = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\CHECK.PNG")
        Initialize_DGV()
        GenerateBill()
        ' Clicking the first tab sets BILL_SELECTED to the lowest bill id and fills the grid. It
        ' needs the columns from Initialize_DGV and the buttons from GenerateBill, so it must run
        ' after both.
        TryCast(TBL_BILL.Controls(0), MyMenu).Performclick()
        Load_Language(Me)
    End Sub
    Private Sub POS_SPL_BILL_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The grid cells hold references to these same bitmaps, so they are released only once the
        ' form has closed.
        If Not IsNothing(IMG_SELECT) Then IMG_SELECT.Dispose()
        If Not IsNothing(IMG_UNSELECT) Then IMG_UNSELECT.Dispose()
    End Sub
    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        ' B_OK gives no other result: the split rows already live in OTL.DS, and no save happens
        ' here.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, DirectCast(sender, TextBox))
    End Sub
    Private Sub T_DISPER_Enter(sender As Object, e As EventArgs)
        ' Selecting the whole text on entry makes the first keystroke replace the value.
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    Private Sub T_DISPER_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, DirectCast(sender, TextBox))
    End Sub

    ''' <summary>
    ''' Rebuilds the bill tab strip from the table 0 headers. It runs at load and again after every
    ''' split, so it clears the old buttons and column styles first.
    ''' </summary>
    Private Sub GenerateBill()
        TBL_BILL.Controls.Clear()
        TBL_BILL.ColumnCount = 0
        TBL_BILL.ColumnStyles.Clear()
        ' Ordering by int_billid puts the tabs in ascending bill order from left to right. Each
        ' button's Tag carries the bill id, which BILL_CLICK and B_NEW_Click read back.
        OTL.DS.Tables(0).Rows.Cast(Of DataRow).OrderBy(Function(r) r("int_billid")).ToList.ForEach(Sub(r)
                                                                                                       Dim bn As New MyMenu
                                                                                                       With bn
                                                                                                           .IsRemember = True
                                                                                                           .BACK_COLOR1 = Color.FromArgb(229, 229, 229)
                                                                                                           .BACK_COLOR2 = POS_COLOR2
                                                                                                           .TEXT_COLOR1 = POS_COLOR2
                                                                                                           .TEXT_COLOR2 = Color.White
                                                                                                           .Text = "Bill " & r("int_billid")
                                                                                                           .Margin = Nothing
                                                                                                           .Tag = r("int_billid")
                                                                                                           .Name = r("int_billid")
                                                                                                       End With
                                                                                                       ' The panel grows by one column, and the new button
                                                                                                       ' goes into that last column on row 0.
                                                                                                       TBL_BILL.ColumnCount += 1
                                                                                                       TBL_BILL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, bn.Width))
                                                                                                       TBL_BILL.Controls.Add(bn, TBL_BILL.ColumnCount - 1, 0)
                                                                                                       bn.Visible = True
                                                                                                       bn.Dock = DockStyle.Fill
                                                                                                       AddHandler bn.Click, AddressOf BILL_CLICK
                                                                                                   End Sub)
        ' With no header rows at all, a single "Bill 1" tab with Tag 1 is still added, so the form
        ' always has a first control to click.
        If TBL_BILL.ColumnCount <= 0 Then
            Dim b As New MyMenu
            With b
                .IsRemember = True
                .BACK_COLOR1 = Color.FromArgb(229, 229, 229)
                .BACK_COLOR2 = POS_COLOR2
                .TEXT_COLOR1 = POS_COLOR2
                .TEXT_COLOR2 = Color.White
                .Text = "Bill 1"
                .Margin = Nothing
                .Tag = 1
            End With
            TBL_BILL.ColumnCount += 1
            TBL_BILL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, b.Width))
            TBL_BILL.Controls.Add(b, TBL_BILL.ColumnCount - 1, 0)
            b.Visible = True
            b.Dock = DockStyle.Fill
            AddHandler b.Click, AddressOf BILL_CLICK
        End If

        Dim w As Integer = TBL_BILL.Width / TBL_BILL.ColumnCount
        ' Giving every column the same 100 percent style makes the TableLayoutPanel share its
        ' width equally. For example, three bills get a third each.
        For Each c As ColumnStyle In TBL_BILL.ColumnStyles
            c.SizeType = SizeType.Percent
            c.Width = 100
        Next

    End Sub
    Private Sub BILL_CLICK(sender As Object, e As EventArgs)
        ' The Tag is read late-bound from the clicked button, so the selected bill becomes that
        ' button's int_billid.
        OTL.BILL_SELECTED = sender.Tag
        LOAD_DATA_TO_DGV()
    End Sub
    ''' <summary>
    ''' Refills the grid with the selected bill's lines in table order. The argument order of
    ''' Rows.Add must match the column order created in Initialize_DGV.
    ''' </summary>
    Sub LOAD_DATA_TO_DGV()
        DGV.Rows.Clear()
        Dim Line As Integer = 1
        ' Line counts only main items. For example, the sequence main, add-on, main shows "1", "",
        ' "2".
        For Each r As DataRow In OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED).ToList
            Dim img As Bitmap = Nothing
            ' Add-on rows get no image and keep tin_select False, so they can never be ticked on
            ' their own.
            If Not ToBoolean(r("tin_addon")) Then img = IMG_UNSELECT
            ' The value False fills tin_select, so each reload starts with nothing ticked. Add-on
            ' names are indented with "     +" to show they belong to the main line above.
            DGV.Rows.Add(r("int_line"), r("int_line_main"), If(ToBoolean(r("tin_addon")), "", Line.ToString), r("var_itemid"), If(ToBoolean(r("tin_addon")), "     +", "") & r("var_itemname"), r("var_uomid"), r("dou_qty"), r("dou_price"), r("dou_disdol"), r("dou_afterdis"), r("tin_addon"), False, img)
            If Not ToBoolean(r("tin_addon")) Then Line += 1
        Next
    End Sub
    ''' <summary>
    ''' Must run exactly once before any rows are added, because a second run would add the columns
    ''' again. The twelve text columns come first, so the image column added afterwards sits at
    ''' index 12, and DGV_CellClick and DGV_Paint rely on that index.
    ''' </summary>
    Sub Initialize_DGV()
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
        ' The hidden columns carry the keys the code needs: int_line and int_line_main group
        ' add-ons with their main line, tin_addon marks add-ons, and tin_select holds the tick
        ' state.
        DGV.Columns("tin_select").Visible = False
        DGV.Columns("var_itemid").Visible = False
        DGV.Columns("tin_addon").Visible = False
        DGV.Columns("int_line").Visible = False
        DGV.Columns("int_line_main").Visible = False

        Dim ImgCol As New DataGridViewImageColumn()
        ImgCol.ImageLayout = DataGridViewImageCellLayout.Zoom
        ' A null default value keeps rows without an image, such as add-ons, blank instead of
        ' showing the default missing-image icon.
        ImgCol.DefaultCellStyle.NullValue = Nothing
        ImgCol.Name = "IMG"
        ImgCol.HeaderText = ""
        DGV.Columns.Add(ImgCol)

        For Each c As DataGridViewColumn In DGV.Columns
            ' Sorting is disabled because the add-on rows must stay directly under their main line
            ' for the grouping to read correctly.
            c.SortMode = DataGridViewColumnSortMode.NotSortable
            Select Case c.Name
                Case "int_line_dgv"
                    c.Width = 35
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "var_uomid"
                    c.Width = 60
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Khmer OS System", 10)
                Case "dou_qty"
                    c.Width = 60
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' POS_DEC_QTY, POS_DEC_PRICE and POS_DEC_AMT set the decimal places of the
                    ' numeric formats. For example, "N2" shows 1234.5 as 1,234.50.
                    c.DefaultCellStyle.Format = "N" & POS_DEC_QTY

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "dou_price"
                    c.Width = 70
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Format = "N" & POS_DEC_PRICE

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "dou_disdol"
                    c.Width = 70
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Format = "N" & POS_DEC_AMT

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "dou_afterdis"
                    c.Width = 70
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.Format = "N" & POS_DEC_AMT

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                Case "IMG"
                    c.Width = 50
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "var_itemname"
                    ' Fill mode lets the description take whatever width the fixed-width columns
                    ' leave.
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    c.DefaultCellStyle.ForeColor = POS_COLOR2
                    c.DefaultCellStyle.Font = New Font("Khmer OS System", 10)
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
        ' A click on the header of the image column (row index -1) toggles all lines at once. If
        ' any main line is unticked, every main line is ticked; otherwise every main line is
        ' unticked.
        If e.ColumnIndex = 12 And e.RowIndex = -1 Then
            ' The search looks for a main line that is not yet ticked; add-ons are skipped because
            ' they never carry a tick.
            Dim row As DataGridViewRow = DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).FirstOrDefault(Function(r) Not ToBoolean(r.Cells("tin_select").Value) And Not ToBoolean(r.Cells("tin_addon").Value))
            If Not IsNothing(row) Then
                DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).Where(Function(r) Not ToBoolean(r.Cells("tin_addon").Value)).ToList.ForEach(Sub(r)
                                                                                                                                                                           r.Cells("tin_select").Value = True
                                                                                                                                                                           r.Cells("IMG").Value = IMG_SELECT
                                                                                                                                                                       End Sub)
            Else
                DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).Where(Function(r) Not ToBoolean(r.Cells("tin_addon").Value)).ToList.ForEach(Sub(r)
                                                                                                                                                                           r.Cells("tin_select").Value = False
                                                                                                                                                                           r.Cells("IMG").Value = IMG_UNSELECT
                                                                                                                                                                       End Sub)
            End If
            ' Refresh repaints the grid so DGV_Paint redraws the header icon to match the new
            ' state.
            DGV.Refresh()
        ElseIf e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ' Clicking any cell of a line acts on its group's main line. For example, an add-on
            ' with int_line 5 and int_line_main 4 toggles the row whose int_line and int_line_main
            ' are both 4.
            Dim int_line As Integer = DGV.Rows(e.RowIndex).Cells("int_line_main").Value
            Dim row As DataGridViewRow = DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells("int_line").Value = int_line And r.Cells("int_line_main").Value = int_line)
            If Not IsNothing(row) Then
                row.Cells("tin_select").Value = Not ToBoolean(row.Cells("tin_select").Value)
                If row.Cells("tin_select").Value = True Then row.Cells("IMG").Value = IMG_SELECT Else row.Cells("IMG").Value = IMG_UNSELECT
                DGV.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the header check-box icon over the image column's header on every paint. The icon
    ''' shows ticked only when no main line is left unticked, which matches what the next header
    ''' click will do.
    ''' </summary>
    Private Sub DGV_Paint(sender As Object, e As PaintEventArgs) Handles DGV.Paint
        If DGV.ColumnCount > 0 Then
            ' When the grid has no rows the search finds nothing, so the ticked icon is drawn.
            Dim row As DataGridViewRow = DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).FirstOrDefault(Function(r) Not ToBoolean(r.Cells("tin_select").Value) And Not ToBoolean(r.Cells("tin_addon").Value))
            If IsNothing(row) Then
                ' GET_IMG returns a fresh bitmap on every paint, so Using disposes it as soon as
                ' it has been drawn.
                Using img As Bitmap = GET_IMG(IMG_SELECT)
                    ' The icon's left edge sits at the grid width minus the image column width,
                    ' which lines it up with the last column.
                    e.Graphics.DrawImage(img, DGV.Width - DGV.Columns(12).Width, 0)
                End Using
            Else
                Using img As Bitmap = GET_IMG(IMG_UNSELECT)
                    e.Graphics.DrawImage(img, DGV.Width - DGV.Columns(12).Width, 0)
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a new 35x35 bitmap holding B scaled to that size, regardless of B's size or aspect
    ''' ratio. The caller owns the result and must dispose it.
    ''' </summary>
    Private Function GET_IMG(ByVal B As Bitmap) As Bitmap
        Dim newBitmap As Bitmap = New Bitmap(35, 35)
        ' Drawing from a copy of B leaves the shared source bitmap untouched.
        Using bmp As New Bitmap(B), g As Graphics = Graphics.FromImage(newBitmap)
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(bmp, 0, 0, newBitmap.Width, newBitmap.Height)
        End Using
        Return newBitmap
    End Function

    ''' <summary>
    ''' Highlights the whole group of the entered row, meaning the main line and its add-ons that
    ''' share int_line_main, and resets every other row to white.
    ''' </summary>
    Private Sub DGV_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.RowEnter
        If e.RowIndex < 0 Then Exit Sub
        Dim rr As DataGridViewRow = DGV.Rows(e.RowIndex)
        DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).Where(Function(rr_item) rr_item.Cells("int_line_main").Value = rr.Cells("int_line_main").Value).ToList.ForEach(Sub(rr_item) rr_item.DefaultCellStyle.BackColor = DGV.RowsDefaultCellStyle.SelectionBackColor)
        DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).Where(Function(rr_item) rr_item.Cells("int_line_main").Value <> rr.Cells("int_line_main").Value).ToList.ForEach(Sub(rr_item) rr_item.DefaultCellStyle.BackColor = Color.White)
    End Sub

    Private Sub B_NEW_Click(sender As Object, e As EventArgs) Handles B_NEW.Click
        ' Only main lines can hold a tick, because both toggle paths change main rows only. This
        ' list therefore holds the ticked groups.
        Dim listRow As List(Of DataGridViewRow) = DirectCast(DGV.Rows, DataGridViewRowCollection).Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("tin_select").Value)).ToList
        If listRow.Count > 0 Then
            ' The target id is fetched once, before any rows are moved, so all ticked groups land
            ' in the same new bill.
            Dim int_billid As Integer = OTL.NEW_BILL_ID()
            Dim dou_sub As Double = 0
            Dim dou_disdol As Double = 0
            Dim dou_taxdol As Double = 0
            Dim dou_taxdolusd1 As Double = 0
            Dim dou_svcdol As Double = 0
            Dim dou_net As Double = 0
            listRow.ForEach(Sub(r2)
                                ' Each ticked main line brings along every table 1 row of the
                                ' current bill with the same int_line_main, so add-ons are moved
                                ' together with it. Their amounts are summed before int_billid is
                                ' rewritten, and this rewrite is what takes them out of the
                                ' current bill.
                                Dim listRowRef As List(Of DataRow) = OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED And r1("int_line_main") = r2.Cells("int_line_main").Value).ToList
                                listRowRef.ForEach(Sub(rr)
                                                       dou_sub += ToDouble(rr("dou_sub"), POS_DEC_AMT)
                                                       dou_disdol += ToDouble(rr("dou_disdol"), POS_DEC_AMT)
                                                       dou_taxdol += ToDouble(rr("dou_taxdol"), POS_DEC_AMT)
                                                       dou_taxdolusd1 += ToDouble(rr("dou_taxdol1"), POS_DEC_AMT)
                                                       dou_svcdol += ToDouble(rr("dou_svcdol"), POS_DEC_AMT)
                                                       dou_net += ToDouble(rr("dou_net"), POS_DEC_AMT)
                                                       rr("int_billid") = int_billid
                                                   End Sub)
                            End Sub)
            ' The header with the highest bill id is read before the new header is added. It
            ' serves as the template for order type, customer, price code, currency, card and
            ' date.
            Dim r As DataRow = OTL.DS.Tables(0).Rows.Cast(Of DataRow).OrderByDescending(Function(rr) rr("int_billid")).FirstOrDefault
            Dim rmaster As DataRow = OTL.DS.Tables(0).NewRow
            If IsNothing(r) Then
                rmaster("var_type") = "Dine In"
                rmaster("var_otlid") = OTL.Name
                rmaster("int_billid") = int_billid
                rmaster("var_cusid") = POS_DEF_CUS_ID
                rmaster("var_cusname") = POS_DEF_CUS_NAME
                rmaster("var_pricecode") = POS_DEF_PRICECODE
                rmaster("var_cur") = POS_DEF_CUR
                rmaster("var_cardid") = POS_DEF_CARD_ID

                rmaster("dou_sub") = ToDouble(dou_sub, POS_DEC_AMT)
                rmaster("dou_disper") = ToDouble(dou_disdol / dou_sub * 100, POS_DEC_PER)
                rmaster("dou_disdol") = ToDouble(dou_disdol, POS_DEC_AMT)
                rmaster("dou_afterdis") = ToDouble(dou_sub - dou_disdol, POS_DEC_AMT)
                ' The first tax rate is measured on the amount after discount plus the second tax.
                ' For example, with a subtotal of 20, a discount of 2, a second tax of 0.9 and a
                ' first tax of 1.89, the rate is 1.89 / 18.9 × 100 = 10.
                rmaster("dou_taxper") = ToDouble(dou_taxdol / (dou_sub - dou_disdol + dou_taxdolusd1) * 100, POS_DEC_PER)
                rmaster("dou_taxdol") = ToDouble(dou_taxdol, POS_DEC_AMT)
                ' The second tax and the service charge are measured on the amount after discount
                ' only. For example, a second tax of 0.9 on 18 gives 5 percent.
                rmaster("dou_taxper1") = ToDouble(dou_taxdolusd1 / (dou_sub - dou_disdol) * 100, POS_DEC_PER)
                rmaster("dou_taxdol1") = ToDouble(dou_taxdolusd1, POS_DEC_AMT)
                rmaster("dou_svcper") = ToDouble(dou_svcdol / (dou_sub - dou_disdol) * 100, POS_DEC_PER)
                rmaster("dou_svcdol") = ToDouble(dou_svcdol, POS_DEC_AMT)
                rmaster("dou_net") = ToDouble(dou_net, POS_DEC_AMT)
                ' A new bill starts with no tip, and the tip is not taken from the moved lines.
                rmaster("dou_tip") = ToDouble(0, POS_DEC_AMT)
                rmaster("var_uid") = UID
                If OTL.DS.Tables(0).Rows.Count > 0 Then
                    rmaster("dat_date") = OTL.DS.Tables(0)(0)("dat_date")
                Else
                    rmaster("dat_date") = Now
                End If
            Else
                rmaster("var_type") = r("var_type")
                rmaster("var_otlid") = OTL.Name
                rmaster("int_billid") = int_billid
                rmaster("var_cusid") = r("var_cusid")
                rmaster("var_cusname") = r("var_cusname")
                rmaster("var_pricecode") = r("var_pricecode")
                rmaster("var_cur") = r("var_cur")
                rmaster("var_cardid") = r("var_cardid")

                rmaster("dou_sub") = ToDouble(dou_sub, POS_DEC_AMT)
                rmaster("dou_disper") = ToDouble(dou_disdol / dou_sub * 100, POS_DEC_PER)
                rmaster("dou_disdol") = ToDouble(dou_disdol, POS_DEC_AMT)
                rmaster("dou_afterdis") = ToDouble(dou_sub - dou_disdol, POS_DEC_AMT)
                rmaster("dou_taxper") = ToDouble(dou_taxdol / (dou_sub - dou_disdol + dou_taxdolusd1) * 100, POS_DEC_PER)
                rmaster("dou_taxdol") = ToDouble(dou_taxdol, POS_DEC_AMT)
                rmaster("dou_taxper1") = ToDouble(dou_taxdolusd1 / (dou_sub - dou_disdol) * 100, POS_DEC_PER)
                rmaster("dou_taxdol1") = ToDouble(dou_taxdolusd1, POS_DEC_AMT)
                rmaster("dou_svcper") = ToDouble(dou_svcdol / (dou_sub - dou_disdol) * 100, POS_DEC_PER)
                rmaster("dou_svcdol") = ToDouble(dou_svcdol, POS_DEC_AMT)
                rmaster("dou_net") = ToDouble(dou_net, POS_DEC_AMT)
                rmaster("dou_tip") = ToDouble(0, POS_DEC_AMT)
                rmaster("var_uid") = UID
                rmaster("dat_date") = r("dat_date")
            End If
            ' The new header must exist before GenerateBill runs, or the new bill would get no
            ' tab.
            OTL.DS.Tables(0).Rows.Add(rmaster)


            ' This checks whether the source bill still has any lines after the move.
            Dim rr_ref As DataRow = OTL.DS.Tables(1).Rows.Cast(Of DataRow).FirstOrDefault(Function(r1) r1("int_billid") = OTL.BILL_SELECTED)
            If IsNothing(rr_ref) Then
                ' A source bill left empty loses its header row, so GenerateBill no longer shows a
                ' tab for it.
                OTL.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED).ToList.ForEach(Sub(r11) OTL.DS.Tables(0).Rows.Remove(r11))
            Else
                Dim remaster As DataRow = OTL.DS.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r1) r1("int_billid") = OTL.BILL_SELECTED)
                ' The accumulators are reused: they are reset and then refilled from the lines the
                ' source bill keeps, so its header matches what remains.
                dou_sub = 0
                dou_disdol = 0
                dou_taxdol = 0
                dou_taxdolusd1 = 0
                dou_svcdol = 0
                dou_net = 0
                OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1) r1("int_billid") = OTL.BILL_SELECTED).ToList.ForEach(Sub(r2)
                                                                                                                                    dou_sub += ToDouble(r2("dou_sub"), POS_DEC_AMT)
                                                                                                                                    dou_disdol += ToDouble(r2("dou_disdol"), POS_DEC_AMT)
                                                                                                                                    dou_taxdol += ToDouble(r2("dou_taxdol"), POS_DEC_AMT)
                                                                                                                                    dou_taxdolusd1 += ToDouble(r2("dou_taxdol1"), POS_DEC_AMT)
                                                                                                                                    dou_svcdol += ToDouble(r2("dou_svcdol"), POS_DEC_AMT)
                                                                                                                                    dou_net += ToDouble(r2("dou_net"), POS_DEC_AMT)
                                                                                                                                End Sub)
                remaster("dou_sub") = ToDouble(dou_sub, POS_DEC_AMT)
                ' The same rate formulas as for the new header are applied to the remaining
                ' totals, so both headers stay consistent.
                remaster("dou_disper") = ToDouble(dou_disdol / dou_sub * 100, POS_DEC_PER)
                remaster("dou_disdol") = ToDouble(dou_disdol, POS_DEC_AMT)
                remaster("dou_afterdis") = ToDouble(dou_sub - dou_disdol, POS_DEC_AMT)
                remaster("dou_taxper") = ToDouble(dou_taxdol / (dou_sub - dou_disdol + dou_taxdolusd1) * 100, POS_DEC_PER)
                remaster("dou_taxdol") = ToDouble(dou_taxdol, POS_DEC_AMT)
                remaster("dou_taxper1") = ToDouble(dou_taxdolusd1 / (dou_sub - dou_disdol) * 100, POS_DEC_PER)
                remaster("dou_taxdol1") = ToDouble(dou_taxdolusd1, POS_DEC_AMT)
                remaster("dou_svcper") = ToDouble(dou_svcdol / (dou_sub - dou_disdol) * 100, POS_DEC_PER)
                remaster("dou_svcdol") = ToDouble(dou_svcdol, POS_DEC_AMT)
                remaster("dou_net") = ToDouble(dou_net, POS_DEC_AMT)
                remaster("dou_tip") = ToDouble(0, POS_DEC_AMT)
            End If

            ' Rebuilding the tabs adds the new bill. Focus then returns to the source bill's tab,
            ' or to the first tab if the source bill was removed, and the click reloads the grid.
            GenerateBill()
            Dim mme As MyMenu = TBL_BILL.Controls.Cast(Of MyMenu).FirstOrDefault(Function(r1) r1.Tag = OTL.BILL_SELECTED)
            If IsNothing(mme) Then mme = TBL_BILL.Controls(0)
            mme.Performclick()
        Else
            ' Nothing moves and no bill id is requested unless at least one main line is ticked.
            MsgBox("No Selected Item!", MsgBoxStyle.Exclamation, "WARNING")
        End If
    End Sub

End Class
