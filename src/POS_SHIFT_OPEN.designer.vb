<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_SHIFT_OPEN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_SHIFT_OPEN))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.L_SHIFTID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.T_SHIFTID = New System.Windows.Forms.TextBox()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.T_SHIFTNAME = New System.Windows.Forms.TextBox()
        Me.L_SHIFTNAME = New System.Windows.Forms.Label()
        Me.L_AMT = New System.Windows.Forms.Label()
        Me.TBL = New CustomClass.MyTableLayoutPanel()
        Me.L_FROM = New System.Windows.Forms.Label()
        Me.L_TO = New System.Windows.Forms.Label()
        Me.D_FROM = New System.Windows.Forms.DateTimePicker()
        Me.D_TO = New System.Windows.Forms.DateTimePicker()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.L_TITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(405, 40)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(340, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(62, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'L_TITLE
        '
        Me.L_TITLE.BackColor = System.Drawing.Color.Transparent
        Me.L_TITLE.Dock = System.Windows.Forms.DockStyle.Left
        Me.L_TITLE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TITLE.Location = New System.Drawing.Point(0, 0)
        Me.L_TITLE.Name = "L_TITLE"
        Me.L_TITLE.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.L_TITLE.Size = New System.Drawing.Size(236, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Shift Opening"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(23, 58)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(158, 29)
        Me.L_ID.TabIndex = 2
        Me.L_ID.Text = "Shift Transaction ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_SHIFTID
        '
        Me.L_SHIFTID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SHIFTID.Location = New System.Drawing.Point(23, 93)
        Me.L_SHIFTID.Name = "L_SHIFTID"
        Me.L_SHIFTID.Size = New System.Drawing.Size(158, 29)
        Me.L_SHIFTID.TabIndex = 3
        Me.L_SHIFTID.Text = "Shift ID"
        Me.L_SHIFTID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(187, 58)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(206, 29)
        Me.T_ID.TabIndex = 4
        Me.T_ID.Text = "NEW"
        '
        'T_SHIFTID
        '
        Me.T_SHIFTID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SHIFTID.Location = New System.Drawing.Point(187, 93)
        Me.T_SHIFTID.Name = "T_SHIFTID"
        Me.T_SHIFTID.ReadOnly = True
        Me.T_SHIFTID.Size = New System.Drawing.Size(206, 29)
        Me.T_SHIFTID.TabIndex = 5
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(343, 472)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(50, 50)
        Me.B_CANCEL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CANCEL.TabIndex = 11
        Me.B_CANCEL.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_OK.Image = CType(resources.GetObject("B_OK.Image"), System.Drawing.Image)
        Me.B_OK.Location = New System.Drawing.Point(287, 472)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(50, 50)
        Me.B_OK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_OK.TabIndex = 10
        Me.B_OK.TabStop = False
        '
        'TouchKeyboard1
        '
        Me.TouchKeyboard1.FloatingLocation = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Location = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Text = ""
        '
        'T_SHIFTNAME
        '
        Me.T_SHIFTNAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SHIFTNAME.Location = New System.Drawing.Point(187, 128)
        Me.T_SHIFTNAME.Name = "T_SHIFTNAME"
        Me.T_SHIFTNAME.ReadOnly = True
        Me.T_SHIFTNAME.Size = New System.Drawing.Size(206, 29)
        Me.T_SHIFTNAME.TabIndex = 13
        '
        'L_SHIFTNAME
        '
        Me.L_SHIFTNAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SHIFTNAME.Location = New System.Drawing.Point(23, 128)
        Me.L_SHIFTNAME.Name = "L_SHIFTNAME"
        Me.L_SHIFTNAME.Size = New System.Drawing.Size(158, 29)
        Me.L_SHIFTNAME.TabIndex = 12
        Me.L_SHIFTNAME.Text = "Shift Name"
        Me.L_SHIFTNAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_AMT
        '
        Me.L_AMT.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_AMT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT.ForeColor = System.Drawing.Color.White
        Me.L_AMT.Location = New System.Drawing.Point(23, 232)
        Me.L_AMT.Name = "L_AMT"
        Me.L_AMT.Size = New System.Drawing.Size(370, 35)
        Me.L_AMT.TabIndex = 14
        Me.L_AMT.Text = "Cash In Amount"
        Me.L_AMT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBL
        '
        Me.TBL.AutoScroll = True
        Me.TBL.ColumnCount = 2
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 210.0!))
        Me.TBL.Location = New System.Drawing.Point(23, 273)
        Me.TBL.Name = "TBL"
        Me.TBL.RowCount = 1
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL.Size = New System.Drawing.Size(370, 191)
        Me.TBL.TabIndex = 15
        '
        'L_FROM
        '
        Me.L_FROM.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_FROM.Location = New System.Drawing.Point(23, 163)
        Me.L_FROM.Name = "L_FROM"
        Me.L_FROM.Size = New System.Drawing.Size(158, 29)
        Me.L_FROM.TabIndex = 16
        Me.L_FROM.Text = "From Time"
        Me.L_FROM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TO
        '
        Me.L_TO.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TO.Location = New System.Drawing.Point(23, 196)
        Me.L_TO.Name = "L_TO"
        Me.L_TO.Size = New System.Drawing.Size(158, 29)
        Me.L_TO.TabIndex = 18
        Me.L_TO.Text = "To Time"
        Me.L_TO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_FROM
        '
        Me.D_FROM.CustomFormat = "hh:mm tt"
        Me.D_FROM.Enabled = False
        Me.D_FROM.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.D_FROM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_FROM.Location = New System.Drawing.Point(187, 163)
        Me.D_FROM.Name = "D_FROM"
        Me.D_FROM.Size = New System.Drawing.Size(206, 29)
        Me.D_FROM.TabIndex = 41
        '
        'D_TO
        '
        Me.D_TO.CustomFormat = "hh:mm tt"
        Me.D_TO.Enabled = False
        Me.D_TO.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.D_TO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_TO.Location = New System.Drawing.Point(187, 196)
        Me.D_TO.Name = "D_TO"
        Me.D_TO.Size = New System.Drawing.Size(206, 29)
        Me.D_TO.TabIndex = 42
        '
        'POS_SHIFT_OPEN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 535)
        Me.Controls.Add(Me.D_TO)
        Me.Controls.Add(Me.D_FROM)
        Me.Controls.Add(Me.L_TO)
        Me.Controls.Add(Me.L_FROM)
        Me.Controls.Add(Me.TBL)
        Me.Controls.Add(Me.L_AMT)
        Me.Controls.Add(Me.T_SHIFTNAME)
        Me.Controls.Add(Me.L_SHIFTNAME)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_SHIFTID)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_SHIFTID)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_SHIFT_OPEN"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "POS_SHIFT_OPEN"
        Me.Text = "Shift Opening"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents L_SHIFTID As System.Windows.Forms.Label
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_SHIFTID As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents T_SHIFTNAME As System.Windows.Forms.TextBox
    Friend WithEvents L_SHIFTNAME As System.Windows.Forms.Label
    Friend WithEvents L_AMT As System.Windows.Forms.Label
    Friend WithEvents TBL As CustomClass.MyTableLayoutPanel
    Friend WithEvents L_FROM As System.Windows.Forms.Label
    Friend WithEvents L_TO As System.Windows.Forms.Label
    Friend WithEvents D_FROM As System.Windows.Forms.DateTimePicker
    Friend WithEvents D_TO As System.Windows.Forms.DateTimePicker
End Class
