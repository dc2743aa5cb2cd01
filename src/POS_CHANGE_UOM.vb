' Lets the user choose one unit of measure and its price for an item, showing the caller's price
' table four rows per page. The caller must set ItemID, ItemName and DT_Price before the form
' loads. Load sizes the pager and fills page one, and each page click refills the four tiles.
' Clicking a tile copies its UomId and Price into UOM and Price and closes with OK, while the
' close picture returns Cancel.
Imports CustomClass

Public Class POS_CHANGE_UOM
    Public ItemID As String
    Public ItemName As String
    Public UOM As String
    Public Price As Double = 0
    Public DT_Price As DataTable
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_CHANGE_UOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Five price rows give Ceiling(1.25) = 2 pages, and zero rows give 0, which hides the
        ' pager.
        MyPage1.PAGE_COUNT = Math.Ceiling(DT_Price.Rows.Count / 4)
        If MyPage1.PAGE_COUNT <= 1 Then
            MyPage1.Visible = False
        End If
        MyPage1_Click_Page(1, MyPage1.PAGE_COUNT)
        Load_Language(Me)
    End Sub
    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Dim UOMS() As MyUom = {MyUom1, MyUom2, MyUom3, MyUom4}
        Dim iCol As Integer = 0
        ' Page 2 maps rows 4 to 7 onto tiles 0 to 3, and tiles past the last row are hidden.
        Dim i As Integer = 4 * (Page - 1)
        Dim limit As Integer = (4 * Page) - 1
        While i <= limit
            If DT_Price.Rows.Count - 1 >= i Then
                DirectCast(UOMS(iCol), MyUom).ItemID = ItemID
                DirectCast(UOMS(iCol), MyUom).ItemName = ItemName
                DirectCast(UOMS(iCol), MyUom).UomId = DT_Price.Rows(i)("var_uomid")
                DirectCast(UOMS(iCol), MyUom).Price = ToDouble(DT_Price.Rows(i)("dou_price"), POS_DEC_PRICE)
                DirectCast(UOMS(iCol), MyUom).Visible = True
                DirectCast(UOMS(iCol), MyUom).Refresh()
            Else
                DirectCast(UOMS(iCol), MyUom).Visible = False
            End If
            iCol += 1
            i += 1
        End While
    End Sub
    Private Sub MyUom1_Click(sender As Object, e As EventArgs) Handles MyUom1.Click, MyUom4.Click, MyUom3.Click, MyUom2.Click
        Dim SelectedUom As MyUom = sender
        Me.UOM = SelectedUom.UomId
        Me.Price = SelectedUom.Price
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
