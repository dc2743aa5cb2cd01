<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_GET_MASTER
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
        Me.txtserver1 = New System.Windows.Forms.TextBox()
        Me.lblServer1 = New System.Windows.Forms.Label()
        Me.txtDB1 = New System.Windows.Forms.TextBox()
        Me.lblDatabase1 = New System.Windows.Forms.Label()
        Me.lblDB2 = New System.Windows.Forms.Label()
        Me.txtServer2 = New System.Windows.Forms.TextBox()
        Me.lblServer2 = New System.Windows.Forms.Label()
        Me.txtPassword1 = New System.Windows.Forms.TextBox()
        Me.lblPassword1 = New System.Windows.Forms.Label()
        Me.txtUserName1 = New System.Windows.Forms.TextBox()
        Me.lblUserName1 = New System.Windows.Forms.Label()
        Me.txtPort1 = New System.Windows.Forms.TextBox()
        Me.lblPort1 = New System.Windows.Forms.Label()
        Me.txtPort2 = New System.Windows.Forms.TextBox()
        Me.lblPort2 = New System.Windows.Forms.Label()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.lblPassword2 = New System.Windows.Forms.Label()
        Me.txtUserName2 = New System.Windows.Forms.TextBox()
        Me.lblUserName2 = New System.Windows.Forms.Label()
        Me.lblServerDB = New System.Windows.Forms.TextBox()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.LBL = New System.Windows.Forms.Label()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtserver1
        '
        Me.txtserver1.Location = New System.Drawing.Point(146, 50)
        Me.txtserver1.Margin = New System.Windows.Forms.Padding(5)
        Me.txtserver1.Name = "txtserver1"
        Me.txtserver1.ReadOnly = True
        Me.txtserver1.Size = New System.Drawing.Size(225, 26)
        Me.txtserver1.TabIndex = 7
        Me.txtserver1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServer1
        '
        Me.lblServer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer1.Location = New System.Drawing.Point(15, 50)
        Me.lblServer1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblServer1.Name = "lblServer1"
        Me.lblServer1.Size = New System.Drawing.Size(121, 26)
        Me.lblServer1.TabIndex = 56
        Me.lblServer1.Text = "Local"
        Me.lblServer1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDB1
        '
        Me.txtDB1.Location = New System.Drawing.Point(146, 194)
        Me.txtDB1.Margin = New System.Windows.Forms.Padding(5)
        Me.txtDB1.Name = "txtDB1"
        Me.txtDB1.ReadOnly = True
        Me.txtDB1.Size = New System.Drawing.Size(225, 26)
        Me.txtDB1.TabIndex = 11
        Me.txtDB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDatabase1
        '
        Me.lblDatabase1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase1.Location = New System.Drawing.Point(15, 194)
        Me.lblDatabase1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblDatabase1.Name = "lblDatabase1"
        Me.lblDatabase1.Size = New System.Drawing.Size(121, 26)
        Me.lblDatabase1.TabIndex = 61
        Me.lblDatabase1.Text = "Database"
        Me.lblDatabase1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDB2
        '
        Me.lblDB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB2.Location = New System.Drawing.Point(390, 195)
        Me.lblDB2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblDB2.Name = "lblDB2"
        Me.lblDB2.Size = New System.Drawing.Size(121, 26)
        Me.lblDB2.TabIndex = 67
        Me.lblDB2.Text = "Database"
        Me.lblDB2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtServer2
        '
        Me.txtServer2.Location = New System.Drawing.Point(521, 50)
        Me.txtServer2.Margin = New System.Windows.Forms.Padding(5)
        Me.txtServer2.Name = "txtServer2"
        Me.txtServer2.ReadOnly = True
        Me.txtServer2.Size = New System.Drawing.Size(225, 26)
        Me.txtServer2.TabIndex = 0
        Me.txtServer2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblServer2
        '
        Me.lblServer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer2.Location = New System.Drawing.Point(390, 50)
        Me.lblServer2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblServer2.Name = "lblServer2"
        Me.lblServer2.Size = New System.Drawing.Size(121, 26)
        Me.lblServer2.TabIndex = 66
        Me.lblServer2.Text = "Server"
        Me.lblServer2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword1
        '
        Me.txtPassword1.Location = New System.Drawing.Point(146, 158)
        Me.txtPassword1.Margin = New System.Windows.Forms.Padding(5)
        Me.txtPassword1.Name = "txtPassword1"
        Me.txtPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword1.ReadOnly = True
        Me.txtPassword1.Size = New System.Drawing.Size(225, 26)
        Me.txtPassword1.TabIndex = 10
        Me.txtPassword1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPassword1
        '
        Me.lblPassword1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword1.Location = New System.Drawing.Point(15, 158)
        Me.lblPassword1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblPassword1.Name = "lblPassword1"
        Me.lblPassword1.Size = New System.Drawing.Size(121, 26)
        Me.lblPassword1.TabIndex = 72
        Me.lblPassword1.Text = "Password"
        Me.lblPassword1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserName1
        '
        Me.txtUserName1.Location = New System.Drawing.Point(146, 122)
        Me.txtUserName1.Margin = New System.Windows.Forms.Padding(5)
        Me.txtUserName1.Name = "txtUserName1"
        Me.txtUserName1.ReadOnly = True
        Me.txtUserName1.Size = New System.Drawing.Size(225, 26)
        Me.txtUserName1.TabIndex = 9
        Me.txtUserName1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUserName1
        '
        Me.lblUserName1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName1.Location = New System.Drawing.Point(15, 122)
        Me.lblUserName1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblUserName1.Name = "lblUserName1"
        Me.lblUserName1.Size = New System.Drawing.Size(121, 26)
        Me.lblUserName1.TabIndex = 71
        Me.lblUserName1.Text = "User Name"
        Me.lblUserName1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPort1
        '
        Me.txtPort1.Location = New System.Drawing.Point(146, 86)
        Me.txtPort1.Margin = New System.Windows.Forms.Padding(5)
        Me.txtPort1.Name = "txtPort1"
        Me.txtPort1.ReadOnly = True
        Me.txtPort1.Size = New System.Drawing.Size(225, 26)
        Me.txtPort1.TabIndex = 8
        Me.txtPort1.Text = "3306"
        Me.txtPort1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPort1
        '
        Me.lblPort1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPort1.Location = New System.Drawing.Point(15, 86)
        Me.lblPort1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblPort1.Name = "lblPort1"
        Me.lblPort1.Size = New System.Drawing.Size(121, 26)
        Me.lblPort1.TabIndex = 74
        Me.lblPort1.Text = "Port"
        Me.lblPort1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPort2
        '
        Me.txtPort2.Location = New System.Drawing.Point(521, 87)
        Me.txtPort2.Margin = New System.Windows.Forms.Padding(5)
        Me.txtPort2.Name = "txtPort2"
        Me.txtPort2.ReadOnly = True
        Me.txtPort2.Size = New System.Drawing.Size(225, 26)
        Me.txtPort2.TabIndex = 1
        Me.txtPort2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPort2
        '
        Me.lblPort2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPort2.Location = New System.Drawing.Point(390, 87)
        Me.lblPort2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblPort2.Name = "lblPort2"
        Me.lblPort2.Size = New System.Drawing.Size(121, 26)
        Me.lblPort2.TabIndex = 80
        Me.lblPort2.Text = "Port"
        Me.lblPort2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword2
        '
        Me.txtPassword2.Location = New System.Drawing.Point(521, 159)
        Me.txtPassword2.Margin = New System.Windows.Forms.Padding(5)
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword2.ReadOnly = True
        Me.txtPassword2.Size = New System.Drawing.Size(225, 26)
        Me.txtPassword2.TabIndex = 3
        Me.txtPassword2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPassword2
        '
        Me.lblPassword2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword2.Location = New System.Drawing.Point(390, 159)
        Me.lblPassword2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblPassword2.Name = "lblPassword2"
        Me.lblPassword2.Size = New System.Drawing.Size(121, 26)
        Me.lblPassword2.TabIndex = 78
        Me.lblPassword2.Text = "Password"
        Me.lblPassword2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserName2
        '
        Me.txtUserName2.Location = New System.Drawing.Point(521, 123)
        Me.txtUserName2.Margin = New System.Windows.Forms.Padding(5)
        Me.txtUserName2.Name = "txtUserName2"
        Me.txtUserName2.ReadOnly = True
        Me.txtUserName2.Size = New System.Drawing.Size(225, 26)
        Me.txtUserName2.TabIndex = 2
        Me.txtUserName2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUserName2
        '
        Me.lblUserName2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName2.Location = New System.Drawing.Point(390, 123)
        Me.lblUserName2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblUserName2.Name = "lblUserName2"
        Me.lblUserName2.Size = New System.Drawing.Size(121, 26)
        Me.lblUserName2.TabIndex = 77
        Me.lblUserName2.Text = "User Name"
        Me.lblUserName2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblServerDB
        '
        Me.lblServerDB.Location = New System.Drawing.Point(521, 193)
        Me.lblServerDB.Margin = New System.Windows.Forms.Padding(5)
        Me.lblServerDB.Name = "lblServerDB"
        Me.lblServerDB.ReadOnly = True
        Me.lblServerDB.Size = New System.Drawing.Size(225, 26)
        Me.lblServerDB.TabIndex = 85
        Me.lblServerDB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(18, 228)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(728, 28)
        Me.PB.TabIndex = 81
        '
        'LBL
        '
        Me.LBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL.Location = New System.Drawing.Point(18, 259)
        Me.LBL.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBL.Name = "LBL"
        Me.LBL.Size = New System.Drawing.Size(728, 28)
        Me.LBL.TabIndex = 82
        Me.LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(762, 24)
        Me.MAIN.TabIndex = 86
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Start"
        Me.M_SAVE.ToolTipText = "Save Profile Connection"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'POS_GET_MASTER
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 300)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.lblServerDB)
        Me.Controls.Add(Me.LBL)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.txtPort2)
        Me.Controls.Add(Me.lblPort2)
        Me.Controls.Add(Me.txtPassword2)
        Me.Controls.Add(Me.lblPassword2)
        Me.Controls.Add(Me.txtUserName2)
        Me.Controls.Add(Me.lblUserName2)
        Me.Controls.Add(Me.txtPort1)
        Me.Controls.Add(Me.lblPort1)
        Me.Controls.Add(Me.txtPassword1)
        Me.Controls.Add(Me.lblPassword1)
        Me.Controls.Add(Me.txtUserName1)
        Me.Controls.Add(Me.lblUserName1)
        Me.Controls.Add(Me.lblDB2)
        Me.Controls.Add(Me.txtServer2)
        Me.Controls.Add(Me.lblServer2)
        Me.Controls.Add(Me.txtDB1)
        Me.Controls.Add(Me.lblDatabase1)
        Me.Controls.Add(Me.txtserver1)
        Me.Controls.Add(Me.lblServer1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POS_GET_MASTER"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Get Master Data From Server"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtserver1 As System.Windows.Forms.TextBox
    Friend WithEvents lblServer1 As System.Windows.Forms.Label
    Friend WithEvents txtDB1 As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabase1 As System.Windows.Forms.Label
    Friend WithEvents lblDB2 As System.Windows.Forms.Label
    Friend WithEvents txtServer2 As System.Windows.Forms.TextBox
    Friend WithEvents lblServer2 As System.Windows.Forms.Label
    Friend WithEvents txtPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword1 As System.Windows.Forms.Label
    Friend WithEvents txtUserName1 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName1 As System.Windows.Forms.Label
    Friend WithEvents txtPort1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPort1 As System.Windows.Forms.Label
    Friend WithEvents txtPort2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPort2 As System.Windows.Forms.Label
    Friend WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword2 As System.Windows.Forms.Label
    Friend WithEvents txtUserName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName2 As System.Windows.Forms.Label
    Friend WithEvents lblServerDB As System.Windows.Forms.TextBox
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents LBL As System.Windows.Forms.Label
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
End Class
