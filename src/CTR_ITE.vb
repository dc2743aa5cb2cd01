''' <summary>
''' Shows a grid of item tiles for one item group, paged by a stored procedure whose fourth result
''' table gives the page, column and row counts. On load, the grid is built once with COL_COUNT
''' times ROW_COUNT hidden MyItem tiles. LOAD_DATA then sets the group and shows page 1, and each
''' page change refills those same tiles from the first result table and their prices from the
''' third. Tile clicks are passed on through CLICK_ITE. LOAD_PAGE_COUNT must run before any paging,
''' since the paging handler only reuses tiles that already exist.
''' </summary>
Public Class CTR_ITE
    Public COL_COUNT, PAGE_COUNT, ROW_COUNT As Integer
    Public Event CLICK_ITE(ByVal sender As MyItem, ByVal e As System.EventArgs)
    Public DT_PRICE As DataTable
    Public ITE_GRO As String = ""
    Public P_PRICE_CODE As String = ""
    Public P_CUR As String = ""
    Private Sub CTR_ITE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        LOAD_PAGE_COUNT()
    End Sub
    'LOAD LẦN 2
    Public Sub LOAD_PAGE_COUNT()
        ' Asks for page 1 with a blank price code and currency. Only the sizes in Tables(3) are
        ' used here.
        Dim DS As DataSet : DS = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", "P1", ITE_GRO, "P2", 1, "P3", "", "P4", "")
        PAGE_COUNT = ToDouble(DS.Tables(3)(0)(0))
        COL_COUNT = ToDouble(DS.Tables(3)(0)(1))
        ROW_COUNT = ToDouble(DS.Tables(3)(0)(2))
        ' Counts of zero or less are raised to 1, so the style loops always add at least one entry
        ' and the Mod and integer division below never divide by zero.
        If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
        If COL_COUNT <= 0 Then COL_COUNT = 1
        If ROW_COUNT <= 0 Then ROW_COUNT = 1

        'SET ROW_COUNT
        TBL.RowCount = 1
        'SET COL_COUNT
        TBL.ColumnCount = COL_COUNT
        'ROW_COUNT
        TBL.RowCount = ROW_COUNT
        'COL_STYLE
        TBL.ColumnStyles.Clear()
        TBL.RowStyles.Clear()
        ' Each column and row gets an equal 100 percent share, so the tiles split the panel
        ' evenly.
        For i As Integer = 1 To COL_COUNT
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Next
        'ROW_STYLE
        For ii As Integer = 1 To ROW_COUNT
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Next

        'ITEM
        Dim CTR As MyItem
        Dim _COL As New Integer
        For _ITE As Integer = 1 To COL_COUNT * ROW_COUNT
            CTR = New MyItem
            CTR.Visible = False
            CTR.Padding = Nothing
            ' _COL is the remainder of _ITE divided by COL_COUNT. Zero marks the last tile in a
            ' row, which gets a right margin of 10. With 4 columns, tiles 4 and 8 get 10 and the
            ' others get 0.
            Math.DivRem(_ITE, COL_COUNT, _COL)
            CTR.Margin = New Padding(10, 7, If(_COL = 0, 10, 0), 0)
            CTR.Font = Me.Font
            CTR.Name = "ITE_" & _ITE
            CTR.Text = "ITE_" & _ITE
            CTR.Image = Nothing
            CTR.Dock = DockStyle.Fill
            AddHandler CTR.Click, AddressOf MYCLICK

            ' Tile _ITE goes to column (_ITE - 1) Mod COL_COUNT and row (_ITE - 1) \ COL_COUNT.
            ' With 4 columns, tile 6 lands at column 1, row 1, so tiles fill row by row in the
            ' same order as TBL.Controls.
            TBL.Controls.Add(CTR, (_ITE - 1) Mod COL_COUNT, (_ITE - 1) \ COL_COUNT)
        Next
    End Sub

    Public Sub LOAD_DATA(ByVal P_ITE_GRO As String)
        ITE_GRO = P_ITE_GRO
        ' Only the counts are refreshed for the new group. The tiles built by LOAD_PAGE_COUNT are
        ' reused as they are.
        Dim DS As DataSet : DS = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", "P1", ITE_GRO, "P2", 1, "P3", "", "P4", "")
        PAGE_COUNT = ToDouble(DS.Tables(3)(0)(0))
        COL_COUNT = ToDouble(DS.Tables(3)(0)(1))
        ROW_COUNT = ToDouble(DS.Tables(3)(0)(2))
        If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
        If COL_COUNT <= 0 Then COL_COUNT = 1
        If ROW_COUNT <= 0 Then ROW_COUNT = 1



        ' The pager learns the page total, then page 1 is shown by calling its handler directly.
        MyPage1.PAGE_COUNT = PAGE_COUNT
        MyPage1_Click_Page(1, PAGE_COUNT)
    End Sub

    Private Sub MyPage1_Click_Page(ByVal Page As Integer, ByVal Max As Integer) Handles MyPage1.Click_Page
        ' An empty P_PRICE_CODE or P_CUR falls back to POS_DEF_PRICECODE or POS_DEF_CUR.
        Dim DS As DataSet = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", "P1", ITE_GRO, "P2", Page, "P3", If(P_PRICE_CODE = "", POS_DEF_PRICECODE, P_PRICE_CODE), "P4", If(P_CUR = "", POS_DEF_CUR, P_CUR))
        Dim _NullName As String = ToDouble(DS.Tables(1).Rows(0).Item(0))
        ' Keeps a copy of the whole page's price table, separate from each tile's own rows.
        DT_PRICE = DS.Tables(2).Copy

        Dim ITE As List(Of DataRow) = Nothing
        TBL.Controls.Cast(Of MyItem).ToList.ForEach(Sub(CTR As MyItem)
                                                        ' A tile's index in TBL.Controls selects its row in
                                                        ' Tables(0). Tiles past the returned row count are
                                                        ' hidden, so a short last page shows only its items.
                                                        If TBL.Controls.IndexOf(CTR) < DS.Tables(0).Rows.Count Then
                                                            With DS.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                                CTR.Name = CStr(.Item("var_id"))
                                                                CTR.Text = .Item("var_name")
                                                                CTR.No_Disc = ToBoolean(.Item("tin_no_disc"))
                                                                CTR.Is_VAT = ToBoolean(.Item("tin_vat"))
                                                                CTR.Is_SCT = ToBoolean(.Item("tin_sct"))
                                                                CTR.Is_SVC = ToBoolean(.Item("tin_svc"))
                                                                CTR.Image = SafeImageFromFile(MT_PATH & "\MT_ITE\thumb\" & .Item("var_img"))

                                                                ' Price rows are matched by var_id against the tile
                                                                ' Name just set. A tile with no matching rows gets
                                                                ' Nothing as its DT_PRICE.
                                                                ITE = DS.Tables(2).Rows.Cast(Of DataRow).Where(Function(r) r.Item("var_id") = CTR.Name).ToList

                                                                If ITE.Count > 0 Then
                                                                    CTR.DT_PRICE = ITE.CopyToDataTable
                                                                Else
                                                                    CTR.DT_PRICE = Nothing
                                                                End If
                                                                CTR.Visible = True
                                                                CTR.Refresh()
                                                            End With
                                                        Else
                                                            CTR.Visible = False
                                                        End If
                                                    End Sub)
        ' The pager is hidden when there is only one page.
        If PAGE_COUNT = 1 Then MyPage1.Visible = False Else MyPage1.Visible = True

        ' The double negative selects the tiles in the last table row. Their bottom margin becomes
        ' 10 when the pager is hidden and 0 when it is shown.
        TBL.Controls.Cast(Of Control).Where(Function(r) Not TBL.GetPositionFromControl(r).Row <> TBL.RowCount - 1).ToList.ForEach(Sub(r As Control)
                                                                                                                                        r.Margin = New Padding(r.Margin.Left, r.Margin.Top, r.Margin.Right, If(MyPage1.Visible, 0, 10))
                                                                                                                                    End Sub)

    End Sub

    Public Sub REFRESH_PRICE()
        ' Re-requests the current page, so tiles pick up prices for a changed P_PRICE_CODE or
        ' P_CUR.
        MyPage1_Click_Page(MyPage1.SELETED_PAGE, MyPage1.PAGE_COUNT)
    End Sub
    Private Sub MYCLICK(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cast holds because MYCLICK is attached only to the MyItem tiles.
        RaiseEvent CLICK_ITE(CType(sender, MyItem), e)
    End Sub
End Class
