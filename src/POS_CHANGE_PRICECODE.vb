' Shows a caller-filled price table, four rows per page on MyUom tiles, and returns the chosen
' unit and price. DT_Price, ItemID and ItemName must be set before showing; Load sizes the pager
' and draws page 1, a tile click closes with OK, PictureBox1 with Cancel.
Imports CustomClass.CustomModule
Public Class POS_CHANGE_PRICECODE
    Public ItemID As String
    Public ItemName As String
    Public UOM As String
    Public Price As Double = 0
    Public DT_Price As DataTable


    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_PRICECODE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' For example, 9 rows gives Ceiling(2.25) = 3 pages; with 0 or 1 page the pager is hidden.
        MyPage1.PAGE_COUNT = CInt(Math.Ceiling(DT_Price.Rows.Count / 4))
        If MyPage1.PAGE_COUNT <= 1 Then MyPage1.Visible = False
        MyPage1_Click_Page(1, MyPage1.PAGE_COUNT)
        Load_Language(Me)
    End Sub

    Private Sub MyPage1_Click_Page(ByVal Page As Integer, ByVal Max As Integer) Handles MyPage1.Click_Page
        Dim Uom() As MyUom = {MyUom1, MyUom2, MyUom3, MyUom4}
        Dim j As Integer = 0
        ' Page 2 covers rows 4 to 7; tiles past the last row are hidden.
        For i As Integer = 4 * (Page - 1) To (4 * Page) - 1
            If (DT_Price.Rows.Count - 1) >= i Then
                With Uom(j)
                    .ItemID = ItemID
                    .ItemName = ItemName
                    .UomId = CStr(DT_Price.Rows(i)("var_uomid"))
                    .Price = ToDouble(DT_Price.Rows(i)("dou_price"), POS_DEC_PRICE)
                    .Visible = True
                    .Refresh()
                End With
            Else
                Uom(j).Visible = False
            End If
            j = j + 1
        Next
    End Sub

    Private Sub MyUom1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyUom1.Click, MyUom2.Click, MyUom3.Click, MyUom4.Click
        Dim Uom As MyUom = CType(sender, MyUom)
        ' UOM and Price are only meaningful to the caller after an OK result.
        Me.UOM = Uom.UomId
        Price = Uom.Price
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
