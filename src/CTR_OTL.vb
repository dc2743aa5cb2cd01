' A user control that shows a grid of MyOtl tiles for one item group and fills them one page at a
' time from the stored procedure POS_PRO_LOAD_MENU_OTL_NEW. On load, LOAD_PAGE_COUNT reads the
' page, column and row counts from the procedure's second table and builds COL_COUNT*ROW_COUNT
' hidden tiles. LOAD_DATA stores the group in ITE_GRO, rereads the counts and loads page 1 through
' MyPage1_Click_Page, which copies rows of the first table onto the tiles. LOAD_DATA does not
' rebuild the grid, so the tiles made at load stay in place. Tile clicks are passed on as
' CLICK_ITE_GRO.
Imports CustomClass.CustomModule

Public Class CTR_OTL
    Public OTL_SELECTED As MyOtl
    Public COL_COUNT, PAGE_COUNT, ROW_COUNT As Integer
    Public ITE_GRO As String = ""
    Public Event CLICK_ITE_GRO(ByVal sender As Object, ByVal e As EventArgs)
    Private Sub CTR_OTL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not DesignMode Then
            LOAD_PAGE_COUNT()
        End If

    End Sub
    Public Sub LOAD_PAGE_COUNT()
        Dim PRO As DataSet
        PRO = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW", "P1", ITE_GRO, "P2", 1)
        ' The first row of table 1 holds the page count in column 0, the column count in column 1
        ' and the row count in column 2. Values below 1 become 1, so the grid always has at least
        ' one cell.
        PAGE_COUNT = ToDouble(PRO.Tables(1).AsEnumerable()(0)(0), 0)
        COL_COUNT = ToDouble(PRO.Tables(1).AsEnumerable()(0)(1), 0)
        ROW_COUNT = ToDouble(PRO.Tables(1).AsEnumerable()(0)(2), 0)
        If PAGE_COUNT <= 0 Then
            PAGE_COUNT = 1
        End If
        If COL_COUNT <= 0 Then
            COL_COUNT = 1
        End If
        If ROW_COUNT <= 0 Then
            ROW_COUNT = 1
        End If
        TBL.RowCount = 1
        TBL.ColumnCount = COL_COUNT
        TBL.RowCount = ROW_COUNT
        TBL.ColumnStyles.Clear()
        TBL.RowStyles.Clear()
        For i As Integer = 1 To COL_COUNT
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Next
        For i As Integer = 1 To ROW_COUNT
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Next

        'MAKE CONTROL CREATE
        Dim dem As Integer
        dem = 0
        For i As Integer = 1 To COL_COUNT * ROW_COUNT
            Dim otl As MyOtl
            otl = New MyOtl
            AddHandler otl.Click, AddressOf MY_CLICK
            otl.BackColor = Color.White
            otl.Visible = False
            otl.Padding = New Padding
            ' dem is i mod COL_COUNT, and it is 0 only for the last tile in a row, which gets a
            ' right margin of 10. With 4 columns, i=8 gives dem 0, while i=6 gives dem 2 and a
            ' right margin of 0.
            Math.DivRem(i, COL_COUNT, dem)
            otl.Margin = New Padding(10, 7, If(dem = 0, 10, 0), 0)
            otl.Font = Font
            otl.Name = "ITE_" & i
            otl.Text = "ITE_" & i
            otl.Image = Nothing
            otl.Dock = DockStyle.Fill
            ' Tiles fill the grid row by row. With 4 columns, i=6 goes to column 1, row 1.
            TBL.Controls.Add(otl, (i - 1) Mod COL_COUNT, (i - 1) \ COL_COUNT)

        Next
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
        Else
            MyPage1.Visible = True
        End If
        ' Last-row tiles get a bottom margin of 10 only when the pager is hidden. Otherwise the
        ' margin is 0, so the pager sits right under them.
        TBL.Controls.Cast(Of Control)().Where(Function(r) TBL.GetPositionFromControl(r).Row = TBL.RowCount - 1).ToList.ForEach(Sub(r)
                                                                                                                                     r.Margin = New Padding(r.Margin.Left, r.Margin.Top, r.Margin.Right, If(MyPage1.Visible, 0, 10))
                                                                                                                                 End Sub)
    End Sub
    Public Sub LOAD_DATA(ByVal P_ITE_GRO As String)
        ITE_GRO = P_ITE_GRO
        Dim PRO As DataSet

        PRO = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW", "P1", ITE_GRO, "P2", 1)
        PAGE_COUNT = ToDouble(PRO.Tables(1).AsEnumerable()(0)(0), 0)
        COL_COUNT = ToDouble(PRO.Tables(1).AsEnumerable()(0)(1), 0)
        ROW_COUNT = ToDouble(PRO.Tables(1).AsEnumerable()(0)(2), 0)
        If PAGE_COUNT <= 0 Then
            PAGE_COUNT = 1
        End If
        If COL_COUNT <= 0 Then
            COL_COUNT = 1
        End If
        If ROW_COUNT <= 0 Then
            ROW_COUNT = 1
        End If
        MyPage1.PAGE_COUNT = PAGE_COUNT
        ' Calling the pager handler directly loads page 1 for the new group.
        MyPage1_Click_Page(1, PAGE_COUNT)

        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
        Else
            MyPage1.Visible = True
        End If
        TBL.Controls.Cast(Of Control)().Where(Function(r) TBL.GetPositionFromControl(r).Row = TBL.RowCount - 1).ToList.ForEach(Sub(r)
                                                                                                                                     r.Margin = New Padding(r.Margin.Left, r.Margin.Top, r.Margin.Right, If(MyPage1.Visible, 0, 10))
                                                                                                                                 End Sub)
    End Sub
    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Dim PRO As New DataSet
        PRO = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW", "P1", ITE_GRO, "P2", Page)
        TBL.Controls.Cast(Of MyOtl).ToList.ForEach(Sub(CTR)
                                                       ' A tile's index in TBL.Controls follows its
                                                       ' creation order, so tile k shows row k of the page.
                                                       ' With 5 rows and 12 tiles, tiles 5 to 11 are
                                                       ' hidden.
                                                       If TBL.Controls.IndexOf(CTR) < PRO.Tables(0).Rows.Count Then
                                                           Dim custmp As DataRow = PRO.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                           ' The tile's Name becomes var_id, so a handler of
                                                           ' CLICK_ITE_GRO can read the id from the sender.
                                                           CTR.Name = custmp("var_id")
                                                           CTR.Text = custmp("var_name")
                                                           CTR.CUS_COUNT = ToDouble((custmp("int_cus_count")), 2)
                                                           ' A DBNull date is stored as Nothing.
                                                           CTR.DAT_START = If(IsDBNull(custmp("dat_date")) = True, Nothing, custmp("dat_date"))
                                                           CTR.Visible = True
                                                       Else
                                                           CTR.Visible = False
                                                       End If
                                                       CTR.Refresh()
                                                   End Sub)

    End Sub
    ''' <summary>
    ''' The sender passed on is the clicked tile itself.
    ''' </summary>
    Private Sub MY_CLICK(sender As Object, e As EventArgs)
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
