' Draws a clickable group tile as a self-painted Label. The tile fills its left area with its
' Image scaled by GET_IMG, or draws a default icon when it has none, and centers its text from x
' 50 onward. Hovering and clicking set BackColor to POS_COLOR1 and switch the text to the selected
' color. Clicking, or calling Performclick, marks this tile selected and resets every other group
' in the same parent, so at most one group stays selected.
Imports CustomClass

Public Class MyOtlGroup

    Inherits Label
    Dim IsEnter As Boolean = False
    Public IsSelected As Boolean = False
    Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        Me.AutoSize = False

    End Sub
    Protected Overrides Sub OnPaint(pe As System.Windows.Forms.PaintEventArgs)
        Dim _sf As New StringFormat
        _sf.Alignment = StringAlignment.Center
        _sf.LineAlignment = StringAlignment.Center
        Dim RECTEXT As New Rectangle(50, 1, Me.Width - 50, Me.Height - 1)
        Dim REC_BG As New Rectangle(0, 1, Me.Width - 50, Me.Height)
        If Not IsNothing(Me.Image) Then
            ' The scaled bitmap becomes a texture brush for the background rectangle; both are
            ' disposed after filling.
            Using bmp As Bitmap = GET_IMG(), t As New TextureBrush(bmp)
                pe.Graphics.FillRectangle(t, REC_BG)
            End Using
        Else
            If FileExists(Application.StartupPath & "\File\IMG\SYS_MENU\OTL_GRO_DEF.PNG") Then
                Dim img As Bitmap = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\OTL_GRO_DEF.PNG")
                ' Centers the icon vertically: with Height 40 and a 24 px icon, IX is 8.
                Dim IX As Integer = (Me.Height / 2) - (img.Height / 2)

                pe.Graphics.DrawImage(img, 10, IX)
                img.Dispose()
            End If
        End If

        Using f As New Font("Khmer OS System", POS_FONT.Size), br As New SolidBrush(If(IsEnter Or IsSelected, Me._ForeColor_Seleted, ForeColor)), p As New Pen(Color.FromArgb(30, 34, 43, 53))
            pe.Graphics.DrawString(Me.Text, f, br, RECTEXT, _sf)
            pe.Graphics.DrawRectangle(p, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
    End Sub
    Private Function GET_IMG() As Bitmap
        ' Stretches the image to the tile height and to the width less 50. The width is kept at
        ' least 1, because a zero-width Bitmap would throw.
        Dim pic As New Bitmap(Me.Image)
        Dim New_W As Integer = Me.Width - 50

        If New_W <= 0 Then New_W = 1
        Dim PIC2 As New Bitmap(New_W, Me.Height)
        Dim gfx As Graphics = Graphics.FromImage(PIC2)
        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gfx.DrawImage(pic, 0, 0, PIC2.Width, PIC2.Height)
        gfx.Dispose()
        pic.Dispose()

        Return PIC2
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        IsEnter = True
        Me.BackColor = POS_COLOR1
        Me.Refresh()
        MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' A selected tile keeps its highlight BackColor after the pointer leaves.
        If Not IsSelected Then Me.BackColor = Color.White
        IsEnter = False
        Me.Refresh()
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnClick(e As EventArgs)
        Me.BackColor = POS_COLOR1
        IsSelected = True
        Me.Refresh()
        ' This tile is marked and repainted first; clearing then touches only the other tiles.
        Call Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Public Sub Performclick()
        Me.BackColor = POS_COLOR1
        IsSelected = True
        Me.Refresh()
        Call Clear_Selected()
        ' Runs the same path as a real click, but Click handlers receive Nothing as their
        ' EventArgs.
        MyBase.OnClick(Nothing)
    End Sub
    Private Sub Clear_Selected()
        Try
            ' Every sibling is expected to be a MyOtlGroup. Any other control type makes the cast
            ' throw, and the exception is swallowed, leaving the other groups unchanged.
            Dim ctl As List(Of MyOtlGroup) = Me.Parent.Controls.Cast(Of MyOtlGroup)().Where(Function(r As MyOtlGroup) r IsNot Me).ToList
            ctl.ForEach(Sub(b As MyOtlGroup)
                            b.IsEnter = False
                            b.IsSelected = False
                            b.BackColor = Color.White
                            b.Refresh()
                        End Sub)
        Catch ex As Exception
        End Try
    End Sub


    Dim _ForeColor_Seleted As Color = Color.White
    Property ForeColor_Seleted As Color
        Set(value As Color)
            _ForeColor_Seleted = value
        End Set
        Get
            Return _ForeColor_Seleted
        End Get
    End Property
    Dim _Selected_BackColor As Color = Color.FromArgb(34, 43, 53)
    Property Selected_BackColor As Color
        Set(value As Color)
            _Selected_BackColor = value
        End Set
        Get
            Return _Selected_BackColor
        End Get
    End Property
    Dim _Price As Double = 0.0R
    Property Price As Double
        Set(value As Double)
            _Price = value
            ' Setting a price repaints the tile immediately.
            Me.Refresh()
        End Set
        Get
            Return _Price
        End Get
    End Property
End Class
