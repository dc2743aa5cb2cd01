' Builds a single row of group buttons from the "POS_PRO_LOAD_MENU_OTL_GRO_NEW" procedure and
' fills them one page at a time. LOAD_PAGE_COUNT reads the page and column counts, creates one
' button per column and then loads page 1. MyPage1_Click_Page relabels the buttons for the chosen
' page by position, hides the unused ones and clicks the first. Button clicks are re-raised as
' CLICK_ITE_GRO, and paging relies on LOAD_PAGE_COUNT having created the buttons first.
Imports CustomClass
Public Class CTR_OTL_GRO
    Public COL_COUNT As Integer
    Public PAGE_COUNT As Integer

    Private Sub CTR_OTL_GRO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.DesignMode = True Then Exit Sub
        LOAD_PAGE_COUNT()
    End Sub
    Public Sub LOAD_PAGE_COUNT()
        Try
            Dim DS As DataSet
            DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_GRO_NEW", "P1", 1)
            ' The second result table's first row holds the page count in column 0 and the column
            ' count in column 1.
            PAGE_COUNT = ToDouble(DS.Tables(1)(0)(0), 0)
            COL_COUNT = ToDouble(DS.Tables(1)(0)(1), 0)
            ' Both counts are raised to at least 1, so the loop always creates a button and
            ' TBL.Controls(0) exists later.
            If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
            If COL_COUNT <= 0 Then COL_COUNT = 1
            TBL.RowCount = 1
            TBL.ColumnCount = COL_COUNT
            TBL.ColumnStyles.Clear()
            TBL.RowStyles.Clear()

            Dim MY_CTR As MyOtlGroup
            For i = 1 To COL_COUNT
                MY_CTR = New MyOtlGroup
                MY_CTR.BackColor = Color.White
                ' Each button stays hidden until a page supplies a data row for it.
                MY_CTR.Visible = False
                MY_CTR.Padding = Nothing
                MY_CTR.Margin = New Padding(10, 10, 10, 0)
                MY_CTR.Font = Me.Font
                MY_CTR.Name = "OTL_GRO_" & i
                MY_CTR.Text = "OTL_GRO_" & i
                MY_CTR.Image = Nothing
                AddHandler MY_CTR.Click, AddressOf MY_CLICK
                MY_CTR.Dock = DockStyle.Fill
                ' Buttons are added in column order, so each one's index in TBL.Controls equals
                ' its column, which paging uses to pick its data row.
                TBL.Controls.Add(MY_CTR, i - 1, 0)
                TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
            Next
            MyPage1.PAGE_COUNT = PAGE_COUNT
            MyPage1_Click_Page(1, PAGE_COUNT)
            If PAGE_COUNT = 1 Then
                MyPage1.Visible = False
                ' With no pager shown, every button gets a 10-pixel margin on all sides instead of
                ' a zero bottom margin.
                TBL.Controls.Cast(Of MyOtlGroup).ToList.ForEach(Sub(r) r.Margin = New Padding(10, 10, 10, 10))
            Else
                MyPage1.Visible = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Try
            If Me.DesignMode = False Then
                Dim DS As DataSet = GetProcedure("POS_PRO_LOAD_MENU_OTL_GRO_NEW", "P1", Page)
                TBL.Controls.Cast(Of MyOtlGroup).ToList.ForEach(Sub(CTR)
                                                                    ' The button's index selects the row of the first
                                                                    ' table; for example, with 5 columns and 3 rows
                                                                    ' returned, buttons 3 and 4 are hidden.
                                                                    If TBL.Controls.IndexOf(CTR) < DS.Tables(0).Rows.Count Then
                                                                        With DS.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                                            ' Name is replaced with var_id, so a CLICK_ITE_GRO
                                                                            ' handler can read the id from the sender.
                                                                            CTR.Name = .Item("var_id")
                                                                            CTR.Text = .Item("var_name")
                                                                            CTR.Image = Nothing
                                                                            CTR.Visible = True
                                                                        End With
                                                                    Else
                                                                        CTR.Visible = False

                                                                    End If
                                                                End Sub)
            End If
            Dim FIRST_CTR As MyOtlGroup = CType(TBL.Controls(0), MyOtlGroup)

            ' Clicking the first visible button selects the page's first group and raises
            ' CLICK_ITE_GRO through MY_CLICK.
            If FIRST_CTR.Visible Then
                FIRST_CTR.Performclick()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Event CLICK_ITE_GRO(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Attached to every button in LOAD_PAGE_COUNT, and it passes the clicked button on as sender.
    ''' </summary>
    Private Sub MY_CLICK(sender As Object, e As System.EventArgs)
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
