<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_LANG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_LANG))
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.P_CHECK3 = New System.Windows.Forms.PictureBox()
        Me.P_CHECK2 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.L_CH = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.L_EN = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.L_DEF = New System.Windows.Forms.Label()
        Me.L_SIZE = New System.Windows.Forms.Label()
        Me.L_FONT = New System.Windows.Forms.Label()
        Me.L_LANG = New System.Windows.Forms.Label()
        Me.C_FONT1 = New System.Windows.Forms.ComboBox()
        Me.C_FONT2 = New System.Windows.Forms.ComboBox()
        Me.C_FONT3 = New System.Windows.Forms.ComboBox()
        Me.T_SIZE1 = New System.Windows.Forms.TextBox()
        Me.T_SIZE2 = New System.Windows.Forms.TextBox()
        Me.T_SIZE3 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.L_KH = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.P_CHECK1 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.P_CHECK3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_CHECK2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_CHECK1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(324, 205)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(75, 25)
        Me.B_OK.TabIndex = 15
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(405, 205)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(75, 25)
        Me.B_CANCEL.TabIndex = 16
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.P_CHECK3, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.P_CHECK2, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.L_DEF, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.L_SIZE, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.L_FONT, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.L_LANG, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.C_FONT1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.C_FONT2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.C_FONT3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.T_SIZE1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.T_SIZE2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.T_SIZE3, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.P_CHECK1, 3, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(484, 200)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'P_CHECK3
        '
        Me.P_CHECK3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_CHECK3.Image = CType(resources.GetObject("P_CHECK3.Image"), System.Drawing.Image)
        Me.P_CHECK3.Location = New System.Drawing.Point(419, 161)
        Me.P_CHECK3.Margin = New System.Windows.Forms.Padding(25, 11, 25, 11)
        Me.P_CHECK3.Name = "P_CHECK3"
        Me.P_CHECK3.Size = New System.Drawing.Size(39, 27)
        Me.P_CHECK3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_CHECK3.TabIndex = 14
        Me.P_CHECK3.TabStop = False
        '
        'P_CHECK2
        '
        Me.P_CHECK2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_CHECK2.Image = CType(resources.GetObject("P_CHECK2.Image"), System.Drawing.Image)
        Me.P_CHECK2.Location = New System.Drawing.Point(419, 112)
        Me.P_CHECK2.Margin = New System.Windows.Forms.Padding(25, 11, 25, 11)
        Me.P_CHECK2.Name = "P_CHECK2"
        Me.P_CHECK2.Size = New System.Drawing.Size(39, 26)
        Me.P_CHECK2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_CHECK2.TabIndex = 13
        Me.P_CHECK2.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.L_CH)
        Me.Panel3.Controls.Add(Me.PictureBox6)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 150)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(155, 49)
        Me.Panel3.TabIndex = 11
        '
        'L_CH
        '
        Me.L_CH.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CH.Location = New System.Drawing.Point(50, 4)
        Me.L_CH.Name = "L_CH"
        Me.L_CH.Size = New System.Drawing.Size(105, 40)
        Me.L_CH.TabIndex = 2
        Me.L_CH.Text = "Chinese"
        Me.L_CH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox6.TabIndex = 1
        Me.PictureBox6.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.L_EN)
        Me.Panel2.Controls.Add(Me.PictureBox5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1, 101)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(155, 48)
        Me.Panel2.TabIndex = 11
        '
        'L_EN
        '
        Me.L_EN.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EN.Location = New System.Drawing.Point(50, 4)
        Me.L_EN.Name = "L_EN"
        Me.L_EN.Size = New System.Drawing.Size(105, 40)
        Me.L_EN.TabIndex = 2
        Me.L_EN.Text = "English"
        Me.L_EN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 1
        Me.PictureBox5.TabStop = False
        '
        'L_DEF
        '
        Me.L_DEF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_DEF.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DEF.Location = New System.Drawing.Point(397, 1)
        Me.L_DEF.Name = "L_DEF"
        Me.L_DEF.Size = New System.Drawing.Size(83, 50)
        Me.L_DEF.TabIndex = 3
        Me.L_DEF.Text = "Select"
        Me.L_DEF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_SIZE
        '
        Me.L_SIZE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_SIZE.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SIZE.Location = New System.Drawing.Point(316, 1)
        Me.L_SIZE.Name = "L_SIZE"
        Me.L_SIZE.Size = New System.Drawing.Size(74, 50)
        Me.L_SIZE.TabIndex = 2
        Me.L_SIZE.Text = "Size"
        Me.L_SIZE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_FONT
        '
        Me.L_FONT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_FONT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_FONT.Location = New System.Drawing.Point(160, 1)
        Me.L_FONT.Name = "L_FONT"
        Me.L_FONT.Size = New System.Drawing.Size(149, 50)
        Me.L_FONT.TabIndex = 1
        Me.L_FONT.Text = "Font"
        Me.L_FONT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_LANG
        '
        Me.L_LANG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_LANG.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_LANG.Location = New System.Drawing.Point(4, 1)
        Me.L_LANG.Name = "L_LANG"
        Me.L_LANG.Size = New System.Drawing.Size(149, 50)
        Me.L_LANG.TabIndex = 0
        Me.L_LANG.Text = "Language"
        Me.L_LANG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C_FONT1
        '
        Me.C_FONT1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C_FONT1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_FONT1.FormattingEnabled = True
        Me.C_FONT1.Location = New System.Drawing.Point(160, 64)
        Me.C_FONT1.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.C_FONT1.Name = "C_FONT1"
        Me.C_FONT1.Size = New System.Drawing.Size(149, 25)
        Me.C_FONT1.TabIndex = 4
        '
        'C_FONT2
        '
        Me.C_FONT2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C_FONT2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_FONT2.FormattingEnabled = True
        Me.C_FONT2.Location = New System.Drawing.Point(160, 113)
        Me.C_FONT2.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.C_FONT2.Name = "C_FONT2"
        Me.C_FONT2.Size = New System.Drawing.Size(149, 25)
        Me.C_FONT2.TabIndex = 5
        '
        'C_FONT3
        '
        Me.C_FONT3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C_FONT3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_FONT3.FormattingEnabled = True
        Me.C_FONT3.Location = New System.Drawing.Point(160, 162)
        Me.C_FONT3.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.C_FONT3.Name = "C_FONT3"
        Me.C_FONT3.Size = New System.Drawing.Size(149, 25)
        Me.C_FONT3.TabIndex = 6
        '
        'T_SIZE1
        '
        Me.T_SIZE1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_SIZE1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SIZE1.Location = New System.Drawing.Point(316, 64)
        Me.T_SIZE1.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.T_SIZE1.Name = "T_SIZE1"
        Me.T_SIZE1.Size = New System.Drawing.Size(74, 25)
        Me.T_SIZE1.TabIndex = 7
        '
        'T_SIZE2
        '
        Me.T_SIZE2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_SIZE2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SIZE2.Location = New System.Drawing.Point(316, 113)
        Me.T_SIZE2.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.T_SIZE2.Name = "T_SIZE2"
        Me.T_SIZE2.Size = New System.Drawing.Size(74, 25)
        Me.T_SIZE2.TabIndex = 8
        '
        'T_SIZE3
        '
        Me.T_SIZE3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_SIZE3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SIZE3.Location = New System.Drawing.Point(316, 162)
        Me.T_SIZE3.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.T_SIZE3.Name = "T_SIZE3"
        Me.T_SIZE3.Size = New System.Drawing.Size(74, 25)
        Me.T_SIZE3.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.L_KH)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 52)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(155, 48)
        Me.Panel1.TabIndex = 10
        '
        'L_KH
        '
        Me.L_KH.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_KH.Location = New System.Drawing.Point(50, 4)
        Me.L_KH.Name = "L_KH"
        Me.L_KH.Size = New System.Drawing.Size(105, 40)
        Me.L_KH.TabIndex = 1
        Me.L_KH.Text = "Khmer"
        Me.L_KH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'P_CHECK1
        '
        Me.P_CHECK1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_CHECK1.Image = CType(resources.GetObject("P_CHECK1.Image"), System.Drawing.Image)
        Me.P_CHECK1.Location = New System.Drawing.Point(419, 63)
        Me.P_CHECK1.Margin = New System.Windows.Forms.Padding(25, 11, 25, 11)
        Me.P_CHECK1.Name = "P_CHECK1"
        Me.P_CHECK1.Size = New System.Drawing.Size(39, 26)
        Me.P_CHECK1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_CHECK1.TabIndex = 12
        Me.P_CHECK1.TabStop = False
        '
        'POS_LANG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 235)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POS_LANG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "POS_LAYOUT_SET"
        Me.Text = "POS Language Setting"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.P_CHECK3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_CHECK2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_CHECK1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents L_LANG As System.Windows.Forms.Label
    Friend WithEvents L_DEF As System.Windows.Forms.Label
    Friend WithEvents L_SIZE As System.Windows.Forms.Label
    Friend WithEvents L_FONT As System.Windows.Forms.Label
    Friend WithEvents C_FONT1 As System.Windows.Forms.ComboBox
    Friend WithEvents C_FONT2 As System.Windows.Forms.ComboBox
    Friend WithEvents C_FONT3 As System.Windows.Forms.ComboBox
    Friend WithEvents T_SIZE1 As System.Windows.Forms.TextBox
    Friend WithEvents T_SIZE2 As System.Windows.Forms.TextBox
    Friend WithEvents T_SIZE3 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents P_CHECK3 As System.Windows.Forms.PictureBox
    Friend WithEvents P_CHECK2 As System.Windows.Forms.PictureBox
    Friend WithEvents P_CHECK1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents L_CH As System.Windows.Forms.Label
    Friend WithEvents L_EN As System.Windows.Forms.Label
    Friend WithEvents L_KH As System.Windows.Forms.Label
End Class
