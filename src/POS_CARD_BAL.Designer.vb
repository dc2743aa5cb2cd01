<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CARD_BAL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CARD_BAL))
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.L_BAL = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_PIN = New System.Windows.Forms.TextBox()
        Me.L_Remark = New System.Windows.Forms.Label()
        Me.T_PIN_CONFIRM = New System.Windows.Forms.TextBox()
        Me.L_AC5 = New System.Windows.Forms.Label()
        Me.B_LOC = New System.Windows.Forms.Button()
        Me.T_LOC = New System.Windows.Forms.TextBox()
        Me.L_CARD_ID_TO = New System.Windows.Forms.Label()
        Me.B_CARD_ID_TO = New System.Windows.Forms.Button()
        Me.T_CARD_ID_TO = New System.Windows.Forms.TextBox()
        Me.T_BAL = New CustomClass.CustomTextBox()
        Me.T_AMT = New CustomClass.CustomTextBox()
        Me.T_RATE = New CustomClass.CustomTextBox()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_Remark = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(305, 246)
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
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(219, 246)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 6
        Me.B_OK.Text = "&OK"
        Me.B_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(151, 23)
        Me.Label8.TabIndex = 66
        Me.Label8.Text = "Remaining Balance"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_BAL
        '
        Me.L_BAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_BAL.Location = New System.Drawing.Point(17, 41)
        Me.L_BAL.Name = "L_BAL"
        Me.L_BAL.Size = New System.Drawing.Size(151, 23)
        Me.L_BAL.TabIndex = 68
        Me.L_BAL.Text = "Refill Balance"
        Me.L_BAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(151, 23)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "Pin Number"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PIN
        '
        Me.T_PIN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PIN.Location = New System.Drawing.Point(185, 70)
        Me.T_PIN.MaxLength = 2000
        Me.T_PIN.Name = "T_PIN"
        Me.T_PIN.Size = New System.Drawing.Size(200, 23)
        Me.T_PIN.TabIndex = 1
        Me.T_PIN.UseSystemPasswordChar = True
        '
        'L_Remark
        '
        Me.L_Remark.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Remark.Location = New System.Drawing.Point(17, 99)
        Me.L_Remark.Name = "L_Remark"
        Me.L_Remark.Size = New System.Drawing.Size(151, 23)
        Me.L_Remark.TabIndex = 70
        Me.L_Remark.Text = "Confirm Pin Number"
        Me.L_Remark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PIN_CONFIRM
        '
        Me.T_PIN_CONFIRM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PIN_CONFIRM.Location = New System.Drawing.Point(185, 99)
        Me.T_PIN_CONFIRM.MaxLength = 2000
        Me.T_PIN_CONFIRM.Name = "T_PIN_CONFIRM"
        Me.T_PIN_CONFIRM.Size = New System.Drawing.Size(200, 23)
        Me.T_PIN_CONFIRM.TabIndex = 2
        Me.T_PIN_CONFIRM.UseSystemPasswordChar = True
        '
        'L_AC5
        '
        Me.L_AC5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC5.Location = New System.Drawing.Point(17, 128)
        Me.L_AC5.Name = "L_AC5"
        Me.L_AC5.Size = New System.Drawing.Size(151, 23)
        Me.L_AC5.TabIndex = 74
        Me.L_AC5.Text = "Location ID"
        Me.L_AC5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_LOC
        '
        Me.B_LOC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_LOC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_LOC.FlatAppearance.BorderSize = 0
        Me.B_LOC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_LOC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_LOC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_LOC.Image = CType(resources.GetObject("B_LOC.Image"), System.Drawing.Image)
        Me.B_LOC.Location = New System.Drawing.Point(365, 128)
        Me.B_LOC.Name = "B_LOC"
        Me.B_LOC.Size = New System.Drawing.Size(20, 23)
        Me.B_LOC.TabIndex = 5
        Me.B_LOC.TabStop = False
        Me.B_LOC.UseVisualStyleBackColor = True
        '
        'T_LOC
        '
        Me.T_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC.Location = New System.Drawing.Point(185, 128)
        Me.T_LOC.MaxLength = 100
        Me.T_LOC.Name = "T_LOC"
        Me.T_LOC.Size = New System.Drawing.Size(174, 23)
        Me.T_LOC.TabIndex = 3
        '
        'L_CARD_ID_TO
        '
        Me.L_CARD_ID_TO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD_ID_TO.Location = New System.Drawing.Point(17, 157)
        Me.L_CARD_ID_TO.Name = "L_CARD_ID_TO"
        Me.L_CARD_ID_TO.Size = New System.Drawing.Size(151, 23)
        Me.L_CARD_ID_TO.TabIndex = 77
        Me.L_CARD_ID_TO.Text = "To Card ID"
        Me.L_CARD_ID_TO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CARD_ID_TO
        '
        Me.B_CARD_ID_TO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD_ID_TO.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID_TO.FlatAppearance.BorderSize = 0
        Me.B_CARD_ID_TO.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID_TO.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID_TO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CARD_ID_TO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CARD_ID_TO.Image = CType(resources.GetObject("B_CARD_ID_TO.Image"), System.Drawing.Image)
        Me.B_CARD_ID_TO.Location = New System.Drawing.Point(365, 157)
        Me.B_CARD_ID_TO.Name = "B_CARD_ID_TO"
        Me.B_CARD_ID_TO.Size = New System.Drawing.Size(20, 23)
        Me.B_CARD_ID_TO.TabIndex = 7
        Me.B_CARD_ID_TO.TabStop = False
        Me.B_CARD_ID_TO.UseVisualStyleBackColor = True
        '
        'T_CARD_ID_TO
        '
        Me.T_CARD_ID_TO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD_ID_TO.Location = New System.Drawing.Point(185, 157)
        Me.T_CARD_ID_TO.MaxLength = 100
        Me.T_CARD_ID_TO.Name = "T_CARD_ID_TO"
        Me.T_CARD_ID_TO.Size = New System.Drawing.Size(174, 23)
        Me.T_CARD_ID_TO.TabIndex = 4
        '
        'T_BAL
        '
        Me.T_BAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_BAL.CustomTextBoxInputNumber = True
        Me.T_BAL.CustomTextBoxReadOnly = True
        Me.T_BAL.Location = New System.Drawing.Point(185, 12)
        Me.T_BAL.Name = "T_BAL"
        Me.T_BAL.Size = New System.Drawing.Size(200, 23)
        Me.T_BAL.TabIndex = 6
        '
        'T_AMT
        '
        Me.T_AMT.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_AMT.CustomTextBoxInputNumber = True
        Me.T_AMT.CustomTextBoxReadOnly = False
        Me.T_AMT.Location = New System.Drawing.Point(185, 41)
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT.TabIndex = 0
        '
        'T_RATE
        '
        Me.T_RATE.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_RATE.CustomTextBoxInputNumber = True
        Me.T_RATE.CustomTextBoxReadOnly = True
        Me.T_RATE.Location = New System.Drawing.Point(185, 215)
        Me.T_RATE.Name = "T_RATE"
        Me.T_RATE.Size = New System.Drawing.Size(200, 23)
        Me.T_RATE.TabIndex = 79
        '
        'L_RATE
        '
        Me.L_RATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RATE.Location = New System.Drawing.Point(17, 215)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(151, 23)
        Me.L_RATE.TabIndex = 78
        Me.L_RATE.Text = "Exchange Rate 1 USD ="
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 186)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 23)
        Me.Label2.TabIndex = 81
        Me.Label2.Text = "Remark"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_Remark
        '
        Me.T_Remark.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_Remark.Location = New System.Drawing.Point(185, 186)
        Me.T_Remark.MaxLength = 100
        Me.T_Remark.Name = "T_Remark"
        Me.T_Remark.Size = New System.Drawing.Size(200, 23)
        Me.T_Remark.TabIndex = 5
        '
        'POS_CARD_BAL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(394, 282)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.T_Remark)
        Me.Controls.Add(Me.T_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.T_AMT)
        Me.Controls.Add(Me.T_BAL)
        Me.Controls.Add(Me.L_CARD_ID_TO)
        Me.Controls.Add(Me.B_CARD_ID_TO)
        Me.Controls.Add(Me.T_CARD_ID_TO)
        Me.Controls.Add(Me.L_AC5)
        Me.Controls.Add(Me.B_LOC)
        Me.Controls.Add(Me.T_LOC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_PIN)
        Me.Controls.Add(Me.L_Remark)
        Me.Controls.Add(Me.T_PIN_CONFIRM)
        Me.Controls.Add(Me.L_BAL)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POS_CARD_BAL"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_PIN As System.Windows.Forms.TextBox
    Friend WithEvents L_Remark As System.Windows.Forms.Label
    Friend WithEvents T_PIN_CONFIRM As System.Windows.Forms.TextBox
    Friend WithEvents L_AC5 As System.Windows.Forms.Label
    Friend WithEvents B_LOC As System.Windows.Forms.Button
    Friend WithEvents T_LOC As System.Windows.Forms.TextBox
    Friend WithEvents L_CARD_ID_TO As System.Windows.Forms.Label
    Friend WithEvents B_CARD_ID_TO As System.Windows.Forms.Button
    Friend WithEvents T_CARD_ID_TO As System.Windows.Forms.TextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents T_AMT As CustomClass.CustomTextBox
    Friend WithEvents T_RATE As CustomClass.CustomTextBox
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_Remark As System.Windows.Forms.TextBox
    Public WithEvents L_BAL As System.Windows.Forms.Label
End Class
