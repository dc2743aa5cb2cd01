<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CHANGE_PRICE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CHANGE_PRICE))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.T_PRICE = New System.Windows.Forms.TextBox()
        Me.L_PRICE = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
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
        Me.L_TITLE.Size = New System.Drawing.Size(148, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Change Price"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(48, 58)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(100, 23)
        Me.L_ID.TabIndex = 2
        Me.L_ID.Text = "Item ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(48, 93)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(100, 23)
        Me.L_NAME.TabIndex = 3
        Me.L_NAME.Text = "Item Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(154, 58)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(239, 29)
        Me.T_ID.TabIndex = 4
        '
        'T_NAME
        '
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(154, 93)
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.ReadOnly = True
        Me.T_NAME.Size = New System.Drawing.Size(239, 29)
        Me.T_NAME.TabIndex = 5
        '
        'T_PRICE
        '
        Me.T_PRICE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRICE.Location = New System.Drawing.Point(154, 128)
        Me.T_PRICE.Name = "T_PRICE"
        Me.T_PRICE.Size = New System.Drawing.Size(239, 29)
        Me.T_PRICE.TabIndex = 0
        '
        'L_PRICE
        '
        Me.L_PRICE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRICE.Location = New System.Drawing.Point(48, 128)
        Me.L_PRICE.Name = "L_PRICE"
        Me.L_PRICE.Size = New System.Drawing.Size(100, 23)
        Me.L_PRICE.TabIndex = 6
        Me.L_PRICE.Text = "Price"
        Me.L_PRICE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(343, 269)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(50, 50)
        Me.B_CANCEL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CANCEL.TabIndex = 11
        Me.B_CANCEL.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_OK.Image = CType(resources.GetObject("B_OK.Image"), System.Drawing.Image)
        Me.B_OK.Location = New System.Drawing.Point(287, 269)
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
        'POS_CHANGE_PRICE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 331)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_PRICE)
        Me.Controls.Add(Me.L_PRICE)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_CHANGE_PRICE"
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
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Friend WithEvents L_PRICE As System.Windows.Forms.Label
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Public WithEvents T_PRICE As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
