<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CHECK_ADMIN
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CHECK_ADMIN))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.T_USER = New System.Windows.Forms.TextBox()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_PWD = New System.Windows.Forms.TextBox()
        Me.L_DISDOL = New System.Windows.Forms.Label()
        Me.T_ACTION = New System.Windows.Forms.TextBox()
        Me.L_ACTION = New System.Windows.Forms.Label()
        Me.T_REASON = New System.Windows.Forms.TextBox()
        Me.L_REASON = New System.Windows.Forms.Label()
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
        Me.PictureBox1.Location = New System.Drawing.Point(343, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(62, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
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
        Me.L_TITLE.Size = New System.Drawing.Size(227, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Check Admin"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(343, 250)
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
        Me.B_OK.Location = New System.Drawing.Point(287, 250)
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
        'T_USER
        '
        Me.T_USER.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_USER.Location = New System.Drawing.Point(154, 81)
        Me.T_USER.Name = "T_USER"
        Me.T_USER.Size = New System.Drawing.Size(239, 29)
        Me.T_USER.TabIndex = 0
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 81)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(136, 29)
        Me.L_NAME.TabIndex = 17
        Me.L_NAME.Text = "User Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD
        '
        Me.T_PWD.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD.Location = New System.Drawing.Point(154, 116)
        Me.T_PWD.Name = "T_PWD"
        Me.T_PWD.Size = New System.Drawing.Size(239, 29)
        Me.T_PWD.TabIndex = 1
        Me.T_PWD.UseSystemPasswordChar = True
        '
        'L_DISDOL
        '
        Me.L_DISDOL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISDOL.Location = New System.Drawing.Point(12, 116)
        Me.L_DISDOL.Name = "L_DISDOL"
        Me.L_DISDOL.Size = New System.Drawing.Size(136, 29)
        Me.L_DISDOL.TabIndex = 19
        Me.L_DISDOL.Text = "Password"
        Me.L_DISDOL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ACTION
        '
        Me.T_ACTION.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACTION.Location = New System.Drawing.Point(154, 46)
        Me.T_ACTION.Name = "T_ACTION"
        Me.T_ACTION.ReadOnly = True
        Me.T_ACTION.Size = New System.Drawing.Size(239, 29)
        Me.T_ACTION.TabIndex = 20
        '
        'L_ACTION
        '
        Me.L_ACTION.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACTION.Location = New System.Drawing.Point(12, 46)
        Me.L_ACTION.Name = "L_ACTION"
        Me.L_ACTION.Size = New System.Drawing.Size(136, 29)
        Me.L_ACTION.TabIndex = 21
        Me.L_ACTION.Text = "Action"
        Me.L_ACTION.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REASON
        '
        Me.T_REASON.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REASON.Location = New System.Drawing.Point(154, 151)
        Me.T_REASON.Multiline = True
        Me.T_REASON.Name = "T_REASON"
        Me.T_REASON.Size = New System.Drawing.Size(239, 93)
        Me.T_REASON.TabIndex = 2
        '
        'L_REASON
        '
        Me.L_REASON.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REASON.Location = New System.Drawing.Point(12, 151)
        Me.L_REASON.Name = "L_REASON"
        Me.L_REASON.Size = New System.Drawing.Size(136, 29)
        Me.L_REASON.TabIndex = 23
        Me.L_REASON.Text = "Reason"
        Me.L_REASON.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'POS_CHECK_ADMIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 312)
        Me.Controls.Add(Me.T_REASON)
        Me.Controls.Add(Me.L_REASON)
        Me.Controls.Add(Me.T_ACTION)
        Me.Controls.Add(Me.L_ACTION)
        Me.Controls.Add(Me.T_PWD)
        Me.Controls.Add(Me.L_DISDOL)
        Me.Controls.Add(Me.T_USER)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_CHECK_ADMIN"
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
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Public WithEvents T_USER As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Public WithEvents T_PWD As System.Windows.Forms.TextBox
    Friend WithEvents L_DISDOL As System.Windows.Forms.Label
    Public WithEvents T_ACTION As System.Windows.Forms.TextBox
    Friend WithEvents L_ACTION As System.Windows.Forms.Label
    Public WithEvents T_REASON As System.Windows.Forms.TextBox
    Friend WithEvents L_REASON As System.Windows.Forms.Label

End Class
