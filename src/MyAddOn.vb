''' <summary>
''' A Label used as a clickable tile: it fills its cell, has a single border and centred text, and
''' stores an item's name, price, unit and tax or discount flags for its handlers. On mouse enter it
''' switches to a POS_COLOR1 background with white bold text. On leave it returns to a white
''' background with POS_COLOR2 text and a regular font. Font changes go through Apply_Font_Style,
''' which disposes the font it made before. The Cursor property always stays Hand.
''' </summary>
Public Class MyAddOn
    Inherits Label
    Private IsEnter As Boolean = False
    Private _OWN_FONT As Font = Nothing
    ''' <summary>
    ''' Builds the new font from the current family and size. The previous font is disposed only
    ''' after the new one is assigned, so the label never holds a disposed font. The font set in the
    ''' constructor is never stored in _OWN_FONT, so this method never disposes it.
    ''' </summary>
    Private Sub Apply_Font_Style(ByVal style As FontStyle)
        Dim oldFont As Font = _OWN_FONT
        _OWN_FONT = New Font(Font.FontFamily, Font.Size, style)
        Font = _OWN_FONT
        If oldFont IsNot Nothing Then oldFont.Dispose()
    End Sub
    ''' <summary>
    ''' Item attributes kept for whoever handles the tile; the label's look does not depend on them.
    ''' </summary>
    Public No_Disc As Boolean = False
    Public Is_VAT As Boolean = False
    Public Is_SCT As Boolean = False
    Public Is_SVC As Boolean = False
    Public UOM As String = ""
    Public Price As Double = 0
    Public ItemName As String = ""
    Public Sub New()
        DoubleBuffered = True
        AutoSize = False
        Dock = DockStyle.Fill
        Margin = New Padding(0, 10, 18, 10)
        Padding = New Padding()
        BackColor = Color.White
        BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        TextAlign = ContentAlignment.MiddleCenter
        Font = New Font("Khmer OS System", 10, FontStyle.Regular)
    End Sub
    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        MyBase.OnPaint(pe)
    End Sub
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        Apply_Font_Style(FontStyle.Bold)
        IsEnter = True
        BackColor = POS_COLOR1
        ForeColor = Color.White
        ' The base call comes after the colour change, so MouseEnter handlers already see the
        ' hovered look.
        MyBase.OnMouseEnter(e)
    End Sub
    Private Sub Clear_Selected()
        Try
            ' The search covers siblings under the same parent. Cast throws if the parent holds
            ' any control that is not a MyAddOn, and so does a missing Parent; the empty Catch
            ' then leaves every sibling as it was.
            Me.Parent.Controls.Cast(Of MyAddOn).Where(Function(r) r IsNot Me And TypeOf r Is MyAddOn).ToList.ForEach(Sub(r)
                                                                                                                         r.IsEnter = False
                                                                                                                         r.BackColor = Color.White
                                                                                                                         r.ForeColor = POS_COLOR2
                                                                                                                         Font = New Font(Font.FontFamily, Font.Size, FontStyle.Regular)
                                                                                                                     End Sub)
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        IsEnter = False
        BackColor = Color.White
        ForeColor = POS_COLOR2
        Apply_Font_Style(FontStyle.Regular)
        MyBase.OnMouseLeave(e)
    End Sub
    Private _TEXT_COLOR1 As System.Drawing.Color = Color.White
    ''' <summary>
    ''' Setting TEXT_COLOR1 also sets ForeColor at once; TEXT_COLOR2 only stores its value.
    ''' </summary>
    Property TEXT_COLOR1() As Color
        Get
            Return _TEXT_COLOR1
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR1 = value
            ForeColor = _TEXT_COLOR1
        End Set
    End Property
    Private _TEXT_COLOR2 As System.Drawing.Color = Color.White
    Property TEXT_COLOR2() As Color
        Get
            Return _TEXT_COLOR2
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR2 = value
        End Set
    End Property
    ''' <summary>
    ''' Setting BACK_COLOR1 applies it to BackColor at once. Hovering uses POS_COLOR1 and white
    ''' instead, so this colour lasts only until the first mouse enter or leave.
    ''' </summary>
    Private _BACK_COLOR1 As System.Drawing.Color = Color.FromArgb(34, 43, 53)
    Property BACK_COLOR1() As Color
        Get
            Return _BACK_COLOR1
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR1 = value
            BackColor = _BACK_COLOR1
        End Set
    End Property
    Private _BACK_COLOR2 As System.Drawing.Color = Color.FromArgb(34, 43, 53)
    Property BACK_COLOR2() As Color
        Get
            Return _BACK_COLOR2
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR2 = value
        End Set
    End Property

    Public Overrides Property Cursor As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(value As System.Windows.Forms.Cursor)
            ' Whatever value is given, the cursor is set to Hand.
            MyBase.Cursor = Cursors.Hand
        End Set
    End Property
End Class
