<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class POS_CARD
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CARD))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.L_Remark = New System.Windows.Forms.Label()
        Me.T_PIN_CONFIRM = New System.Windows.Forms.TextBox()
        Me.L_AC4 = New System.Windows.Forms.Label()
        Me.B_CUS = New System.Windows.Forms.Button()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.L_AC5 = New System.Windows.Forms.Label()
        Me.B_LOC = New System.Windows.Forms.Button()
        Me.T_LOC = New System.Windows.Forms.TextBox()
        Me.T_LOC_NAME = New System.Windows.Forms.TextBox()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_PIN = New System.Windows.Forms.TextBox()
        Me.K_RESET = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.T_TYPE_NAME = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.B_TYPE = New System.Windows.Forms.Button()
        Me.T_TYPE = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.T_POINT = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.T_DISPER = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.C_STATUS = New System.Windows.Forms.ComboBox()
        Me.L_DRF = New System.Windows.Forms.Label()
        Me.T_START = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.T_EXPIRE = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.T_REMARK = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.T_BAL = New CustomClass.CustomTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.M_AMT_TRAN = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_POINT_TRAN = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ALL_TRAN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAIN.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TP1.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP2.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DUP, Me.M_DELETE, Me.M_IMPORT, Me.M_EXPORT, Me.M_PRINT, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Enabled = False
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DUP
        '
        Me.M_DUP.Enabled = False
        Me.M_DUP.Name = "M_DUP"
        Me.M_DUP.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DUP.Size = New System.Drawing.Size(46, 20)
        Me.M_DUP.Text = "Copy"
        '
        'M_DELETE
        '
        Me.M_DELETE.Enabled = False
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_IMPORT
        '
        Me.M_IMPORT.Name = "M_IMPORT"
        Me.M_IMPORT.Size = New System.Drawing.Size(56, 20)
        Me.M_IMPORT.Text = "Import"
        '
        'M_EXPORT
        '
        Me.M_EXPORT.Name = "M_EXPORT"
        Me.M_EXPORT.Size = New System.Drawing.Size(53, 20)
        Me.M_EXPORT.Text = "Export"
        '
        'M_PRINT
        '
        Me.M_PRINT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_AMT_TRAN, Me.M_POINT_TRAN, Me.M_ALL_TRAN})
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.Size = New System.Drawing.Size(135, 20)
        Me.M_PRINT.Text = "Print Card Transaction"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Enabled = False
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(305, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(105, 23)
        Me.T_ID.TabIndex = 0
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(151, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Membership Card ID"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Remark
        '
        Me.L_Remark.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Remark.Location = New System.Drawing.Point(12, 266)
        Me.L_Remark.Name = "L_Remark"
        Me.L_Remark.Size = New System.Drawing.Size(151, 23)
        Me.L_Remark.TabIndex = 16
        Me.L_Remark.Text = "Confirm Pin Number"
        Me.L_Remark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PIN_CONFIRM
        '
        Me.T_PIN_CONFIRM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PIN_CONFIRM.Location = New System.Drawing.Point(210, 266)
        Me.T_PIN_CONFIRM.MaxLength = 2000
        Me.T_PIN_CONFIRM.Name = "T_PIN_CONFIRM"
        Me.T_PIN_CONFIRM.Size = New System.Drawing.Size(200, 23)
        Me.T_PIN_CONFIRM.TabIndex = 8
        Me.T_PIN_CONFIRM.UseSystemPasswordChar = True
        '
        'L_AC4
        '
        Me.L_AC4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC4.Location = New System.Drawing.Point(12, 63)
        Me.L_AC4.Name = "L_AC4"
        Me.L_AC4.Size = New System.Drawing.Size(151, 23)
        Me.L_AC4.TabIndex = 28
        Me.L_AC4.Text = "Customer ID"
        Me.L_AC4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CUS
        '
        Me.B_CUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CUS.FlatAppearance.BorderSize = 0
        Me.B_CUS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CUS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CUS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CUS.Image = CType(resources.GetObject("B_CUS.Image"), System.Drawing.Image)
        Me.B_CUS.Location = New System.Drawing.Point(416, 63)
        Me.B_CUS.Name = "B_CUS"
        Me.B_CUS.Size = New System.Drawing.Size(20, 23)
        Me.B_CUS.TabIndex = 30
        Me.B_CUS.TabStop = False
        Me.B_CUS.UseVisualStyleBackColor = True
        '
        'T_CUS
        '
        Me.T_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS.Location = New System.Drawing.Point(210, 63)
        Me.T_CUS.MaxLength = 100
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS.TabIndex = 1
        '
        'L_AC5
        '
        Me.L_AC5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC5.Location = New System.Drawing.Point(12, 92)
        Me.L_AC5.Name = "L_AC5"
        Me.L_AC5.Size = New System.Drawing.Size(151, 23)
        Me.L_AC5.TabIndex = 32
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
        Me.B_LOC.Location = New System.Drawing.Point(416, 92)
        Me.B_LOC.Name = "B_LOC"
        Me.B_LOC.Size = New System.Drawing.Size(20, 23)
        Me.B_LOC.TabIndex = 34
        Me.B_LOC.TabStop = False
        Me.B_LOC.UseVisualStyleBackColor = True
        '
        'T_LOC
        '
        Me.T_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC.Location = New System.Drawing.Point(210, 92)
        Me.T_LOC.MaxLength = 100
        Me.T_LOC.Name = "T_LOC"
        Me.T_LOC.Size = New System.Drawing.Size(200, 23)
        Me.T_LOC.TabIndex = 2
        '
        'T_LOC_NAME
        '
        Me.T_LOC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_LOC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC_NAME.Location = New System.Drawing.Point(444, 92)
        Me.T_LOC_NAME.MaxLength = 100
        Me.T_LOC_NAME.Name = "T_LOC_NAME"
        Me.T_LOC_NAME.ReadOnly = True
        Me.T_LOC_NAME.Size = New System.Drawing.Size(382, 23)
        Me.T_LOC_NAME.TabIndex = 35
        Me.T_LOC_NAME.TabStop = False
        '
        'T_CUS_NAME
        '
        Me.T_CUS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CUS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME.Location = New System.Drawing.Point(444, 63)
        Me.T_CUS_NAME.MaxLength = 100
        Me.T_CUS_NAME.Name = "T_CUS_NAME"
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.Size = New System.Drawing.Size(382, 23)
        Me.T_CUS_NAME.TabIndex = 31
        Me.T_CUS_NAME.TabStop = False
        '
        'B_N
        '
        Me.B_N.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_N.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatAppearance.BorderSize = 0
        Me.B_N.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_N.Image = CType(resources.GetObject("B_N.Image"), System.Drawing.Image)
        Me.B_N.Location = New System.Drawing.Point(442, 34)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(16, 23)
        Me.B_N.TabIndex = 7
        Me.B_N.TabStop = False
        Me.B_N.UseVisualStyleBackColor = True
        '
        'B_L
        '
        Me.B_L.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_L.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatAppearance.BorderSize = 0
        Me.B_L.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_L.Image = CType(resources.GetObject("B_L.Image"), System.Drawing.Image)
        Me.B_L.Location = New System.Drawing.Point(464, 34)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(16, 23)
        Me.B_L.TabIndex = 8
        Me.B_L.TabStop = False
        Me.B_L.UseVisualStyleBackColor = True
        '
        'B_F
        '
        Me.B_F.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_F.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.BorderSize = 0
        Me.B_F.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_F.Image = CType(resources.GetObject("B_F.Image"), System.Drawing.Image)
        Me.B_F.Location = New System.Drawing.Point(166, 34)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(16, 23)
        Me.B_F.TabIndex = 2
        Me.B_F.TabStop = False
        Me.B_F.UseVisualStyleBackColor = True
        '
        'B_P
        '
        Me.B_P.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_P.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatAppearance.BorderSize = 0
        Me.B_P.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_P.Image = CType(resources.GetObject("B_P.Image"), System.Drawing.Image)
        Me.B_P.Location = New System.Drawing.Point(188, 34)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(16, 23)
        Me.B_P.TabIndex = 3
        Me.B_P.TabStop = False
        Me.B_P.UseVisualStyleBackColor = True
        '
        'B_ID
        '
        Me.B_ID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ID.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ID.FlatAppearance.BorderSize = 0
        Me.B_ID.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ID.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ID.Image = CType(resources.GetObject("B_ID.Image"), System.Drawing.Image)
        Me.B_ID.Location = New System.Drawing.Point(416, 34)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(20, 23)
        Me.B_ID.TabIndex = 6
        Me.B_ID.TabStop = False
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 237)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(151, 23)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Pin Number"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PIN
        '
        Me.T_PIN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PIN.Location = New System.Drawing.Point(210, 237)
        Me.T_PIN.MaxLength = 2000
        Me.T_PIN.Name = "T_PIN"
        Me.T_PIN.Size = New System.Drawing.Size(200, 23)
        Me.T_PIN.TabIndex = 7
        Me.T_PIN.UseSystemPasswordChar = True
        '
        'K_RESET
        '
        Me.K_RESET.AutoSize = True
        Me.K_RESET.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_RESET.Location = New System.Drawing.Point(572, 241)
        Me.K_RESET.Name = "K_RESET"
        Me.K_RESET.Size = New System.Drawing.Size(164, 19)
        Me.K_RESET.TabIndex = 14
        Me.K_RESET.Text = "Reset Credit When Expired"
        Me.K_RESET.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TP1)
        Me.TabControl1.Controls.Add(Me.TP2)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TabControl1.Location = New System.Drawing.Point(12, 324)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(822, 225)
        Me.TabControl1.TabIndex = 15
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.SystemColors.Control
        Me.TP1.Controls.Add(Me.DGV1)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(814, 197)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "Amount Transaction History"
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV1.DefaultCellStyle = DataGridViewCellStyle7
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsAllowUserToDeleteCells = True
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(3, 3)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.ReadOnly = True
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 23
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(808, 191)
        Me.DGV1.TabIndex = 0
        '
        'TP2
        '
        Me.TP2.Controls.Add(Me.DGV2)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(814, 197)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Point Transaction History"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'DGV2
        '
        Me.DGV2.AllowUserToAddRows = False
        Me.DGV2.AllowUserToDeleteRows = False
        Me.DGV2.AllowUserToResizeRows = False
        Me.DGV2.BackgroundColor = System.Drawing.Color.White
        Me.DGV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.GridColor = System.Drawing.SystemColors.Control
        Me.DGV2.IsAllowUserToDeleteCells = True
        Me.DGV2.IsDisplayRowNumber = True
        Me.DGV2.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV2.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.ReadOnly = True
        Me.DGV2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV2.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DGV2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV2.RowTemplate.Height = 23
        Me.DGV2.ShowButtonImage = CType(resources.GetObject("DGV2.ShowButtonImage"), System.Drawing.Image)
        Me.DGV2.ShowButtonIndex = New Integer(-1) {}
        Me.DGV2.ShowEditingIcon = False
        Me.DGV2.Size = New System.Drawing.Size(808, 191)
        Me.DGV2.TabIndex = 1
        '
        'T_TYPE_NAME
        '
        Me.T_TYPE_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TYPE_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TYPE_NAME.Location = New System.Drawing.Point(444, 121)
        Me.T_TYPE_NAME.MaxLength = 100
        Me.T_TYPE_NAME.Name = "T_TYPE_NAME"
        Me.T_TYPE_NAME.ReadOnly = True
        Me.T_TYPE_NAME.Size = New System.Drawing.Size(382, 23)
        Me.T_TYPE_NAME.TabIndex = 63
        Me.T_TYPE_NAME.TabStop = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 23)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Membership Card Type ID"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_TYPE
        '
        Me.B_TYPE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TYPE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_TYPE.FlatAppearance.BorderSize = 0
        Me.B_TYPE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_TYPE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_TYPE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TYPE.Image = CType(resources.GetObject("B_TYPE.Image"), System.Drawing.Image)
        Me.B_TYPE.Location = New System.Drawing.Point(416, 121)
        Me.B_TYPE.Name = "B_TYPE"
        Me.B_TYPE.Size = New System.Drawing.Size(20, 23)
        Me.B_TYPE.TabIndex = 62
        Me.B_TYPE.TabStop = False
        Me.B_TYPE.UseVisualStyleBackColor = True
        '
        'T_TYPE
        '
        Me.T_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TYPE.Location = New System.Drawing.Point(210, 121)
        Me.T_TYPE.MaxLength = 100
        Me.T_TYPE.Name = "T_TYPE"
        Me.T_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.T_TYPE.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(151, 23)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "Card Balance"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 179)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(151, 23)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "Card Point"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_POINT
        '
        Me.T_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_POINT.Location = New System.Drawing.Point(210, 179)
        Me.T_POINT.MaxLength = 2000
        Me.T_POINT.Name = "T_POINT"
        Me.T_POINT.ReadOnly = True
        Me.T_POINT.Size = New System.Drawing.Size(200, 23)
        Me.T_POINT.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(151, 23)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "Discount(%)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DISPER
        '
        Me.T_DISPER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DISPER.Location = New System.Drawing.Point(210, 208)
        Me.T_DISPER.MaxLength = 2000
        Me.T_DISPER.Name = "T_DISPER"
        Me.T_DISPER.Size = New System.Drawing.Size(200, 23)
        Me.T_DISPER.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(441, 150)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 23)
        Me.Label10.TabIndex = 70
        Me.Label10.Text = "Expiry Status"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_STATUS
        '
        Me.C_STATUS.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_STATUS.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_STATUS.FormattingEnabled = True
        Me.C_STATUS.Items.AddRange(New Object() {"Unlimited Period", "Limited Period"})
        Me.C_STATUS.Location = New System.Drawing.Point(572, 150)
        Me.C_STATUS.Name = "C_STATUS"
        Me.C_STATUS.Size = New System.Drawing.Size(150, 23)
        Me.C_STATUS.TabIndex = 11
        '
        'L_DRF
        '
        Me.L_DRF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DRF.Location = New System.Drawing.Point(441, 179)
        Me.L_DRF.Name = "L_DRF"
        Me.L_DRF.Size = New System.Drawing.Size(110, 23)
        Me.L_DRF.TabIndex = 72
        Me.L_DRF.Text = "Start Date"
        Me.L_DRF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_START
        '
        Me.T_START.CustomFormat = "dd-MMM-yyyy"
        Me.T_START.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_START.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.T_START.Location = New System.Drawing.Point(572, 179)
        Me.T_START.Name = "T_START"
        Me.T_START.Size = New System.Drawing.Size(150, 23)
        Me.T_START.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(441, 208)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 23)
        Me.Label11.TabIndex = 74
        Me.Label11.Text = "Expiry Date"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_EXPIRE
        '
        Me.T_EXPIRE.CustomFormat = "dd-MMM-yyyy"
        Me.T_EXPIRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EXPIRE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.T_EXPIRE.Location = New System.Drawing.Point(572, 208)
        Me.T_EXPIRE.Name = "T_EXPIRE"
        Me.T_EXPIRE.Size = New System.Drawing.Size(150, 23)
        Me.T_EXPIRE.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 295)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(151, 23)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Remark"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REMARK
        '
        Me.T_REMARK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REMARK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REMARK.Location = New System.Drawing.Point(210, 295)
        Me.T_REMARK.MaxLength = 2000
        Me.T_REMARK.Name = "T_REMARK"
        Me.T_REMARK.Size = New System.Drawing.Size(614, 23)
        Me.T_REMARK.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(210, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(2, 23)
        Me.Label6.TabIndex = 4
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Red
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(210, 92)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(2, 23)
        Me.Label12.TabIndex = 5
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Red
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(210, 121)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(2, 23)
        Me.Label13.TabIndex = 6
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Red
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(571, 150)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(2, 23)
        Me.Label14.TabIndex = 9
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_BAL
        '
        Me.T_BAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_BAL.CustomTextBoxInputNumber = True
        Me.T_BAL.CustomTextBoxInputNumberInteger = False
        Me.T_BAL.CustomTextBoxReadOnly = True
        Me.T_BAL.Location = New System.Drawing.Point(210, 150)
        Me.T_BAL.Name = "T_BAL"
        Me.T_BAL.Size = New System.Drawing.Size(200, 23)
        Me.T_BAL.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(210, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 23)
        Me.Label1.TabIndex = 77
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PREFIX
        '
        Me.C_PREFIX.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PREFIX.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PREFIX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PREFIX.FormattingEnabled = True
        Me.C_PREFIX.Items.AddRange(New Object() {"PRE", "TYPE", "TYPE-LOC", "LOC-TYPE"})
        Me.C_PREFIX.Location = New System.Drawing.Point(210, 34)
        Me.C_PREFIX.Name = "C_PREFIX"
        Me.C_PREFIX.Size = New System.Drawing.Size(89, 23)
        Me.C_PREFIX.TabIndex = 0
        '
        'M_AMT_TRAN
        '
        Me.M_AMT_TRAN.Name = "M_AMT_TRAN"
        Me.M_AMT_TRAN.Size = New System.Drawing.Size(182, 22)
        Me.M_AMT_TRAN.Text = "Amount Transaction"
        '
        'M_POINT_TRAN
        '
        Me.M_POINT_TRAN.Name = "M_POINT_TRAN"
        Me.M_POINT_TRAN.Size = New System.Drawing.Size(182, 22)
        Me.M_POINT_TRAN.Text = "Point Transaction"
        '
        'M_ALL_TRAN
        '
        Me.M_ALL_TRAN.Name = "M_ALL_TRAN"
        Me.M_ALL_TRAN.Size = New System.Drawing.Size(182, 22)
        Me.M_ALL_TRAN.Text = "All Transaction"
        '
        'POS_CARD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.T_BAL)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.T_REMARK)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.T_EXPIRE)
        Me.Controls.Add(Me.L_DRF)
        Me.Controls.Add(Me.T_START)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.C_STATUS)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.T_DISPER)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.T_POINT)
        Me.Controls.Add(Me.T_TYPE_NAME)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.B_TYPE)
        Me.Controls.Add(Me.T_TYPE)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.K_RESET)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_PIN)
        Me.Controls.Add(Me.T_LOC_NAME)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.L_AC5)
        Me.Controls.Add(Me.B_LOC)
        Me.Controls.Add(Me.T_LOC)
        Me.Controls.Add(Me.L_Remark)
        Me.Controls.Add(Me.L_AC4)
        Me.Controls.Add(Me.T_PIN_CONFIRM)
        Me.Controls.Add(Me.B_CUS)
        Me.Controls.Add(Me.T_CUS)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "POS_CARD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "POS_CARD"
        Me.Text = "Membership Card"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP2.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents L_Remark As System.Windows.Forms.Label
    Friend WithEvents T_PIN_CONFIRM As System.Windows.Forms.TextBox
    Friend WithEvents M_IMPORT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_EXPORT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_AC4 As System.Windows.Forms.Label
    Friend WithEvents B_CUS As System.Windows.Forms.Button
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents L_AC5 As System.Windows.Forms.Label
    Friend WithEvents B_LOC As System.Windows.Forms.Button
    Friend WithEvents T_LOC As System.Windows.Forms.TextBox
    Public WithEvents B_N As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents T_LOC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_PIN As System.Windows.Forms.TextBox
    Friend WithEvents K_RESET As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents T_TYPE_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents B_TYPE As System.Windows.Forms.Button
    Friend WithEvents T_TYPE As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents T_POINT As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents T_DISPER As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents C_STATUS As System.Windows.Forms.ComboBox
    Friend WithEvents L_DRF As System.Windows.Forms.Label
    Friend WithEvents T_START As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents T_EXPIRE As System.Windows.Forms.DateTimePicker
    Public WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T_REMARK As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Public WithEvents DGV2 As CustomClass.CustomDataGridView
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_AMT_TRAN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_POINT_TRAN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ALL_TRAN As System.Windows.Forms.ToolStripMenuItem
End Class
