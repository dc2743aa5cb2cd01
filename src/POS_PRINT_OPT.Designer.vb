<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_PRINT_OPT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_PRINT_OPT))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.L_PRINTER = New System.Windows.Forms.Label()
        Me.L_NOC = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.T_NOC = New System.Windows.Forms.TextBox()
        Me.L_OPT = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.C_OPT = New System.Windows.Forms.ComboBox()
        Me.T_REMARK = New System.Windows.Forms.TextBox()
        Me.L_DESC = New System.Windows.Forms.Label()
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
        Me.Panel1.Size = New System.Drawing.Size(500, 40)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(435, 1)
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
        Me.L_TITLE.Size = New System.Drawing.Size(238, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Change Price"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PRINTER
        '
        Me.L_PRINTER.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRINTER.Location = New System.Drawing.Point(26, 58)
        Me.L_PRINTER.Name = "L_PRINTER"
        Me.L_PRINTER.Size = New System.Drawing.Size(166, 29)
        Me.L_PRINTER.TabIndex = 2
        Me.L_PRINTER.Text = "Printer Name"
        Me.L_PRINTER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_NOC
        '
        Me.L_NOC.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NOC.Location = New System.Drawing.Point(26, 93)
        Me.L_NOC.Name = "L_NOC"
        Me.L_NOC.Size = New System.Drawing.Size(166, 29)
        Me.L_NOC.TabIndex = 3
        Me.L_NOC.Text = "Number Of Copy"
        Me.L_NOC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(198, 58)
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(290, 29)
        Me.T_NAME.TabIndex = 4
        '
        'T_NOC
        '
        Me.T_NOC.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NOC.Location = New System.Drawing.Point(198, 93)
        Me.T_NOC.Name = "T_NOC"
        Me.T_NOC.Size = New System.Drawing.Size(290, 29)
        Me.T_NOC.TabIndex = 5
        '
        'L_OPT
        '
        Me.L_OPT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_OPT.Location = New System.Drawing.Point(26, 128)
        Me.L_OPT.Name = "L_OPT"
        Me.L_OPT.Size = New System.Drawing.Size(166, 29)
        Me.L_OPT.TabIndex = 6
        Me.L_OPT.Text = "Print Option"
        Me.L_OPT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(438, 271)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(50, 50)
        Me.B_CANCEL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CANCEL.TabIndex = 11
        Me.B_CANCEL.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_OK.Image = CType(resources.GetObject("B_OK.Image"), System.Drawing.Image)
        Me.B_OK.Location = New System.Drawing.Point(382, 271)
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
        'C_OPT
        '
        Me.C_OPT.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.C_OPT.FormattingEnabled = True
        Me.C_OPT.Items.AddRange(New Object() {"Preview", "Print Directly"})
        Me.C_OPT.Location = New System.Drawing.Point(198, 128)
        Me.C_OPT.Name = "C_OPT"
        Me.C_OPT.Size = New System.Drawing.Size(290, 29)
        Me.C_OPT.TabIndex = 13
        '
        'T_REMARK
        '
        Me.T_REMARK.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REMARK.Location = New System.Drawing.Point(198, 163)
        Me.T_REMARK.Multiline = True
        Me.T_REMARK.Name = "T_REMARK"
        Me.T_REMARK.Size = New System.Drawing.Size(290, 100)
        Me.T_REMARK.TabIndex = 15
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(26, 163)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(166, 29)
        Me.L_DESC.TabIndex = 14
        Me.L_DESC.Text = "Invoice Description"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'POS_PRINT_OPT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 330)
        Me.Controls.Add(Me.T_REMARK)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.C_OPT)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.L_OPT)
        Me.Controls.Add(Me.T_NOC)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.L_NOC)
        Me.Controls.Add(Me.L_PRINTER)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_PRINT_OPT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS_CHANGE_UOM"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents L_PRINTER As System.Windows.Forms.Label
    Friend WithEvents L_NOC As System.Windows.Forms.Label
    Friend WithEvents L_OPT As System.Windows.Forms.Label
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Public WithEvents T_NOC As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents C_OPT As System.Windows.Forms.ComboBox
    Public WithEvents T_REMARK As System.Windows.Forms.TextBox
    Friend WithEvents L_DESC As System.Windows.Forms.Label
End Class
