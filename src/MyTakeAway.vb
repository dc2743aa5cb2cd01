' Displays one take-away order as a label that also carries the customer's details and a DataSet
' of its bills and bill lines. A click outside REC_LOC reloads that DataSet through a stored
' procedure keyed by the control's Name. It then hands a copy of the order to the CTR_TAKE_AWAY
' two levels up as OTL_SELECTED and repaints the siblings. A click inside REC_LOC instead opens a
' drop-down showing the address. NEW_BILL_ID and NEW_LINE merge database maximums with rows
' already in DS, so DS must be loaded first by a click, Performclick or NEW_TAKE_AWAY.
Imports DevComponents.DotNetBar.Controls
Imports CustomClass
Public Class MyTakeAway
    Inherits Label
    Dim IsEnter As Boolean = False
    ''' <summary>
    ''' The bill inside this order that NEW_LINE numbers lines for; starts at 1.
    ''' </summary>
    Public BILL_SELECTED As Integer = 1
    Public CUS_ID As String = ""
    Public CUS_NAME As String = ""
    Public CUS_TEL As String = ""
    Public CUS_ADDR As String = ""
    ''' <summary>
    ''' Table 0 rows carry int_billid and table 1 rows carry int_billid and int_line; NEW_BILL_ID
    ''' and NEW_LINE read them.
    ''' </summary>
    Public DS As DataSet = Nothing
    Public DAT_START As Date = Nothing
    ''' <summary>
    ''' Client-coordinate area where a click opens the address popup instead of selecting the order.
    ''' </summary>
    Dim REC_LOC As New Rectangle
    Public Sub New()
        Me.DoubleBuffered = True
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Copies B and redraws it stretched into a D-by-D square with bicubic interpolation, so the
    ''' aspect ratio is not kept.
    ''' </summary>
    Private Function GET_IMG(B As Bitmap, D As Integer) As Bitmap
        Dim s As New Bitmap(B)
        Dim bm As New Bitmap(D, D)
        Dim g As Graphics = Graphics.FromImage(bm)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(s, 0, 0, bm.Width, bm.Height)
        Return bm
    End Function

    ''' <summary>
    ''' Kept as fields so the next click can dispose the previous popup and CLOSE_CLICK can hide the
    ''' current one.
    ''' </summary>
    Dim popup1 As ToolStripDropDown
    Dim host1 As ToolStripControlHost
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' MousePosition is in screen coordinates, so it is converted before testing against
        ' REC_LOC.
        Dim _Point As Point = Me.PointToClient(MousePosition)
        If REC_LOC.Contains(_Point) Then
            If popup1 IsNot Nothing Then popup1.Dispose()
            popup1 = New ToolStripDropDown
            popup1.Items.Clear()
            Dim tbl1 As New MyTableLayoutPanel
            tbl1.Dock = DockStyle.Fill
            ' Twice the label's width and its height; row 0 is a fixed 50 pixels for the close
            ' image, and row 1 takes the rest for the address.
            tbl1.Size = New Size(Me.Width * 2, Me.Height)
            tbl1.ColumnCount = 1
            tbl1.RowCount = 2
            tbl1.ColumnStyles.Clear()
            tbl1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            tbl1.RowStyles.Clear()
            tbl1.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            tbl1.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            Dim pic1 As New PictureBox
            pic1.Dock = DockStyle.Right
            pic1.Size = New Size(50, 50)
            pic1.SizeMode = PictureBoxSizeMode.Zoom
            pic1.ImageLocation = Application.StartupPath & "\File\IMG\SYS_MENU\CLOSE.PNG"
            AddHandler pic1.Click, AddressOf CLOSE_CLICK
            tbl1.Controls.Add(pic1, 0, 0)

            Dim lbl1 As New Label()
            lbl1.AutoSize = False
            lbl1.Dock = DockStyle.Fill
            lbl1.Text = CUS_ADDR
            lbl1.TextAlign = System.Drawing.ContentAlignment.TopLeft
            lbl1.Font = New Font("Khmer OS System", 10)
            ' The font created here is disposed together with the label.
            AddHandler lbl1.Disposed, Sub() lbl1.Font.Dispose()
            tbl1.Controls.Add(lbl1, 0, 1)

            host1 = New ToolStripControlHost(tbl1)
            host1.Margin = System.Windows.Forms.Padding.Empty
            host1.Padding = System.Windows.Forms.Padding.Empty
            ' Auto-size is off and the size is copied so the drop-down matches the table exactly.
            host1.AutoSize = False
            host1.Size = tbl1.Size
            popup1.Size = tbl1.Size
            popup1.Items.Add(host1)
            popup1.Show(Me, 0, Height)
            ' Returning here keeps a popup click from selecting the order or raising Click.
            Return
        End If
        ' The grandparent must be a CTR_TAKE_AWAY, or this conversion throws.
        Dim X As CTR_TAKE_AWAY = Me.Parent.Parent
        Me.DS = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        ' A copy is handed over, so later field changes here do not reach it, though both share
        ' the same DS object.
        X.OTL_SELECTED = Me.Clone
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    ''' <summary>
    ''' Runs the same selection path as a click outside REC_LOC, passing Nothing as the event
    ''' arguments to Click handlers.
    ''' </summary>
    Public Sub Performclick()
        Dim X As CTR_TAKE_AWAY = Me.Parent.Parent
        Me.DS = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        X.OTL_SELECTED = Me.Clone
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub
    ''' <summary>
    ''' Copies only the order's data fields; parent, size and colours are not copied, and DS is
    ''' shared by reference.
    ''' </summary>
    Public Function Clone() As MyTakeAway
        Dim CTR As New MyTakeAway
        CTR.Name = Me.Name
        CTR.Text = Me.Text
        CTR.DAT_START = Me.DAT_START
        CTR.CUS_ID = Me.CUS_ID
        CTR.CUS_NAME = Me.CUS_NAME
        CTR.CUS_TEL = Me.CUS_TEL
        CTR.CUS_ADDR = Me.CUS_ADDR
        CTR.DS = Me.DS
        CTR.BILL_SELECTED = Me.BILL_SELECTED
        Return CTR
    End Function
    Private Sub Clear_Selected()
        Try
            ' Refreshes every sibling, this one included; any exception, such as having no parent,
            ' is ignored.
            Dim ctrLst As List(Of Control) = (From ctr In Me.Parent.Controls Select DirectCast(ctr, Control)).ToList()
            ctrLst.ForEach(Sub(r) r.Refresh())
        Catch ex As Exception

        End Try
    End Sub
    Property ForeColor_Seleted() As Color = Color.White
    Property Selected_BackColor() As Color = Color.FromArgb(34, 43, 53)
    Public Function NEW_LINE() As Integer
        Dim LINE As Integer = 1
        Dim DT As DataTable = GetTable("pos_bill_det T1", "COALESCE(MAX(T1.int_line),0) + 1 AS LINE", Nothing, {"T1.var_otlid", "=", Me.Name, "AND", "T1.int_billid", "=", BILL_SELECTED}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            LINE = ((ToDouble(DT(0)(0), 0)))
        End If
        Dim NLINE = DS.Tables(1).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r("int_billid") = BILL_SELECTED And r("int_line") = LINE)
        If Not IsNothing(NLINE) Then
            LINE = (DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = BILL_SELECTED).Max(Function(r) ToDouble(r("int_line"), 0)).ToString()) + 1
        End If
        Return LINE
    End Function
    Public Function NEW_BILL_ID() As Integer
        Dim BILL_ID As Integer = 1
        ' Takes the next bill id from the database for this order; if DS table 0 already has that
        ' id, it uses the max over all of table 0 plus 1, e.g. 3 becomes 5 when DS holds bills 3
        ' and 4.
        Dim DT As DataTable = GetTable("pos_bill T1", "COALESCE(MAX(T1.int_billid),0) + 1 AS LINE", Nothing, {"T1.var_otlid", "=", Me.Name}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            BILL_ID = ((ToDouble(DT(0)(0), 0)))
        End If
        Dim NLINE = DS.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r("int_billid") = BILL_ID)
        If Not IsNothing(NLINE) Then
            BILL_ID = (DS.Tables(0).Rows.Cast(Of DataRow).Max(Function(r) ToDouble(r("int_billid"), 0)).ToString()) + 1
        End If
        Return BILL_ID
    End Function
    ''' <summary>
    ''' Loads the DataSet for the name "NEW" and clears both tables, keeping their columns while
    ''' starting the order with no bills or lines.
    ''' </summary>
    Public Sub NEW_TAKE_AWAY()
        Me.Name = "NEW"
        Me.DS = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        DS.Tables(0).Rows.Clear()
        DS.Tables(1).Rows.Clear()
    End Sub
    Private Sub CLOSE_CLICK(sender As Object, e As EventArgs)
        popup1.Hide()
    End Sub
End Class
