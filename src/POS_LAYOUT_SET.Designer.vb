<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_LAYOUT_SET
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
        Me.K_SHOW_ADDON = New System.Windows.Forms.CheckBox()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.T_OTL_GRO_COL = New System.Windows.Forms.TextBox()
        Me.L_EMP = New System.Windows.Forms.Label()
        Me.T_OTL_COL = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T_OTL_ROW = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_ITE_ROW = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_ITE_COL = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.T_ITE_GRO_COL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.T_ITE_ADDON_COL = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.T_TAKE_ROW = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.T_TAKE_COL = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'K_SHOW_ADDON
        '
        Me.K_SHOW_ADDON.AutoSize = True
        Me.K_SHOW_ADDON.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SHOW_ADDON.Location = New System.Drawing.Point(35, 280)
        Me.K_SHOW_ADDON.Name = "K_SHOW_ADDON"
        Me.K_SHOW_ADDON.Size = New System.Drawing.Size(173, 19)
        Me.K_SHOW_ADDON.TabIndex = 7
        Me.K_SHOW_ADDON.Text = "Show Add On Group in POS"
        Me.K_SHOW_ADDON.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(316, 291)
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
        Me.B_CANCEL.Location = New System.Drawing.Point(397, 291)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(75, 25)
        Me.B_CANCEL.TabIndex = 16
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'T_OTL_GRO_COL
        '
        Me.T_OTL_GRO_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_OTL_GRO_COL.Location = New System.Drawing.Point(316, 9)
        Me.T_OTL_GRO_COL.MaxLength = 100
        Me.T_OTL_GRO_COL.Name = "T_OTL_GRO_COL"
        Me.T_OTL_GRO_COL.Size = New System.Drawing.Size(156, 23)
        Me.T_OTL_GRO_COL.TabIndex = 18
        '
        'L_EMP
        '
        Me.L_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EMP.Location = New System.Drawing.Point(32, 9)
        Me.L_EMP.Name = "L_EMP"
        Me.L_EMP.Size = New System.Drawing.Size(278, 23)
        Me.L_EMP.TabIndex = 17
        Me.L_EMP.Text = "Number of outlet group columns shown in POS"
        Me.L_EMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_OTL_COL
        '
        Me.T_OTL_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_OTL_COL.Location = New System.Drawing.Point(316, 38)
        Me.T_OTL_COL.MaxLength = 100
        Me.T_OTL_COL.Name = "T_OTL_COL"
        Me.T_OTL_COL.Size = New System.Drawing.Size(156, 23)
        Me.T_OTL_COL.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(278, 23)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Number of outlet columns shown in POS"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_OTL_ROW
        '
        Me.T_OTL_ROW.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_OTL_ROW.Location = New System.Drawing.Point(316, 67)
        Me.T_OTL_ROW.MaxLength = 100
        Me.T_OTL_ROW.Name = "T_OTL_ROW"
        Me.T_OTL_ROW.Size = New System.Drawing.Size(156, 23)
        Me.T_OTL_ROW.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(32, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(278, 23)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Number of outlet rows shown in POS"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ITE_ROW
        '
        Me.T_ITE_ROW.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ITE_ROW.Location = New System.Drawing.Point(316, 154)
        Me.T_ITE_ROW.MaxLength = 100
        Me.T_ITE_ROW.Name = "T_ITE_ROW"
        Me.T_ITE_ROW.Size = New System.Drawing.Size(156, 23)
        Me.T_ITE_ROW.TabIndex = 28
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(32, 154)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(278, 23)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Number of item rows shown in POS"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ITE_COL
        '
        Me.T_ITE_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ITE_COL.Location = New System.Drawing.Point(316, 125)
        Me.T_ITE_COL.MaxLength = 100
        Me.T_ITE_COL.Name = "T_ITE_COL"
        Me.T_ITE_COL.Size = New System.Drawing.Size(156, 23)
        Me.T_ITE_COL.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(32, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(278, 23)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Number of item columns shown in POS"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ITE_GRO_COL
        '
        Me.T_ITE_GRO_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ITE_GRO_COL.Location = New System.Drawing.Point(316, 96)
        Me.T_ITE_GRO_COL.MaxLength = 100
        Me.T_ITE_GRO_COL.Name = "T_ITE_GRO_COL"
        Me.T_ITE_GRO_COL.Size = New System.Drawing.Size(156, 23)
        Me.T_ITE_GRO_COL.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(32, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(278, 23)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Number of item group columns shown in POS"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ITE_ADDON_COL
        '
        Me.T_ITE_ADDON_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ITE_ADDON_COL.Location = New System.Drawing.Point(316, 183)
        Me.T_ITE_ADDON_COL.MaxLength = 100
        Me.T_ITE_ADDON_COL.Name = "T_ITE_ADDON_COL"
        Me.T_ITE_ADDON_COL.Size = New System.Drawing.Size(156, 23)
        Me.T_ITE_ADDON_COL.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(32, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(278, 23)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Number of item add on columns shown in POS"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TAKE_ROW
        '
        Me.T_TAKE_ROW.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TAKE_ROW.Location = New System.Drawing.Point(316, 241)
        Me.T_TAKE_ROW.MaxLength = 100
        Me.T_TAKE_ROW.Name = "T_TAKE_ROW"
        Me.T_TAKE_ROW.Size = New System.Drawing.Size(156, 23)
        Me.T_TAKE_ROW.TabIndex = 34
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(32, 241)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(278, 23)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Number of take away row show in POS"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TAKE_COL
        '
        Me.T_TAKE_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TAKE_COL.Location = New System.Drawing.Point(316, 212)
        Me.T_TAKE_COL.MaxLength = 100
        Me.T_TAKE_COL.Name = "T_TAKE_COL"
        Me.T_TAKE_COL.Size = New System.Drawing.Size(156, 23)
        Me.T_TAKE_COL.TabIndex = 32
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(32, 212)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(278, 23)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Number of take away column show in POS"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'POS_LAYOUT_SET
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 328)
        Me.Controls.Add(Me.T_TAKE_ROW)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.T_TAKE_COL)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.T_ITE_ADDON_COL)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.T_ITE_ROW)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_ITE_COL)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.T_ITE_GRO_COL)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.T_OTL_ROW)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.T_OTL_COL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_OTL_GRO_COL)
        Me.Controls.Add(Me.L_EMP)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.K_SHOW_ADDON)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POS_LAYOUT_SET"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "POS_LAYOUT_SET"
        Me.Text = "POS Layout Setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents K_SHOW_ADDON As System.Windows.Forms.CheckBox
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents T_OTL_GRO_COL As System.Windows.Forms.TextBox
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_OTL_COL As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T_OTL_ROW As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_ITE_ROW As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_ITE_COL As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents T_ITE_GRO_COL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T_ITE_ADDON_COL As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents T_TAKE_ROW As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents T_TAKE_COL As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
