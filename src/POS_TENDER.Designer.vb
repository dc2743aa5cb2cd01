<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_TENDER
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
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_SVC = New CustomClass.CustomTextBox()
        Me.L_SVC = New System.Windows.Forms.Label()
        Me.T_WHT = New CustomClass.CustomTextBox()
        Me.T_VAT = New CustomClass.CustomTextBox()
        Me.T_DISC = New CustomClass.CustomTextBox()
        Me.T_SUB = New CustomClass.CustomTextBox()
        Me.L_WHT = New System.Windows.Forms.Label()
        Me.L_VAT = New System.Windows.Forms.Label()
        Me.L_DISC = New System.Windows.Forms.Label()
        Me.L_Sub = New System.Windows.Forms.Label()
        Me.T_SUB_AF_DISC = New CustomClass.CustomTextBox()
        Me.L_SUB_AF_DISC = New System.Windows.Forms.Label()
        Me.T_GRAND = New CustomClass.CustomTextBox()
        Me.L_GRAND = New System.Windows.Forms.Label()
        Me.T_REC = New CustomClass.CustomTextBox()
        Me.L_REC = New System.Windows.Forms.Label()
        Me.T_CHA = New CustomClass.CustomTextBox()
        Me.L_CHA = New System.Windows.Forms.Label()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(792, 525)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 24)
        Me.B_CANCEL.TabIndex = 7
        Me.B_CANCEL.Text = "&Cancel"
        Me.B_CANCEL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(706, 525)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 6
        Me.B_OK.Text = "&OK"
        Me.B_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle11
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(15, 96)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle12.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(857, 423)
        Me.DGV.TabIndex = 8
        '
        'T_SVC
        '
        Me.T_SVC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SVC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_SVC.CustomTextBoxInputNumber = False
        Me.T_SVC.CustomTextBoxReadOnly = True
        Me.T_SVC.Location = New System.Drawing.Point(416, 67)
        Me.T_SVC.Name = "T_SVC"
        Me.T_SVC.Size = New System.Drawing.Size(150, 23)
        Me.T_SVC.TabIndex = 97
        '
        'L_SVC
        '
        Me.L_SVC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SVC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SVC.Location = New System.Drawing.Point(292, 67)
        Me.L_SVC.Name = "L_SVC"
        Me.L_SVC.Size = New System.Drawing.Size(100, 23)
        Me.L_SVC.TabIndex = 95
        Me.L_SVC.Tag = ""
        Me.L_SVC.Text = "SVC"
        Me.L_SVC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_WHT
        '
        Me.T_WHT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_WHT.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_WHT.CustomTextBoxInputNumber = False
        Me.T_WHT.CustomTextBoxReadOnly = True
        Me.T_WHT.Location = New System.Drawing.Point(416, 9)
        Me.T_WHT.Name = "T_WHT"
        Me.T_WHT.Size = New System.Drawing.Size(150, 23)
        Me.T_WHT.TabIndex = 91
        '
        'T_VAT
        '
        Me.T_VAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_VAT.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_VAT.CustomTextBoxInputNumber = False
        Me.T_VAT.CustomTextBoxReadOnly = True
        Me.T_VAT.Location = New System.Drawing.Point(416, 38)
        Me.T_VAT.Name = "T_VAT"
        Me.T_VAT.Size = New System.Drawing.Size(150, 23)
        Me.T_VAT.TabIndex = 94
        '
        'T_DISC
        '
        Me.T_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DISC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_DISC.CustomTextBoxInputNumber = False
        Me.T_DISC.CustomTextBoxReadOnly = True
        Me.T_DISC.Location = New System.Drawing.Point(136, 38)
        Me.T_DISC.Name = "T_DISC"
        Me.T_DISC.Size = New System.Drawing.Size(150, 23)
        Me.T_DISC.TabIndex = 88
        '
        'T_SUB
        '
        Me.T_SUB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SUB.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_SUB.CustomTextBoxInputNumber = False
        Me.T_SUB.CustomTextBoxReadOnly = True
        Me.T_SUB.Location = New System.Drawing.Point(136, 9)
        Me.T_SUB.Name = "T_SUB"
        Me.T_SUB.Size = New System.Drawing.Size(150, 23)
        Me.T_SUB.TabIndex = 85
        '
        'L_WHT
        '
        Me.L_WHT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_WHT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_WHT.Location = New System.Drawing.Point(292, 9)
        Me.L_WHT.Name = "L_WHT"
        Me.L_WHT.Size = New System.Drawing.Size(100, 23)
        Me.L_WHT.TabIndex = 89
        Me.L_WHT.Text = "SCT"
        Me.L_WHT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_VAT
        '
        Me.L_VAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_VAT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VAT.Location = New System.Drawing.Point(292, 38)
        Me.L_VAT.Name = "L_VAT"
        Me.L_VAT.Size = New System.Drawing.Size(100, 23)
        Me.L_VAT.TabIndex = 92
        Me.L_VAT.Tag = ""
        Me.L_VAT.Text = "VAT"
        Me.L_VAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_DISC
        '
        Me.L_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DISC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISC.Location = New System.Drawing.Point(12, 38)
        Me.L_DISC.Name = "L_DISC"
        Me.L_DISC.Size = New System.Drawing.Size(100, 23)
        Me.L_DISC.TabIndex = 86
        Me.L_DISC.Text = "Disc."
        Me.L_DISC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_Sub
        '
        Me.L_Sub.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_Sub.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Sub.Location = New System.Drawing.Point(12, 9)
        Me.L_Sub.Name = "L_Sub"
        Me.L_Sub.Size = New System.Drawing.Size(100, 23)
        Me.L_Sub.TabIndex = 84
        Me.L_Sub.Text = "Sub Total"
        Me.L_Sub.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_SUB_AF_DISC
        '
        Me.T_SUB_AF_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SUB_AF_DISC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_SUB_AF_DISC.CustomTextBoxInputNumber = False
        Me.T_SUB_AF_DISC.CustomTextBoxReadOnly = True
        Me.T_SUB_AF_DISC.Location = New System.Drawing.Point(136, 67)
        Me.T_SUB_AF_DISC.Name = "T_SUB_AF_DISC"
        Me.T_SUB_AF_DISC.Size = New System.Drawing.Size(150, 23)
        Me.T_SUB_AF_DISC.TabIndex = 99
        '
        'L_SUB_AF_DISC
        '
        Me.L_SUB_AF_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SUB_AF_DISC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SUB_AF_DISC.Location = New System.Drawing.Point(12, 67)
        Me.L_SUB_AF_DISC.Name = "L_SUB_AF_DISC"
        Me.L_SUB_AF_DISC.Size = New System.Drawing.Size(100, 23)
        Me.L_SUB_AF_DISC.TabIndex = 98
        Me.L_SUB_AF_DISC.Text = "Total After Disc."
        Me.L_SUB_AF_DISC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_GRAND
        '
        Me.T_GRAND.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_GRAND.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_GRAND.CustomTextBoxInputNumber = False
        Me.T_GRAND.CustomTextBoxReadOnly = True
        Me.T_GRAND.Location = New System.Drawing.Point(722, 9)
        Me.T_GRAND.Name = "T_GRAND"
        Me.T_GRAND.Size = New System.Drawing.Size(150, 23)
        Me.T_GRAND.TabIndex = 101
        '
        'L_GRAND
        '
        Me.L_GRAND.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_GRAND.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_GRAND.Location = New System.Drawing.Point(598, 9)
        Me.L_GRAND.Name = "L_GRAND"
        Me.L_GRAND.Size = New System.Drawing.Size(100, 23)
        Me.L_GRAND.TabIndex = 100
        Me.L_GRAND.Tag = ""
        Me.L_GRAND.Text = "Grand Total"
        Me.L_GRAND.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_REC
        '
        Me.T_REC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_REC.CustomTextBoxInputNumber = False
        Me.T_REC.CustomTextBoxReadOnly = True
        Me.T_REC.Location = New System.Drawing.Point(722, 38)
        Me.T_REC.Name = "T_REC"
        Me.T_REC.Size = New System.Drawing.Size(150, 23)
        Me.T_REC.TabIndex = 103
        '
        'L_REC
        '
        Me.L_REC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_REC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REC.Location = New System.Drawing.Point(598, 38)
        Me.L_REC.Name = "L_REC"
        Me.L_REC.Size = New System.Drawing.Size(100, 23)
        Me.L_REC.TabIndex = 102
        Me.L_REC.Tag = ""
        Me.L_REC.Text = "Total Receive"
        Me.L_REC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_CHA
        '
        Me.T_CHA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CHA.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_CHA.CustomTextBoxInputNumber = False
        Me.T_CHA.CustomTextBoxReadOnly = True
        Me.T_CHA.Location = New System.Drawing.Point(722, 67)
        Me.T_CHA.Name = "T_CHA"
        Me.T_CHA.Size = New System.Drawing.Size(150, 23)
        Me.T_CHA.TabIndex = 105
        '
        'L_CHA
        '
        Me.L_CHA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_CHA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CHA.Location = New System.Drawing.Point(598, 67)
        Me.L_CHA.Name = "L_CHA"
        Me.L_CHA.Size = New System.Drawing.Size(100, 23)
        Me.L_CHA.TabIndex = 104
        Me.L_CHA.Tag = ""
        Me.L_CHA.Text = "Change"
        Me.L_CHA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'POS_TENDER
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.T_CHA)
        Me.Controls.Add(Me.L_CHA)
        Me.Controls.Add(Me.T_REC)
        Me.Controls.Add(Me.L_REC)
        Me.Controls.Add(Me.T_GRAND)
        Me.Controls.Add(Me.L_GRAND)
        Me.Controls.Add(Me.T_SUB_AF_DISC)
        Me.Controls.Add(Me.L_SUB_AF_DISC)
        Me.Controls.Add(Me.T_SVC)
        Me.Controls.Add(Me.L_SVC)
        Me.Controls.Add(Me.T_WHT)
        Me.Controls.Add(Me.T_VAT)
        Me.Controls.Add(Me.T_DISC)
        Me.Controls.Add(Me.T_SUB)
        Me.Controls.Add(Me.L_WHT)
        Me.Controls.Add(Me.L_VAT)
        Me.Controls.Add(Me.L_DISC)
        Me.Controls.Add(Me.L_Sub)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POS_TENDER"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents T_SVC As CustomClass.CustomTextBox
    Friend WithEvents L_SVC As System.Windows.Forms.Label
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_SUB As CustomClass.CustomTextBox
    Friend WithEvents L_WHT As System.Windows.Forms.Label
    Friend WithEvents L_VAT As System.Windows.Forms.Label
    Friend WithEvents L_DISC As System.Windows.Forms.Label
    Friend WithEvents L_Sub As System.Windows.Forms.Label
    Friend WithEvents T_SUB_AF_DISC As CustomClass.CustomTextBox
    Friend WithEvents L_SUB_AF_DISC As System.Windows.Forms.Label
    Friend WithEvents T_GRAND As CustomClass.CustomTextBox
    Friend WithEvents L_GRAND As System.Windows.Forms.Label
    Friend WithEvents T_REC As CustomClass.CustomTextBox
    Friend WithEvents L_REC As System.Windows.Forms.Label
    Friend WithEvents T_CHA As CustomClass.CustomTextBox
    Friend WithEvents L_CHA As System.Windows.Forms.Label
End Class
