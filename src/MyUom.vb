' Shows one unit of measure of an item as a bordered label painted with the item name, price,
' currency symbol and unit. Hovering switches to the second colour pair and leaving restores the
' first. A click or Performclick highlights this tile and resets every sibling MyUom to the first
' pair. The first-pair setters apply their colour at once, while the second pair only shows on
' hover or click.
Imports DevComponents.DotNetBar.Controls
Imports CustomClass
Public Class MyUom
    Inherits Label
    Dim IsEnter As Boolean = False
    Public ItemID As String = ""
    Public ItemName As String = ""
    Public UomId As String = ""
    Public Price As Double = 0
    Public Sub New()
        Me.DoubleBuffered = True
        AutoSize = False
        AutoSize = False
        Text = ""
        Me.Dock = DockStyle.Fill
        Me.Margin = New Padding(10, 10, 10, 10)
        Me.Font = New Font("Khmer OS System", 12)
    End Sub
    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        ' The brush uses the current ForeColor, so hover and click colour changes show in the
        ' text; the border uses POS_COLOR2.
        Using f As New StringFormat(), b As New SolidBrush(ForeColor), p As New Pen(POS_COLOR2)
            f.Alignment = StringAlignment.Center
            f.LineAlignment = StringAlignment.Center
            ' The first line is the item name; the second is the currency symbol, the price
            ' formatted with POS_DEC_PRICE decimals, a slash and UomId.
            Dim TXT As String = ItemName & Chr(13) & Chr(10) & POS_CUR_SYM & " " & ToDoubleFormat(Price, POS_DEC_PRICE) & " / " & UomId
            pe.Graphics.DrawString(TXT, Font, b, DisplayRectangle, f)
            ' The rectangle is one pixel smaller so the right and bottom border edges stay inside
            ' the client area.
            Dim r As Rectangle = New Rectangle(0, 0, Width - 1, Height - 1)
            pe.Graphics.DrawRectangle(p, r)
        End Using
        ' Text is emptied in the constructor, so the base painting adds no text over the custom
        ' drawing.
        MyBase.OnPaint(pe)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        IsEnter = True
        Me.BackColor = _BACK_COLOR2
        Me.ForeColor = _TEXT_COLOR2
        MyBase.OnMouseEnter(e)
    End Sub
    Private Sub Clear_Selected()
        Try
            ' Every sibling must be a MyUom; an exception from the cast or from a missing parent
            ' is ignored, leaving the siblings unchanged.
            Dim ctrLst As List(Of MyUom) = (From ctr As MyUom In Me.Parent.Controls Where ctr IsNot Me Select DirectCast(ctr, MyUom)).ToList()
            ctrLst.ForEach(Sub(r)
                               r.IsEnter = False
                               r.BackColor = r._BACK_COLOR1
                               r.ForeColor = r._TEXT_COLOR1
                           End Sub)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Leaving restores the first colours even after a click, so the click highlight lasts only
    ''' until the pointer leaves.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        IsEnter = False
        Me.BackColor = _BACK_COLOR1
        Me.ForeColor = _TEXT_COLOR1
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        IsEnter = True
        Me.BackColor = BACK_COLOR2
        Me.ForeColor = TEXT_COLOR2
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Public Sub Performclick()
        IsEnter = True
        Me.BackColor = BACK_COLOR2
        Me.ForeColor = TEXT_COLOR2
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub
    Dim _TEXT_COLOR1 As Color = Color.White
    ''' <summary>
    ''' Setting this applies the colour immediately, unlike TEXT_COLOR2, which shows only on hover
    ''' or click.
    ''' </summary>
    Property TEXT_COLOR1() As Color
        Get
            Return _TEXT_COLOR1
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR1 = value
            Me.ForeColor = _TEXT_COLOR1
        End Set
    End Property
    Dim _TEXT_COLOR2 As Color = Color.White
    Property TEXT_COLOR2() As Color
        Get
            Return _TEXT_COLOR2
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR2 = value
        End Set
    End Property
    Dim _BACK_COLOR1 As Color = Color.FromArgb(34, 43, 53)
    Property BACK_COLOR1() As Color
        Get
            Return _BACK_COLOR1
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR1 = value
            Me.BackColor = _BACK_COLOR1
        End Set
    End Property
    Dim _BACK_COLOR2 As Color = Color.FromArgb(34, 43, 53)
    Property BACK_COLOR2() As Color
        Get
            Return _BACK_COLOR2
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR2 = value
        End Set
    End Property
    ''' <summary>
    ''' The setter ignores the value given and always sets the hand cursor.
    ''' </summary>
    Public Overrides Property Cursor As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(value As Cursor)
            MyBase.Cursor = Cursors.Hand
        End Set
    End Property
End Class
