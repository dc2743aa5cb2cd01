' A pagination bar: arrow pictures sit in the outer columns and an inner table in the middle holds
' one picture per page. Setting PAGE_COUNT or PAGE_WIDTH rebuilds the strip through GeneratePage.
' Page clicks, arrow clicks and P_Performclick all end in P_CLICK, which moves the selected image
' and raises Click_Page. The selection is stored only as which page picture currently shows B2, so
' SELETED_PAGE and PAGE_CLICK find it by comparing image references.
Imports CustomClass
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class MyPage
    Inherits TableLayoutPanel
    Public Sub New()
        DoubleBuffered = True
        P_NEXT = New PictureBox With {.Dock = DockStyle.Fill, .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0), .SizeMode = PictureBoxSizeMode.Zoom, .Cursor = Cursors.Hand}
        P_PRE = New PictureBox With {.Dock = DockStyle.Fill, .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0), .SizeMode = PictureBoxSizeMode.Zoom, .Cursor = Cursors.Hand}
        AddHandler P_NEXT.MouseEnter, AddressOf P_ENTER
        AddHandler P_PRE.MouseEnter, AddressOf P_ENTER
        AddHandler P_NEXT.MouseLeave, AddressOf P_LEAVE
        AddHandler P_PRE.MouseLeave, AddressOf P_LEAVE
        AddHandler P_NEXT.Click, AddressOf PAGE_CLICK
        AddHandler P_PRE.Click, AddressOf PAGE_CLICK
        If Not DesignMode Then
            ' B1 is the image for unselected pages and B2 marks the selected page, so the
            ' selection logic depends on these two being distinct Bitmap references.
            B1 = SafeImageFromFile(Application.StartupPath + "\File\IMG\SYS_MENU\PAGINATION2.PNG")
            B2 = SafeImageFromFile(Application.StartupPath + "\File\IMG\SYS_MENU\PAGINATION1.PNG")
            P_NEXT.ImageLocation = Application.StartupPath + "\File\IMG\SYS_MENU\POS_NEXT.PNG"
            P_PRE.ImageLocation = Application.StartupPath + "\File\IMG\SYS_MENU\POS_PRE.PNG"
        End If
    End Sub
    Public B1 As Bitmap
    Public B2 As Bitmap
    Public TBL As MyTableLayoutPanel
    Public P_NEXT, P_PRE As PictureBox
    Public Event Click_Page(ByVal Page As Integer, ByVal Max As Integer)
    Private _PAGE_COUNT As Integer
    Public Property PAGE_COUNT As Integer
        Set(value As Integer)
            _PAGE_COUNT = value
            ' Each assignment rebuilds every page picture, so the selection always returns to page
            ' 1.
            GeneratePage()
        End Set
        Get
            Return _PAGE_COUNT
        End Get
    End Property
    Private _PAGE_WIDTH As Integer = 30
    Public Property PAGE_WIDTH As Integer
        Set(value As Integer)
            _PAGE_WIDTH = value
            GeneratePage()
        End Set
        Get
            Return _PAGE_WIDTH
        End Get
    End Property
    Public Sub GeneratePage()
        AutoScroll = False
        CellBorderStyle = Windows.Forms.TableLayoutPanelCellBorderStyle.None
        RowCount = 1
        RowStyles.Clear()
        RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        ColumnCount = 3
        ColumnStyles.Clear()
        ' The arrow columns are twice the control's height at the moment of the rebuild and are
        ' not recalculated when the control is resized later.
        ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, Height * 2))
        ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, Height * 2))
        Controls.Clear()
        ' Controls.Clear has already detached the old inner table, and disposing it also disposes
        ' its page pictures along with their handlers.
        If TBL IsNot Nothing Then TBL.Dispose()
        TBL = New MyTableLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = False, .CellBorderStyle = TableLayoutPanelCellBorderStyle.None, .Margin = New Padding(0, 0, 0, 0)}
        Controls.Add(P_PRE, 0, 0)
        Controls.Add(P_NEXT, 2, 0)
        Controls.Add(TBL, 1, 0)
        With TBL
            .RowCount = 1
            .RowStyles.Clear()
            .RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            .ColumnCount = 1
            .ColumnStyles.Clear()
            ' This leading 100% column, together with the one added after the loop, pads both
            ' sides of the fixed-width page columns so the pages stay centred. With 3 pages the
            ' result is filler, 3 page columns, filler, which is 5 columns.
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            .Controls.Clear()
            For J As Integer = 1 To _PAGE_COUNT
                TBL.ColumnCount += 1
                TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, _PAGE_WIDTH))
                Dim B As New PictureBox With {.Dock = DockStyle.Fill, .Cursor = Cursors.Hand, .Image = B1, .SizeMode = PictureBoxSizeMode.Zoom, .Tag = J, .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0), .Padding = New System.Windows.Forms.Padding(0, 0, 0, 0), .BorderStyle = BorderStyle.None}
                AddHandler B.Click, AddressOf P_CLICK
                ' After the increment, ColumnCount - 1 equals J, so page J goes in column J.
                ' Because only page pictures are added, page J's index in Controls is J - 1.
                .Controls.Add(B, .ColumnCount - 1, 0)
            Next
            TBL.ColumnCount += 1
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            If .Controls.Count > 0 Then
                ' The freshly built strip starts with page 1 selected.
                Dim FirstPic As PictureBox = CType(.Controls(0), PictureBox)
                FirstPic.Image = B2
                .Controls.Cast(Of PictureBox).Where(Function(r As PictureBox) r IsNot FirstPic).ToList.ForEach(Sub(r As PictureBox) r.Image = B1)
            End If
        End With
    End Sub
    Private Function GET_IMG() As Bitmap
        Dim Result As New Bitmap(_PAGE_WIDTH, _PAGE_WIDTH)
        With Graphics.FromImage(Result)
            .InterpolationMode = InterpolationMode.HighQualityBicubic
            .FillEllipse(New SolidBrush(Color.Blue), New Rectangle(0, 0, _PAGE_WIDTH, _PAGE_WIDTH))
        End With
        Return Result
    End Function
    Private Sub P_CLICK(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PIC As PictureBox = CType(sender, PictureBox)
        PIC.Image = B2
        ' Resetting every other picture to B1 keeps exactly one picture showing B2.
        TBL.Controls.Cast(Of PictureBox).Where(Function(r As PictureBox) r IsNot PIC).ToList.ForEach(Sub(r As PictureBox) r.Image = B1)
        ' The page number is the Controls index plus one. Max removes the two filler columns, so
        ' with 3 pages it is 5 - 2 = 3.
        RaiseEvent Click_Page(TBL.Controls.IndexOf(PIC) + 1, TBL.ColumnCount - 2)
    End Sub
    Public Sub P_Performclick(ByVal sender As Object)
        ' Passing Nothing is fine here because P_CLICK ignores the event arguments.
        P_CLICK(sender, Nothing)
    End Sub
    Private Sub P_ENTER(ByVal sender As Object, ByVal e As System.EventArgs)
        ' On hover the arrow switches to the "1" variant of its image, and P_LEAVE restores the
        ' plain one.
        If sender Is P_NEXT Then
            P_NEXT.ImageLocation = Application.StartupPath + "\File\IMG\SYS_MENU\POS_NEXT1.PNG"
        ElseIf sender Is P_PRE Then
            P_PRE.ImageLocation = Application.StartupPath + "\File\IMG\SYS_MENU\POS_PRE1.PNG"
        End If
    End Sub
    Private Sub P_LEAVE(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender Is P_NEXT Then
            P_NEXT.ImageLocation = Application.StartupPath + "\File\IMG\SYS_MENU\POS_NEXT.PNG"
        ElseIf sender Is P_PRE Then
            P_PRE.ImageLocation = Application.StartupPath + "\File\IMG\SYS_MENU\POS_PRE.PNG"
        End If
    End Sub
    Public Function SELETED_PAGE() As Integer
        ' When no page shows B2, for example when PAGE_COUNT is 0, this returns 1.
        Dim PIC As PictureBox = TBL.Controls.Cast(Of PictureBox).Where(Function(r As PictureBox) r.Image Is B2).FirstOrDefault
        If Not IsNothing(PIC) Then
            Return TBL.Controls.IndexOf(PIC) + 1
        Else
            Return 1
        End If
    End Function
    Private Sub PAGE_CLICK(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PIC As PictureBox = TBL.Controls.Cast(Of PictureBox).Where(Function(r As PictureBox) r.Image Is B2).FirstOrDefault
        If Not IsNothing(PIC) Then
            If sender Is P_NEXT Then
                ' The arrows stop at the last and first pages instead of wrapping around.
                If TBL.Controls.IndexOf(PIC) < TBL.Controls.Count - 1 Then
                    P_CLICK(TBL.Controls(TBL.Controls.IndexOf(PIC) + 1), e)
                End If
            ElseIf sender Is P_PRE Then
                If TBL.Controls.IndexOf(PIC) > 0 Then
                    P_CLICK(TBL.Controls(TBL.Controls.IndexOf(PIC) - 1), e)
                End If
            End If
        Else
            ' When no page is selected, either arrow selects page 1, as long as at least one page
            ' exists.
            If TBL.Controls.Count > 0 Then
                PIC = CType(TBL.Controls(0), PictureBox)
                P_CLICK(PIC, e)
            End If
        End If
    End Sub
End Class
