' Lays out a fixed grid of MyTakeAway tiles and fills them page by page from the stored procedure
' POS_PRO_LOAD_MENU_TAKE_AWAY_NEW. On load, the first row of the procedure's second result table
' gives page, column and row counts, and these size the grid and create COL_COUNT*ROW_COUNT hidden
' tiles once. LOAD_DATA rereads the counts, gives the page total to MyPage1 and fills page 1.
' Choosing a page in MyPage1 refills the existing tiles from the first result table. Every tile
' click is passed on as CLICK_ITE_GRO.
Imports CustomClass

Public Class CTR_TAKE_AWAY
    Public OTL_SELECTED As MyTakeAway
    ''' <summary>
    ''' Grid size and page total as read from the procedure; each is forced to at least 1 after
    ''' every read.
    ''' </summary>
    Public COL_COUNT As Integer
    Public PAGE_COUNT As Integer
    Public ROW_COUNT As Integer
    Private Sub CTR_TAKE_AWAY_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skipping the query at design time keeps the designer from calling the database.
        If Me.DesignMode Then
            Exit Sub
        End If
        LOAD_PAGE_COUNT()
    End Sub
    Sub LOAD_PAGE_COUNT()
        Dim SQL As String = "POS_PRO_LOAD_MENU_TAKE_AWAY_NEW"
        Dim DT As DataSet = GetProcedure(SQL, New Object() {"P1", 1})
        ' Table 1, row 0 holds page, column and row counts in columns 0 to 2; table 0 holds the
        ' items that MyPage1_Click_Page shows.
        PAGE_COUNT = ToDouble(DT.Tables(1)(0)(0))
        COL_COUNT = ToDouble(DT.Tables(1)(0)(1))
        ROW_COUNT = ToDouble(DT.Tables(1)(0)(2))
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
        ' Equal 100 percent styles give every column and every row the same share of the grid.
        For I As Integer = 1 To COL_COUNT
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Next
        For I As Integer = 1 To ROW_COUNT
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Next
        Dim A As Integer = 0
        Dim CTR As MyTakeAway
        ' Example: with 3 columns and 2 rows, 6 tiles are made; I=4 goes to column (3 Mod 3)=0 and
        ' row (3 \ 3)=1.
        For I As Integer = 1 To COL_COUNT * ROW_COUNT
            CTR = New MyTakeAway
            AddHandler CTR.Click, AddressOf MY_CLICK
            CTR.BackColor = Color.White
            CTR.Visible = False
            CTR.Padding = New Padding()
            ' The remainder A is 0 only for the last tile in each row (I=3 and 6 in a 3-column
            ' grid), so only that tile gets a right margin of 10.
            Math.DivRem(I, COL_COUNT, A)
            CTR.Margin = New Padding(10, 7, If(A = 0, 10, 0), 0)
            CTR.Font = Me.Font
            CTR.Name = "ITE_" & I
            CTR.Text = "ITE_" & I
            CTR.Image = Nothing
            CTR.Dock = DockStyle.Fill
            ' Tiles are added in order, so each tile's index in TBL.Controls is I-1, and page
            ' filling uses that index to pick its data row.
            TBL.Controls.Add(CTR, (I - 1) Mod COL_COUNT, (I - 1) \ COL_COUNT)
        Next
        ' A single page hides the pager and adds 10 pixels of bottom padding instead.
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
            Me.Padding = New Padding(0, 0, 0, 10)
        Else
            MyPage1.Visible = True
            Me.Padding = New Padding(0, 0, 0, 0)
        End If
    End Sub
    Sub LOAD_DATA()
        Dim SQL As String = "POS_PRO_LOAD_MENU_TAKE_AWAY_NEW"
        Dim DT As DataSet = GetProcedure(SQL, New Object() {"P1", 1})
        PAGE_COUNT = ToDouble(DT.Tables(1)(0)(0))
        COL_COUNT = ToDouble(DT.Tables(1)(0)(1))
        ROW_COUNT = ToDouble(DT.Tables(1)(0)(2))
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
        ' Calls the page handler directly, so tiles show page 1 after every reload.
        MyPage1_Click_Page(1, PAGE_COUNT)
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
            Me.Padding = New Padding(0, 0, 0, 10)
        Else
            MyPage1.Visible = True
            Me.Padding = New Padding(0, 0, 0, 0)
        End If
    End Sub
    Public Sub REFRESH_DATA()
        ' The current page is saved first because LOAD_DATA resets the tiles to page 1.
        Dim PAge As Integer = MyPage1.SELETED_PAGE
        LOAD_DATA()
        Dim CTR1 As PictureBox = Nothing
        ' Example: page 3 clicks pager control index 2; if the reload left fewer pager controls
        ' than that, the last one is clicked instead.
        If MyPage1.TBL.Controls.Count >= PAge Then
            CTR1 = MyPage1.TBL.Controls.Item(PAge - 1)
        Else
            CTR1 = MyPage1.TBL.Controls.Item(MyPage1.TBL.Controls.Count - 1)
        End If
        MyPage1.P_Performclick(CTR1)
    End Sub
    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Dim SQL As String = "POS_PRO_LOAD_MENU_TAKE_AWAY_NEW"
        Dim DT As DataSet = GetProcedure(SQL, New Object() {"P1", Page})
        ' Tile n shows data row n; tiles past the row count are hidden, so 6 tiles with 4 rows
        ' hide the last 2.
        TBL.Controls.Cast(Of MyTakeAway).ToList.ForEach(Sub(CTR)
                                                            If TBL.Controls.IndexOf(CTR) < DT.Tables(0).Rows.Count Then
                                                                Dim MyROW As DataRow = DT.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                                ' The tile's Name becomes the var_id value, so click
                                                                ' handlers can read the id from the sender.
                                                                CTR.Name = MyROW("var_id")
                                                                CTR.Text = MyROW("var_name")
                                                                CTR.CUS_ID = MyROW("var_cusid")
                                                                CTR.CUS_NAME = MyROW("var_cusname")
                                                                CTR.CUS_ADDR = MyROW("var_addr")
                                                                CTR.CUS_TEL = MyROW("var_tel")
                                                                ' A database null date becomes Nothing instead of
                                                                ' raising a cast error.
                                                                CTR.DAT_START = If(IsDBNull(MyROW("dat_date")), Nothing, MyROW("dat_date"))
                                                                CTR.Visible = True
                                                            Else
                                                                CTR.Visible = False
                                                            End If
                                                            CTR.Refresh()
                                                        End Sub)
    End Sub
    Public Event CLICK_ITE_GRO(sender As Object, e As EventArgs)
    ''' <summary>
    ''' The sender passed on is the clicked MyAddOn's sibling type MyTakeAway tile itself.
    ''' </summary>
    Private Sub MY_CLICK(sender As Object, e As EventArgs)
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
