' Draws one outlet tile as a self-painted Label and keeps the data used to number its bills.
' OnPaint draws the border, a name bar, a time or "Available" line and an idle or busy picture.
' DAT_START picks between the idle and busy forms, and GET_IMG scales the picture using the text
' size OnPaint measured. A click loads DS, stores a clone in the grandparent CTR_OTL's
' OTL_SELECTED and repaints every sibling so only the matching tile shows the highlight border.
' NEW_LINE and NEW_BILL_ID need DS to be loaded by a click first.
Imports CustomClass

Public Class MyOtl
    Inherits Label
    Dim IsEnter As Boolean = False
    Public BILL_SELECTED As Integer = 1
    Public CUS_COUNT As Integer = 1
    Public DS As DataSet = Nothing
    ''' <summary>
    ''' Left at the default DateTime, this marks the outlet as idle; any other value is treated as
    ''' the busy start time.
    ''' </summary>
    Public DAT_START As DateTime = New DateTime
    ''' <summary>
    ''' Written by OnPaint and read by GET_IMG, so scaling depends on the measurement from the
    ''' current paint.
    ''' </summary>
    Private textSize As Size
    Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        Me.AutoSize = False
    End Sub

    Protected Overrides Sub OnPaint(pe As System.Windows.Forms.PaintEventArgs)
        Dim _sf As New StringFormat
        _sf.Alignment = StringAlignment.Center
        _sf.LineAlignment = StringAlignment.Center
        ' The tile expects to sit two levels below a CTR_OTL; a different grandparent type makes
        ' this cast fail.
        Dim Menu As CTR_OTL = Me.Parent.Parent
        Dim myFont As New Font("Khmer OS System", POS_FONT.Size)
        textSize = TextRenderer.MeasureText(Me.Text, myFont)
        Dim CL_CLOR As Color = Color.FromArgb(30, 34, 43, 53)
        If Not IsNothing(Menu) Then
            If Not IsNothing(Menu.OTL_SELECTED) Then
                ' Compared by Name because OTL_SELECTED holds a clone, never this instance.
                If Menu.OTL_SELECTED.Name = Me.Name Then CL_CLOR = POS_COLOR1
            End If
        End If
        Using pn As New Pen(CL_CLOR)
            pe.Graphics.DrawRectangle(pn, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
        ' The bottom three text-line heights are reserved: one for the name bar and two for the
        ' time below it. With Height 150 and text height 20, the name spans y 88–108 and the time
        ' spans y 108–148.
        Dim recText_Name As New Rectangle(1, Me.Height - (textSize.Height * 3) - 2, Me.Width - 2, textSize.Height)
        Dim recText_Time As New Rectangle(1, Me.Height - (textSize.Height * 2) - 2, Me.Width - 2, textSize.Height * 2)
        If DAT_START = New DateTime Then CL_CLOR = POS_COLOR2 Else CL_CLOR = POS_COLOR1
        Using br As New SolidBrush(CL_CLOR)
            pe.Graphics.FillRectangle(br, recText_Name)
        End Using
        pe.Graphics.DrawString(Me.Text, myFont, Brushes.White, recText_Name, _sf)
        Dim MITime As String = If(DAT_START = New DateTime, "Available", DAT_START.ToString("dd-MMM-yyyy hh:mm:ss tt"))
        Using br As New SolidBrush(CL_CLOR)
            pe.Graphics.DrawString(MITime, myFont, br, recText_Time, _sf)
        End Using
        Dim IPath As String = If(DAT_START = New DateTime, Application.StartupPath + "\File\IMG\SYS_MENU\OTL_DEF.PNG", Application.StartupPath + "\File\IMG\SYS_MENU\OTL_DEF_BUSY.PNG")
        If FileExists(IPath) Then
            Dim src As Bitmap = SafeImageFromFile(IPath)
            Dim img As Bitmap = GET_IMG(src)
            ' The source can be released once GET_IMG has made its own scaled copy.
            If Not IsNothing(src) Then src.Dispose()
            If Not IsNothing(img) Then
                Dim X_img As Integer = (Me.Width - img.Width) / 2
                ' Centers the picture in the space above the three text lines; the division is
                ' rounded when assigned to Integer.
                Dim Y_img As Integer = (Me.Height - (textSize.Height * 3) - img.Height) / 2
                pe.Graphics.DrawImage(img, X_img, Y_img)
                If DAT_START <> New DateTime And CUS_COUNT > 0 Then
                    _sf.Alignment = StringAlignment.Far
                    _sf.LineAlignment = StringAlignment.Center
                    Using br As New SolidBrush(POS_COLOR1)
                        ' The customer count is right-aligned in the strip to the left of the
                        ' picture, which is X_img pixels wide.
                        pe.Graphics.DrawString(CUS_COUNT, myFont, br, New Rectangle(0, Y_img, X_img, img.Height), _sf)
                    End Using
                End If
                img.Dispose()
            End If
        End If
        myFont.Dispose()
        _sf.Dispose()

    End Sub
    ''' <summary>
    ''' Scales the picture to the height above the text and changes the width by the same
    ''' percentage, then caps the width at the tile width and shrinks the height to match. For
    ''' example, a 100x200 image with available height 90 gives P_H 55 and a 45x90 result. A
    ''' non-positive size makes new Bitmap throw, so the function returns Nothing.
    ''' </summary>
    Private Function GET_IMG(ByVal B As Bitmap) As Bitmap
        Try
            Dim pic As New Bitmap(B)
            Dim NEW_W As Integer = B.Width
            Dim P_H As Double = 0
            Dim NEW_H As Integer = Me.Height - (textSize.Height * 3)
            If B.Height > NEW_H Then
                P_H = ((B.Height - NEW_H) * 100) / B.Height
                NEW_W = NEW_W - (NEW_W * P_H / 100)
            Else
                P_H = ((NEW_H - B.Height) * 100) / B.Height
                NEW_W = NEW_W + (NEW_W * P_H / 100)
            End If
            If NEW_W > Me.Width Then
                Dim P_W As Double = ((NEW_W - Me.Width) * 100) / NEW_W
                NEW_W = Me.Width
                NEW_H = NEW_H - (NEW_H * P_W / 100)
            End If

            Dim PIC2 As New Bitmap(NEW_W, NEW_H)
            Dim gfx As Graphics = Graphics.FromImage(PIC2)
            gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            gfx.DrawImage(pic, 0, 0, PIC2.Width, PIC2.Height)
            gfx.Dispose()
            pic.Dispose()
            Return PIC2
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Protected Overrides Sub OnClick(e As EventArgs)
        Dim Menu As CTR_OTL = Me.Parent.Parent
        ' DS is loaded before cloning so the clone stored in OTL_SELECTED carries it.
        DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        Menu.OTL_SELECTED = Me.Clone
        ' Repainting runs after OTL_SELECTED changes so the old tile loses its border and this
        ' tile gains it.
        Call Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Public Function Clone() As MyOtl

        Dim ob As New MyOtl
        ob.Name = Me.Name
        ob.Text = Me.Text
        ob.DAT_START = Me.DAT_START
        ob.CUS_COUNT = Me.CUS_COUNT
        ' The clone shares the same DataSet reference rather than a copy.
        ob.DS = Me.DS
        ob.BILL_SELECTED = Me.BILL_SELECTED
        Return ob
    End Function
    Private Sub Clear_Selected()
        Try
            ' Any failure, such as having no parent, is swallowed and nothing is repainted.
            Dim ctl As List(Of Control) = Me.Parent.Controls.Cast(Of Control)().ToList
            ctl.ForEach(Sub(b As Control)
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

    Public Function NEW_LINE() As Integer
        NEW_LINE = 1
        ' The next line number comes from the database maximum for this outlet and bill plus one,
        ' or 0 plus one when there are none.
        Dim TB As DataTable = GetTable("pos_bill_det T1", "COALESCE(MAX(T1.int_line),0) + 1 AS LINE", Nothing, {"T1.var_otlid", "=", Me.Name, "AND", "T1.int_billid", "=", BILL_SELECTED}, Nothing, Nothing)
        If TB.Rows.Count > 0 Then
            NEW_LINE = ToDouble(TB(0)(0), 0)
        End If
        Dim ROW_NEW As DataRow = Me.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r As DataRow) r("int_billid") = BILL_SELECTED And r("int_line") = NEW_LINE).FirstOrDefault
        If Not IsNothing(ROW_NEW) Then NEW_LINE = Me.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r As DataRow) r("int_billid") = BILL_SELECTED).Select(Function(r As DataRow) ToDouble(r("int_line"), 0)).Max + 1
    End Function
    Public Function NEW_BILL_ID() As Integer
        NEW_BILL_ID = 1

        Dim TB As DataTable = GetTable("pos_bill T1", "COALESCE(MAX(T1.int_billid),0) + 1 AS LINE", Nothing, {"T1.var_otlid", "=", Me.Name}, Nothing, Nothing)
        If TB.Rows.Count > 0 Then
            NEW_BILL_ID = ToDouble(TB(0)(0), 0)
        End If
        Dim ROW_NEW As DataRow = Me.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r As DataRow) r("int_billid") = NEW_BILL_ID).FirstOrDefault
        ' The local fallback takes the maximum over every row of table 0, without filtering by
        ' outlet.
        If Not IsNothing(ROW_NEW) Then NEW_BILL_ID = Me.DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(r As DataRow) ToDouble(r("int_billid"), 0)).Max + 1
    End Function

    Public Sub REFRESH_OTL()

    End Sub

End Class
