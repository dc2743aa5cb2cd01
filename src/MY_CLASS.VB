Imports MySql.Data.MySqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports CustomClass
Public Class MyGroup
    Inherits Label
    Private IsEnter As Boolean = False
    Public IsSelected As Boolean = False
    Public Sub New()
        Me.DoubleBuffered = True
        AutoSize = False
        BackColor = Color.White
    End Sub
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim height As Integer = Me.Height
        Dim width As Integer = If(Me.Width < Me.Height, 1, Me.Width - Me.Height)
        Dim RT As New Rectangle(height, 0, width, height)
        Dim Bit As Bitmap = Nothing
        If Not IsNothing(Image) Then
            Bit = GET_IMG(Image)
            Dim X As Integer = (Me.Height - Bit.Width) / 2
            Dim Y As Integer = (Me.Height - Bit.Height) / 2
            pe.Graphics.DrawImage(Bit, X, Y)
            Bit.Dispose()
        Else
            RT = Me.ClientRectangle
        End If
        Using bg As New SolidBrush(If(IsEnter Or IsSelected, POS_COLOR1, Color.White)), f As New Font("Khmer OS System", POS_FONT.Size), br As New SolidBrush(If(IsEnter Or IsSelected, ForeColor_Seleted, Me.ForeColor)), pn As New Pen(Color.FromArgb(30, 34, 43, 53))
            pe.Graphics.FillRectangle(bg, RT)
            pe.Graphics.DrawString(Text, f, br, RT, sf)
            pe.Graphics.DrawRectangle(pn, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
        sf.Dispose()
    End Sub
    Private Function GET_IMG(ByVal B As Bitmap) As Bitmap
        Try
            Dim Bit_Image As New Bitmap(B)
            Dim W As Integer = B.Width
            Dim p As Double = 0
            Dim H As Integer = (Me.Height)
            If B.Height > H Then
                p = ((B.Height - H) * 100) / B.Height
                W = W - ((W * p) / 100)
            Else
                p = ((H - B.Height) * 100) / B.Height
                W = W + ((W * p) / 100)
            End If

            If W > Me.Height Then
                p = ((W - Me.Height) * 100) / W
                W = Me.Height
                H = H - ((H * p) / 100)
            End If
            Dim NewImage As New Bitmap(W, H)
            Dim G As Graphics = Graphics.FromImage(NewImage)
            G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            G.DrawImage(Bit_Image, 0, 0, NewImage.Width, NewImage.Height)
            G.Dispose()
            Bit_Image.Dispose()
            Return NewImage
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        IsEnter = True
        Me.Refresh()
        MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        IsEnter = False
        Me.Refresh()
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        IsSelected = True
        Me.Refresh()
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Public Sub Performclick()
        IsSelected = True
        Me.Refresh()
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub
    Private Sub Clear_Selected()
        Try
            Dim dg As List(Of MyGroup) = Parent.Controls.Cast(Of MyGroup).ToList.Where(Function(r) r IsNot Me).ToList
            dg.ForEach(Sub(r)
                           r.IsEnter = False
                           r.IsSelected = False
                           r.Refresh()
                       End Sub)
        Catch ex As Exception

        End Try
    End Sub
    Private _ForeColor_Seleted As Color = Color.White
    Public Property ForeColor_Seleted As Color
        Get
            Return _ForeColor_Seleted
        End Get
        Set(ByVal value As Color)
            _ForeColor_Seleted = value
        End Set
    End Property
    Private _Selected_BackColor As Color = Color.FromArgb(&H22, &H2B, &H35)
    Public Property Selected_BackColor As Color
        Get
            Return _Selected_BackColor
        End Get
        Set(ByVal value As Color)
            _Selected_BackColor = value
        End Set
    End Property
    Private _Price As Double = 0
    Public Property Price As Double
        Get
            Return _Price
        End Get
        Set(ByVal value As Double)
            _Price = value
            Me.Refresh()
        End Set
    End Property
End Class
Public Class MyItem
    Inherits Label
    Private IsEnter As Boolean = False
    Public No_Disc, Is_VAT, Is_SCT, Is_SVC As Boolean

    Public DT_PRICE As DataTable
    Private textSize As Size

    Public Sub New()
        No_Disc = False
        Is_VAT = False
        Is_SCT = False
        Is_SVC = False
        Me.DoubleBuffered = True
        AutoSize = False
    End Sub
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Near
        Dim RT As New Rectangle(1, 1, Me.Width - 2, Me.Height - 40)

        Dim f As New Font("Khmer OS System", POS_FONT.Size)

        textSize = TextRenderer.MeasureText(Text, f)
        Dim iRec As New Rectangle(0, Me.Height - textSize.Height * 2 - 2, Me.Width, textSize.Height * 2 - 2)
        Dim sf1 As New StringFormat
        sf1.Alignment = StringAlignment.Center
        sf1.LineAlignment = StringAlignment.Center
        Using br As New SolidBrush(Me.ForeColor)
            pe.Graphics.DrawString(Text, f, br, iRec, sf1)
        End Using

        Dim Bit As Bitmap = Nothing
        If Not IsNothing(Image) Then
            Bit = GET_IMG(Image)
        ElseIf FileExists(Application.StartupPath & "\File\IMG\SYS_MENU\ITE_DEF.PNG") Then
            Using src As Bitmap = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\ITE_DEF.PNG")
                Bit = GET_IMG(src)
            End Using
        End If
        If Not IsNothing(Bit) Then
            Dim X As Integer = (Me.Width - Bit.Width) / 2
            Dim Y As Integer = (Me.Height - textSize.Height * 2 - Bit.Height) / 2

            pe.Graphics.DrawImage(Bit, X, Y)
            Bit.Dispose()
        End If

        If Not IsNothing(DT_PRICE) Then
            Dim min As Double = (From r As DataRow In DT_PRICE.Rows Select ToDouble(r("dou_price"), POS_DEC_PRICE)).Min
            Dim max As Double = (From r As DataRow In DT_PRICE.Rows Select ToDouble(r("dou_price"), POS_DEC_PRICE)).Max
            Dim PRICE_TXT As String
            If min <> max Then
                PRICE_TXT = POS_CUR_SYM & " " & ToDoubleFormat(min, POS_DEC_PRICE) & " -> " & POS_CUR_SYM & " " & ToDoubleFormat(max, POS_DEC_PRICE)
            Else
                PRICE_TXT = POS_CUR_SYM & " " & ToDoubleFormat(min, POS_DEC_PRICE)
            End If
            textSize = TextRenderer.MeasureText(PRICE_TXT, f)
            Dim iRec1 As New Rectangle(Me.Width - textSize.Width - 1, 1, textSize.Width, textSize.Height + 2)
            Using br As New SolidBrush(POS_COLOR1)
                pe.Graphics.FillRectangle(br, iRec1)
            End Using
            pe.Graphics.DrawString(PRICE_TXT, f, Brushes.White, iRec1, sf)

        End If
        If IsEnter Then
            Using pn As New Pen(POS_COLOR1, 2)
                pe.Graphics.DrawRectangle(pn, 1, 1, Me.Width - 2, Me.Height - 2)
            End Using
        Else
            Using pn As New Pen(POS_COLOR3, 1)
                pe.Graphics.DrawRectangle(pn, 0, 0, Me.Width - 1, Me.Height - 1)
            End Using
        End If
        f.Dispose()
        sf.Dispose()
        sf1.Dispose()
    End Sub
    Private Function GET_IMG(ByVal B As Bitmap) As Bitmap
        Try
            Dim Bit_Image As New Bitmap(B)
            Dim W As Integer = B.Width
            Dim p As Double = 0
            Dim H As Integer = (Me.Height - textSize.Height * 2)
            If B.Height > H Then
                p = ((B.Height - H) * 100) / B.Height
                W = W - ((W * p) / 100)
            Else
                p = ((H - B.Height) * 100) / B.Height
                W = W + ((W * p) / 100)
            End If

            If W > Me.Width Then
                p = ((W - Me.Width) * 100) / W
                W = Me.Width
                H = H - ((H * p) / 100)
            End If
            Dim NewImage As New Bitmap(W, H)
            Dim G As Graphics = Graphics.FromImage(NewImage)
            G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            G.DrawImage(Bit_Image, 0, 0, NewImage.Width, NewImage.Height)
            G.Dispose()
            Bit_Image.Dispose()
            Return NewImage
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        IsEnter = True
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Me.Refresh()
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Private Sub Clear_Selected()
        Try
            Dim dg = Parent.Controls.Cast(Of Object).Where(Function(r) If(TypeOf (r) Is MyItem, r.IsSelected, False) And r IsNot Me And TypeOf (r) Is MyItem).FirstOrDefault
            If Not IsNothing(dg) Then
                TryCast(dg, MyItem).IsEnter = False
                TryCast(dg, MyItem).Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        IsEnter = False
        Me.Refresh()
    End Sub
    Private _ForeColor_Seleted As Color = Color.White
    Public Property ForeColor_Seleted As Color
        Get
            Return _ForeColor_Seleted
        End Get
        Set(ByVal value As Color)
            _ForeColor_Seleted = value
        End Set
    End Property
    Private _Selected_BackColor As Color = Color.FromArgb(&H22, &H2B, &H35)
    Public Property Selected_BackColor As Color
        Get
            Return _Selected_BackColor
        End Get
        Set(ByVal value As Color)
            _Selected_BackColor = value
        End Set
    End Property
End Class

Public Class MyMenu
    Inherits Label
    Private IsEnter As Boolean = False
    Private IsSelect As Boolean = False
    Public IsRemember As Boolean = False
    Public Sub New()
        Me.DoubleBuffered = True
        AutoSize = False
    End Sub
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        textSize = TextRenderer.MeasureText(Text, Me.Font)
        Dim iRec As New Rectangle(0, Me.Height - textSize.Height * 2, Me.Width, textSize.Height * 2)

        Dim Bit As Bitmap = Nothing
        If IsNothing(Image) Then
            iRec = Me.DisplayRectangle
        Else
            Bit = GET_IMG(Image)
            Dim X As Integer = (Me.Width - Bit.Width) / 2
            Dim Y As Integer = (Me.Height - textSize.Height * 2 - Bit.Height) / 2
            pe.Graphics.DrawImage(Bit, X, Y)
            Bit.Dispose()
        End If
        Using br As New SolidBrush(Me.ForeColor)
            pe.Graphics.DrawString(Text, Me.Font, br, iRec, sf)
        End Using
        sf.Dispose()
    End Sub
    Dim textSize As New Size
    Private Function GET_IMG(ByVal B As Bitmap) As Bitmap
        Try
            Dim Bit_Image As New Bitmap(B)
            Dim W As Integer = B.Width
            Dim p As Double = 0
            Dim H As Integer = (Me.Height - textSize.Height * 2 - 8)
            If B.Height > H Then
                p = ((B.Height - H) * 100) / B.Height
                W = W - ((W * p) / 100)
            Else
                p = ((H - B.Height) * 100) / B.Height
                W = W + ((W * p) / 100)
            End If

            If W > Me.Width Then
                p = ((W - Me.Width) * 100) / W
                W = Me.Width
                H = H - ((H * p) / 100)
            End If
            Dim NewImage As New Bitmap(W, H)
            Dim G As Graphics = Graphics.FromImage(NewImage)
            G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            G.DrawImage(Bit_Image, 0, 0, NewImage.Width, NewImage.Height)
            G.Dispose()
            Bit_Image.Dispose()
            Return NewImage
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        IsEnter = True
        Me.BackColor = _BACK_COLOR2
        Me.ForeColor = _TEXT_COLOR2
        MyBase.OnMouseEnter(e)
    End Sub
    Private Sub Clear_Selected()
        Try
            Dim dg As List(Of MyMenu) = Parent.Controls.Cast(Of MyMenu).ToList.Where(Function(r) r IsNot Me).ToList
            dg.ForEach(Sub(r)
                           r.IsSelect = False
                           r.IsEnter = False
                           r.BackColor = r._BACK_COLOR1
                           r.ForeColor = r._TEXT_COLOR1
                       End Sub)
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        IsEnter = False
        If Not IsSelect Or Not IsRemember Then
            Me.BackColor = _BACK_COLOR1
            Me.ForeColor = _TEXT_COLOR1
        End If
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        IsSelect = True
        IsEnter = True
        Me.BackColor = BACK_COLOR2
        Me.ForeColor = TEXT_COLOR2
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Public Sub Performclick()
        IsSelect = True
        IsEnter = True
        Me.BackColor = BACK_COLOR2
        Me.ForeColor = TEXT_COLOR2
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub
    Private _TEXT_COLOR1 As Color = Color.White
    Public Property TEXT_COLOR1() As Color
        Get
            Return _TEXT_COLOR1
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR1 = value
            Me.ForeColor = _TEXT_COLOR1
        End Set
    End Property
    Private _TEXT_COLOR2 As Color = Color.White
    Public Property TEXT_COLOR2() As Color
        Get
            Return _TEXT_COLOR2
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR2 = value
        End Set
    End Property
    Private _BACK_COLOR1 As Color = Color.FromArgb(&H22, &H2B, &H35)
    Public Property BACK_COLOR1() As Color
        Get
            Return _BACK_COLOR1
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR1 = value
            Me.BackColor = _BACK_COLOR1
        End Set
    End Property
    Private _BACK_COLOR2 As Color = Color.FromArgb(&H22, &H2B, &H35)
    Public Property BACK_COLOR2() As Color
        Get
            Return _BACK_COLOR2
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR2 = value
        End Set
    End Property
    Public Overrides Property Cursor As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal value As Cursor)
            MyBase.Cursor = Cursors.Hand
        End Set
    End Property
End Class
