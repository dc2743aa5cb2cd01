Partial Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CARD_TRAN))
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_VIEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.L_CARD_ID1 = New System.Windows.Forms.Label()
        Me.B_CARD_ID1 = New System.Windows.Forms.Button()
        Me.T_CARD_ID1 = New System.Windows.Forms.TextBox()
        Me.L_LOC = New System.Windows.Forms.Label()
        Me.B_LOC = New System.Windows.Forms.Button()
        Me.T_LOC = New System.Windows.Forms.TextBox()
        Me.T_LOC_NAME = New System.Windows.Forms.TextBox()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.L_PIN1 = New System.Windows.Forms.Label()
        Me.T_PIN1 = New System.Windows.Forms.TextBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.L_BAL1 = New System.Windows.Forms.Label()
        Me.L_POINT1 = New System.Windows.Forms.Label()
        Me.T_POINT1 = New System.Windows.Forms.TextBox()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.T_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.T_BAL1 = New CustomClass.CustomTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.L_TEL1 = New System.Windows.Forms.Label()
        Me.T_TEL1 = New System.Windows.Forms.TextBox()
        Me.L_CUS_ID1 = New System.Windows.Forms.Label()
        Me.T_CUS_ID1 = New System.Windows.Forms.TextBox()
        Me.L_CUS_NAME1 = New System.Windows.Forms.Label()
        Me.T_CUS_NAME1 = New System.Windows.Forms.TextBox()
        Me.L_CARD_TYPE1 = New System.Windows.Forms.Label()
        Me.T_CARD_TYPE1 = New System.Windows.Forms.TextBox()
        Me.L_VAL = New System.Windows.Forms.Label()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.L_TEL2 = New System.Windows.Forms.Label()
        Me.T_TEL2 = New System.Windows.Forms.TextBox()
        Me.L_CUS_ID2 = New System.Windows.Forms.Label()
        Me.T_CUS_ID2 = New System.Windows.Forms.TextBox()
        Me.L_CUS_NAME2 = New System.Windows.Forms.Label()
        Me.T_CUS_NAME2 = New System.Windows.Forms.TextBox()
        Me.L_CARD_TYPE2 = New System.Windows.Forms.Label()
        Me.T_CARD_TYPE2 = New System.Windows.Forms.TextBox()
        Me.T_BAL2 = New CustomClass.CustomTextBox()
        Me.T_CARD_ID2 = New System.Windows.Forms.TextBox()
        Me.B_CARD_ID2 = New System.Windows.Forms.Button()
        Me.L_CARD_ID2 = New System.Windows.Forms.Label()
        Me.T_POINT2 = New System.Windows.Forms.TextBox()
        Me.L_POINT2 = New System.Windows.Forms.Label()
        Me.L_BAL2 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.L_DIS_PER = New System.Windows.Forms.Label()
        Me.T_DIS_PER = New System.Windows.Forms.TextBox()
        Me.L_DIS_DOL = New System.Windows.Forms.Label()
        Me.T_DIS_DOL = New System.Windows.Forms.TextBox()
        Me.L_TOTAL = New System.Windows.Forms.Label()
        Me.T_TOTAL = New System.Windows.Forms.TextBox()
        Me.L_SVC_DOL = New System.Windows.Forms.Label()
        Me.T_SVC_DOL = New System.Windows.Forms.TextBox()
        Me.L_SVC_PER = New System.Windows.Forms.Label()
        Me.T_SVC_PER = New System.Windows.Forms.TextBox()
        Me.L_TOTAL_CASH = New System.Windows.Forms.Label()
        Me.T_TOTAL_CASH = New System.Windows.Forms.TextBox()
        Me.B_RATE = New System.Windows.Forms.Button()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_DUP, Me.M_ACTION, Me.M_VIEW, Me.M_IMPORT, Me.M_EXPORT, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(899, 24)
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
        'M_DELETE
        '
        Me.M_DELETE.Enabled = False
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_DUP
        '
        Me.M_DUP.Enabled = False
        Me.M_DUP.Name = "M_DUP"
        Me.M_DUP.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DUP.Size = New System.Drawing.Size(46, 20)
        Me.M_DUP.Text = "Copy"
        '
        'M_ACTION
        '
        Me.M_ACTION.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_ACTION_1, Me.M_ACTION_2})
        Me.M_ACTION.Enabled = False
        Me.M_ACTION.Name = "M_ACTION"
        Me.M_ACTION.Size = New System.Drawing.Size(42, 20)
        Me.M_ACTION.Text = "Post"
        '
        'M_ACTION_1
        '
        Me.M_ACTION_1.Name = "M_ACTION_1"
        Me.M_ACTION_1.Size = New System.Drawing.Size(211, 22)
        Me.M_ACTION_1.Tag = "POST"
        Me.M_ACTION_1.Text = "Post"
        '
        'M_ACTION_2
        '
        Me.M_ACTION_2.Name = "M_ACTION_2"
        Me.M_ACTION_2.Size = New System.Drawing.Size(211, 22)
        Me.M_ACTION_2.Text = "Delete Posted Transaction"
        '
        'M_VIEW
        '
        Me.M_VIEW.Enabled = False
        Me.M_VIEW.Name = "M_VIEW"
        Me.M_VIEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.M_VIEW.Size = New System.Drawing.Size(87, 20)
        Me.M_VIEW.Text = "View Journal"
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
        Me.T_ID.TabIndex = 1
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(151, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Entry No"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_CARD_ID1
        '
        Me.L_CARD_ID1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD_ID1.Location = New System.Drawing.Point(6, 17)
        Me.L_CARD_ID1.Name = "L_CARD_ID1"
        Me.L_CARD_ID1.Size = New System.Drawing.Size(151, 23)
        Me.L_CARD_ID1.TabIndex = 28
        Me.L_CARD_ID1.Text = "Card ID"
        Me.L_CARD_ID1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CARD_ID1
        '
        Me.B_CARD_ID1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD_ID1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID1.FlatAppearance.BorderSize = 0
        Me.B_CARD_ID1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CARD_ID1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CARD_ID1.Image = CType(resources.GetObject("B_CARD_ID1.Image"), System.Drawing.Image)
        Me.B_CARD_ID1.Location = New System.Drawing.Point(410, 17)
        Me.B_CARD_ID1.Name = "B_CARD_ID1"
        Me.B_CARD_ID1.Size = New System.Drawing.Size(20, 23)
        Me.B_CARD_ID1.TabIndex = 30
        Me.B_CARD_ID1.TabStop = False
        Me.B_CARD_ID1.UseVisualStyleBackColor = True
        '
        'T_CARD_ID1
        '
        Me.T_CARD_ID1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD_ID1.Location = New System.Drawing.Point(204, 17)
        Me.T_CARD_ID1.MaxLength = 100
        Me.T_CARD_ID1.Name = "T_CARD_ID1"
        Me.T_CARD_ID1.Size = New System.Drawing.Size(200, 23)
        Me.T_CARD_ID1.TabIndex = 0
        '
        'L_LOC
        '
        Me.L_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_LOC.Location = New System.Drawing.Point(12, 92)
        Me.L_LOC.Name = "L_LOC"
        Me.L_LOC.Size = New System.Drawing.Size(151, 23)
        Me.L_LOC.TabIndex = 32
        Me.L_LOC.Text = "Location ID"
        Me.L_LOC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.T_LOC.TabIndex = 3
        '
        'T_LOC_NAME
        '
        Me.T_LOC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC_NAME.Location = New System.Drawing.Point(444, 92)
        Me.T_LOC_NAME.MaxLength = 100
        Me.T_LOC_NAME.Name = "T_LOC_NAME"
        Me.T_LOC_NAME.ReadOnly = True
        Me.T_LOC_NAME.Size = New System.Drawing.Size(446, 23)
        Me.T_LOC_NAME.TabIndex = 35
        Me.T_LOC_NAME.TabStop = False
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
        'L_PIN1
        '
        Me.L_PIN1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PIN1.Location = New System.Drawing.Point(6, 220)
        Me.L_PIN1.Name = "L_PIN1"
        Me.L_PIN1.Size = New System.Drawing.Size(151, 23)
        Me.L_PIN1.TabIndex = 20
        Me.L_PIN1.Text = "Pin Number"
        Me.L_PIN1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PIN1
        '
        Me.T_PIN1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PIN1.Location = New System.Drawing.Point(204, 220)
        Me.T_PIN1.MaxLength = 2000
        Me.T_PIN1.Name = "T_PIN1"
        Me.T_PIN1.Size = New System.Drawing.Size(200, 23)
        Me.T_PIN1.TabIndex = 1
        Me.T_PIN1.UseSystemPasswordChar = True
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 63)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(151, 23)
        Me.L_TYPE.TabIndex = 60
        Me.L_TYPE.Text = "Transaction Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_BAL1
        '
        Me.L_BAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_BAL1.Location = New System.Drawing.Point(6, 162)
        Me.L_BAL1.Name = "L_BAL1"
        Me.L_BAL1.Size = New System.Drawing.Size(151, 23)
        Me.L_BAL1.TabIndex = 66
        Me.L_BAL1.Text = "Card Balance"
        Me.L_BAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_POINT1
        '
        Me.L_POINT1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_POINT1.Location = New System.Drawing.Point(6, 191)
        Me.L_POINT1.Name = "L_POINT1"
        Me.L_POINT1.Size = New System.Drawing.Size(151, 23)
        Me.L_POINT1.TabIndex = 64
        Me.L_POINT1.Text = "Card Point"
        Me.L_POINT1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_POINT1
        '
        Me.T_POINT1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_POINT1.Location = New System.Drawing.Point(204, 191)
        Me.T_POINT1.MaxLength = 2000
        Me.T_POINT1.Name = "T_POINT1"
        Me.T_POINT1.ReadOnly = True
        Me.T_POINT1.Size = New System.Drawing.Size(200, 23)
        Me.T_POINT1.TabIndex = 5
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Location = New System.Drawing.Point(210, 63)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 2
        '
        'L_DATE
        '
        Me.L_DATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(691, 33)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(78, 23)
        Me.L_DATE.TabIndex = 72
        Me.L_DATE.Text = "Date"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DATE
        '
        Me.T_DATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.T_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.T_DATE.Location = New System.Drawing.Point(775, 34)
        Me.T_DATE.Name = "T_DATE"
        Me.T_DATE.Size = New System.Drawing.Size(115, 23)
        Me.T_DATE.TabIndex = 12
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(12, 498)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(151, 23)
        Me.L_DESC.TabIndex = 76
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(210, 498)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(645, 23)
        Me.T_DESC.TabIndex = 5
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
        Me.Label13.Location = New System.Drawing.Point(210, 63)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(2, 23)
        Me.Label13.TabIndex = 6
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_BAL1
        '
        Me.T_BAL1.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_BAL1.CustomTextBoxInputNumber = True
        Me.T_BAL1.CustomTextBoxInputNumberInteger = False
        Me.T_BAL1.CustomTextBoxReadOnly = True
        Me.T_BAL1.Location = New System.Drawing.Point(204, 162)
        Me.T_BAL1.Name = "T_BAL1"
        Me.T_BAL1.Size = New System.Drawing.Size(200, 23)
        Me.T_BAL1.TabIndex = 4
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
        'GB1
        '
        Me.GB1.Controls.Add(Me.Label9)
        Me.GB1.Controls.Add(Me.L_TEL1)
        Me.GB1.Controls.Add(Me.T_TEL1)
        Me.GB1.Controls.Add(Me.L_CUS_ID1)
        Me.GB1.Controls.Add(Me.T_CUS_ID1)
        Me.GB1.Controls.Add(Me.L_CUS_NAME1)
        Me.GB1.Controls.Add(Me.T_CUS_NAME1)
        Me.GB1.Controls.Add(Me.L_CARD_TYPE1)
        Me.GB1.Controls.Add(Me.T_CARD_TYPE1)
        Me.GB1.Controls.Add(Me.T_BAL1)
        Me.GB1.Controls.Add(Me.T_CARD_ID1)
        Me.GB1.Controls.Add(Me.B_CARD_ID1)
        Me.GB1.Controls.Add(Me.L_CARD_ID1)
        Me.GB1.Controls.Add(Me.T_PIN1)
        Me.GB1.Controls.Add(Me.L_PIN1)
        Me.GB1.Controls.Add(Me.T_POINT1)
        Me.GB1.Controls.Add(Me.L_POINT1)
        Me.GB1.Controls.Add(Me.L_BAL1)
        Me.GB1.Location = New System.Drawing.Point(6, 121)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(439, 255)
        Me.GB1.TabIndex = 79
        Me.GB1.TabStop = False
        Me.GB1.Text = "Card Information"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Red
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(204, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(2, 23)
        Me.Label9.TabIndex = 73
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TEL1
        '
        Me.L_TEL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TEL1.Location = New System.Drawing.Point(6, 133)
        Me.L_TEL1.Name = "L_TEL1"
        Me.L_TEL1.Size = New System.Drawing.Size(151, 23)
        Me.L_TEL1.TabIndex = 72
        Me.L_TEL1.Text = "Tel"
        Me.L_TEL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TEL1
        '
        Me.T_TEL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TEL1.Location = New System.Drawing.Point(204, 133)
        Me.T_TEL1.MaxLength = 2000
        Me.T_TEL1.Name = "T_TEL1"
        Me.T_TEL1.ReadOnly = True
        Me.T_TEL1.Size = New System.Drawing.Size(200, 23)
        Me.T_TEL1.TabIndex = 71
        '
        'L_CUS_ID1
        '
        Me.L_CUS_ID1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS_ID1.Location = New System.Drawing.Point(6, 75)
        Me.L_CUS_ID1.Name = "L_CUS_ID1"
        Me.L_CUS_ID1.Size = New System.Drawing.Size(151, 23)
        Me.L_CUS_ID1.TabIndex = 70
        Me.L_CUS_ID1.Text = "Customer ID"
        Me.L_CUS_ID1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS_ID1
        '
        Me.T_CUS_ID1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_ID1.Location = New System.Drawing.Point(204, 75)
        Me.T_CUS_ID1.MaxLength = 2000
        Me.T_CUS_ID1.Name = "T_CUS_ID1"
        Me.T_CUS_ID1.ReadOnly = True
        Me.T_CUS_ID1.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS_ID1.TabIndex = 69
        '
        'L_CUS_NAME1
        '
        Me.L_CUS_NAME1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS_NAME1.Location = New System.Drawing.Point(6, 104)
        Me.L_CUS_NAME1.Name = "L_CUS_NAME1"
        Me.L_CUS_NAME1.Size = New System.Drawing.Size(151, 23)
        Me.L_CUS_NAME1.TabIndex = 68
        Me.L_CUS_NAME1.Text = "Customer name"
        Me.L_CUS_NAME1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS_NAME1
        '
        Me.T_CUS_NAME1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME1.Location = New System.Drawing.Point(204, 104)
        Me.T_CUS_NAME1.MaxLength = 2000
        Me.T_CUS_NAME1.Name = "T_CUS_NAME1"
        Me.T_CUS_NAME1.ReadOnly = True
        Me.T_CUS_NAME1.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS_NAME1.TabIndex = 67
        '
        'L_CARD_TYPE1
        '
        Me.L_CARD_TYPE1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD_TYPE1.Location = New System.Drawing.Point(6, 46)
        Me.L_CARD_TYPE1.Name = "L_CARD_TYPE1"
        Me.L_CARD_TYPE1.Size = New System.Drawing.Size(151, 23)
        Me.L_CARD_TYPE1.TabIndex = 66
        Me.L_CARD_TYPE1.Text = "Card Type"
        Me.L_CARD_TYPE1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CARD_TYPE1
        '
        Me.T_CARD_TYPE1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD_TYPE1.Location = New System.Drawing.Point(204, 46)
        Me.T_CARD_TYPE1.MaxLength = 2000
        Me.T_CARD_TYPE1.Name = "T_CARD_TYPE1"
        Me.T_CARD_TYPE1.ReadOnly = True
        Me.T_CARD_TYPE1.Size = New System.Drawing.Size(200, 23)
        Me.T_CARD_TYPE1.TabIndex = 65
        '
        'L_VAL
        '
        Me.L_VAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VAL.Location = New System.Drawing.Point(12, 382)
        Me.L_VAL.Name = "L_VAL"
        Me.L_VAL.Size = New System.Drawing.Size(151, 23)
        Me.L_VAL.TabIndex = 81
        Me.L_VAL.Text = "Amount"
        Me.L_VAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_AMT
        '
        Me.T_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AMT.Location = New System.Drawing.Point(210, 382)
        Me.T_AMT.MaxLength = 2000
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT.TabIndex = 4
        '
        'L_STATUS
        '
        Me.L_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS.ForeColor = System.Drawing.Color.Red
        Me.L_STATUS.Location = New System.Drawing.Point(486, 33)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(100, 23)
        Me.L_STATUS.TabIndex = 71
        Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Label22)
        Me.GB2.Controls.Add(Me.L_TEL2)
        Me.GB2.Controls.Add(Me.T_TEL2)
        Me.GB2.Controls.Add(Me.L_CUS_ID2)
        Me.GB2.Controls.Add(Me.T_CUS_ID2)
        Me.GB2.Controls.Add(Me.L_CUS_NAME2)
        Me.GB2.Controls.Add(Me.T_CUS_NAME2)
        Me.GB2.Controls.Add(Me.L_CARD_TYPE2)
        Me.GB2.Controls.Add(Me.T_CARD_TYPE2)
        Me.GB2.Controls.Add(Me.T_BAL2)
        Me.GB2.Controls.Add(Me.T_CARD_ID2)
        Me.GB2.Controls.Add(Me.B_CARD_ID2)
        Me.GB2.Controls.Add(Me.L_CARD_ID2)
        Me.GB2.Controls.Add(Me.T_POINT2)
        Me.GB2.Controls.Add(Me.L_POINT2)
        Me.GB2.Controls.Add(Me.L_BAL2)
        Me.GB2.Location = New System.Drawing.Point(451, 121)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(439, 255)
        Me.GB2.TabIndex = 80
        Me.GB2.TabStop = False
        Me.GB2.Text = "From Card Information"
        Me.GB2.Visible = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Red
        Me.Label22.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(204, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(2, 23)
        Me.Label22.TabIndex = 74
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TEL2
        '
        Me.L_TEL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TEL2.Location = New System.Drawing.Point(6, 133)
        Me.L_TEL2.Name = "L_TEL2"
        Me.L_TEL2.Size = New System.Drawing.Size(151, 23)
        Me.L_TEL2.TabIndex = 72
        Me.L_TEL2.Text = "Tel"
        Me.L_TEL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TEL2
        '
        Me.T_TEL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TEL2.Location = New System.Drawing.Point(204, 133)
        Me.T_TEL2.MaxLength = 2000
        Me.T_TEL2.Name = "T_TEL2"
        Me.T_TEL2.ReadOnly = True
        Me.T_TEL2.Size = New System.Drawing.Size(200, 23)
        Me.T_TEL2.TabIndex = 71
        '
        'L_CUS_ID2
        '
        Me.L_CUS_ID2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS_ID2.Location = New System.Drawing.Point(6, 75)
        Me.L_CUS_ID2.Name = "L_CUS_ID2"
        Me.L_CUS_ID2.Size = New System.Drawing.Size(151, 23)
        Me.L_CUS_ID2.TabIndex = 70
        Me.L_CUS_ID2.Text = "Customer ID"
        Me.L_CUS_ID2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS_ID2
        '
        Me.T_CUS_ID2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_ID2.Location = New System.Drawing.Point(204, 75)
        Me.T_CUS_ID2.MaxLength = 2000
        Me.T_CUS_ID2.Name = "T_CUS_ID2"
        Me.T_CUS_ID2.ReadOnly = True
        Me.T_CUS_ID2.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS_ID2.TabIndex = 69
        '
        'L_CUS_NAME2
        '
        Me.L_CUS_NAME2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS_NAME2.Location = New System.Drawing.Point(6, 104)
        Me.L_CUS_NAME2.Name = "L_CUS_NAME2"
        Me.L_CUS_NAME2.Size = New System.Drawing.Size(151, 23)
        Me.L_CUS_NAME2.TabIndex = 68
        Me.L_CUS_NAME2.Text = "Customer name"
        Me.L_CUS_NAME2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS_NAME2
        '
        Me.T_CUS_NAME2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME2.Location = New System.Drawing.Point(204, 104)
        Me.T_CUS_NAME2.MaxLength = 2000
        Me.T_CUS_NAME2.Name = "T_CUS_NAME2"
        Me.T_CUS_NAME2.ReadOnly = True
        Me.T_CUS_NAME2.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS_NAME2.TabIndex = 67
        '
        'L_CARD_TYPE2
        '
        Me.L_CARD_TYPE2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD_TYPE2.Location = New System.Drawing.Point(6, 46)
        Me.L_CARD_TYPE2.Name = "L_CARD_TYPE2"
        Me.L_CARD_TYPE2.Size = New System.Drawing.Size(151, 23)
        Me.L_CARD_TYPE2.TabIndex = 66
        Me.L_CARD_TYPE2.Text = "Card Type"
        Me.L_CARD_TYPE2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CARD_TYPE2
        '
        Me.T_CARD_TYPE2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD_TYPE2.Location = New System.Drawing.Point(204, 46)
        Me.T_CARD_TYPE2.MaxLength = 2000
        Me.T_CARD_TYPE2.Name = "T_CARD_TYPE2"
        Me.T_CARD_TYPE2.ReadOnly = True
        Me.T_CARD_TYPE2.Size = New System.Drawing.Size(200, 23)
        Me.T_CARD_TYPE2.TabIndex = 65
        '
        'T_BAL2
        '
        Me.T_BAL2.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_BAL2.CustomTextBoxInputNumber = True
        Me.T_BAL2.CustomTextBoxInputNumberInteger = False
        Me.T_BAL2.CustomTextBoxReadOnly = True
        Me.T_BAL2.Location = New System.Drawing.Point(204, 162)
        Me.T_BAL2.Name = "T_BAL2"
        Me.T_BAL2.Size = New System.Drawing.Size(200, 23)
        Me.T_BAL2.TabIndex = 4
        '
        'T_CARD_ID2
        '
        Me.T_CARD_ID2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD_ID2.Location = New System.Drawing.Point(204, 17)
        Me.T_CARD_ID2.MaxLength = 100
        Me.T_CARD_ID2.Name = "T_CARD_ID2"
        Me.T_CARD_ID2.Size = New System.Drawing.Size(200, 23)
        Me.T_CARD_ID2.TabIndex = 0
        '
        'B_CARD_ID2
        '
        Me.B_CARD_ID2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD_ID2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID2.FlatAppearance.BorderSize = 0
        Me.B_CARD_ID2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CARD_ID2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CARD_ID2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CARD_ID2.Image = CType(resources.GetObject("B_CARD_ID2.Image"), System.Drawing.Image)
        Me.B_CARD_ID2.Location = New System.Drawing.Point(410, 17)
        Me.B_CARD_ID2.Name = "B_CARD_ID2"
        Me.B_CARD_ID2.Size = New System.Drawing.Size(20, 23)
        Me.B_CARD_ID2.TabIndex = 30
        Me.B_CARD_ID2.TabStop = False
        Me.B_CARD_ID2.UseVisualStyleBackColor = True
        '
        'L_CARD_ID2
        '
        Me.L_CARD_ID2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD_ID2.Location = New System.Drawing.Point(6, 17)
        Me.L_CARD_ID2.Name = "L_CARD_ID2"
        Me.L_CARD_ID2.Size = New System.Drawing.Size(151, 23)
        Me.L_CARD_ID2.TabIndex = 28
        Me.L_CARD_ID2.Text = "Card ID"
        Me.L_CARD_ID2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_POINT2
        '
        Me.T_POINT2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_POINT2.Location = New System.Drawing.Point(204, 191)
        Me.T_POINT2.MaxLength = 2000
        Me.T_POINT2.Name = "T_POINT2"
        Me.T_POINT2.ReadOnly = True
        Me.T_POINT2.Size = New System.Drawing.Size(200, 23)
        Me.T_POINT2.TabIndex = 5
        '
        'L_POINT2
        '
        Me.L_POINT2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_POINT2.Location = New System.Drawing.Point(6, 191)
        Me.L_POINT2.Name = "L_POINT2"
        Me.L_POINT2.Size = New System.Drawing.Size(151, 23)
        Me.L_POINT2.TabIndex = 64
        Me.L_POINT2.Text = "Card Point"
        Me.L_POINT2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_BAL2
        '
        Me.L_BAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_BAL2.Location = New System.Drawing.Point(6, 162)
        Me.L_BAL2.Name = "L_BAL2"
        Me.L_BAL2.Size = New System.Drawing.Size(151, 23)
        Me.L_BAL2.TabIndex = 66
        Me.L_BAL2.Text = "Card Balance"
        Me.L_BAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Red
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(210, 382)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(2, 23)
        Me.Label23.TabIndex = 82
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(305, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 83
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PREFIX
        '
        Me.C_PREFIX.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PREFIX.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PREFIX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PREFIX.FormattingEnabled = True
        Me.C_PREFIX.Items.AddRange(New Object() {"Refill Amount", "Refund Amount", "Transfer Amount", "Refill Point", "Refund Point", "Transfer Point"})
        Me.C_PREFIX.Location = New System.Drawing.Point(210, 34)
        Me.C_PREFIX.Name = "C_PREFIX"
        Me.C_PREFIX.Size = New System.Drawing.Size(89, 23)
        Me.C_PREFIX.TabIndex = 0
        '
        'L_DIS_PER
        '
        Me.L_DIS_PER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DIS_PER.Location = New System.Drawing.Point(457, 382)
        Me.L_DIS_PER.Name = "L_DIS_PER"
        Me.L_DIS_PER.Size = New System.Drawing.Size(151, 23)
        Me.L_DIS_PER.TabIndex = 85
        Me.L_DIS_PER.Text = "Discount (%)"
        Me.L_DIS_PER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DIS_PER
        '
        Me.T_DIS_PER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS_PER.Location = New System.Drawing.Point(655, 382)
        Me.T_DIS_PER.MaxLength = 2000
        Me.T_DIS_PER.Name = "T_DIS_PER"
        Me.T_DIS_PER.Size = New System.Drawing.Size(200, 23)
        Me.T_DIS_PER.TabIndex = 84
        '
        'L_DIS_DOL
        '
        Me.L_DIS_DOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DIS_DOL.Location = New System.Drawing.Point(457, 411)
        Me.L_DIS_DOL.Name = "L_DIS_DOL"
        Me.L_DIS_DOL.Size = New System.Drawing.Size(151, 23)
        Me.L_DIS_DOL.TabIndex = 87
        Me.L_DIS_DOL.Text = "Discount Amount"
        Me.L_DIS_DOL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DIS_DOL
        '
        Me.T_DIS_DOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS_DOL.Location = New System.Drawing.Point(655, 411)
        Me.T_DIS_DOL.MaxLength = 2000
        Me.T_DIS_DOL.Name = "T_DIS_DOL"
        Me.T_DIS_DOL.Size = New System.Drawing.Size(200, 23)
        Me.T_DIS_DOL.TabIndex = 86
        '
        'L_TOTAL
        '
        Me.L_TOTAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL.Location = New System.Drawing.Point(12, 411)
        Me.L_TOTAL.Name = "L_TOTAL"
        Me.L_TOTAL.Size = New System.Drawing.Size(151, 23)
        Me.L_TOTAL.TabIndex = 89
        Me.L_TOTAL.Text = "Total Amount"
        Me.L_TOTAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TOTAL
        '
        Me.T_TOTAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TOTAL.Location = New System.Drawing.Point(210, 411)
        Me.T_TOTAL.MaxLength = 2000
        Me.T_TOTAL.Name = "T_TOTAL"
        Me.T_TOTAL.ReadOnly = True
        Me.T_TOTAL.Size = New System.Drawing.Size(200, 23)
        Me.T_TOTAL.TabIndex = 88
        '
        'L_SVC_DOL
        '
        Me.L_SVC_DOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SVC_DOL.Location = New System.Drawing.Point(457, 469)
        Me.L_SVC_DOL.Name = "L_SVC_DOL"
        Me.L_SVC_DOL.Size = New System.Drawing.Size(151, 23)
        Me.L_SVC_DOL.TabIndex = 93
        Me.L_SVC_DOL.Text = "Service Charge Amount"
        Me.L_SVC_DOL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SVC_DOL
        '
        Me.T_SVC_DOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SVC_DOL.Location = New System.Drawing.Point(655, 469)
        Me.T_SVC_DOL.MaxLength = 2000
        Me.T_SVC_DOL.Name = "T_SVC_DOL"
        Me.T_SVC_DOL.Size = New System.Drawing.Size(200, 23)
        Me.T_SVC_DOL.TabIndex = 92
        '
        'L_SVC_PER
        '
        Me.L_SVC_PER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SVC_PER.Location = New System.Drawing.Point(457, 440)
        Me.L_SVC_PER.Name = "L_SVC_PER"
        Me.L_SVC_PER.Size = New System.Drawing.Size(151, 23)
        Me.L_SVC_PER.TabIndex = 91
        Me.L_SVC_PER.Text = "Service Charge (%)"
        Me.L_SVC_PER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SVC_PER
        '
        Me.T_SVC_PER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SVC_PER.Location = New System.Drawing.Point(655, 440)
        Me.T_SVC_PER.MaxLength = 2000
        Me.T_SVC_PER.Name = "T_SVC_PER"
        Me.T_SVC_PER.Size = New System.Drawing.Size(200, 23)
        Me.T_SVC_PER.TabIndex = 90
        '
        'L_TOTAL_CASH
        '
        Me.L_TOTAL_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL_CASH.Location = New System.Drawing.Point(12, 440)
        Me.L_TOTAL_CASH.Name = "L_TOTAL_CASH"
        Me.L_TOTAL_CASH.Size = New System.Drawing.Size(151, 23)
        Me.L_TOTAL_CASH.TabIndex = 95
        Me.L_TOTAL_CASH.Text = "Total Cash"
        Me.L_TOTAL_CASH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TOTAL_CASH
        '
        Me.T_TOTAL_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TOTAL_CASH.Location = New System.Drawing.Point(210, 440)
        Me.T_TOTAL_CASH.MaxLength = 2000
        Me.T_TOTAL_CASH.Name = "T_TOTAL_CASH"
        Me.T_TOTAL_CASH.ReadOnly = True
        Me.T_TOTAL_CASH.Size = New System.Drawing.Size(200, 23)
        Me.T_TOTAL_CASH.TabIndex = 94
        '
        'B_RATE
        '
        Me.B_RATE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_RATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatAppearance.BorderSize = 0
        Me.B_RATE.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_RATE.Image = CType(resources.GetObject("B_RATE.Image"), System.Drawing.Image)
        Me.B_RATE.Location = New System.Drawing.Point(443, 525)
        Me.B_RATE.Name = "B_RATE"
        Me.B_RATE.Size = New System.Drawing.Size(12, 23)
        Me.B_RATE.TabIndex = 98
        Me.B_RATE.TabStop = False
        Me.B_RATE.UseVisualStyleBackColor = True
        '
        'L_RATE
        '
        Me.L_RATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RATE.Location = New System.Drawing.Point(207, 525)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(230, 23)
        Me.L_RATE.TabIndex = 97
        Me.L_RATE.Text = "Exchange Rate : 1 USD ="
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'POS_CARD_TRAN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(899, 561)
        Me.Controls.Add(Me.B_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.L_TOTAL_CASH)
        Me.Controls.Add(Me.T_TOTAL_CASH)
        Me.Controls.Add(Me.L_SVC_DOL)
        Me.Controls.Add(Me.T_SVC_DOL)
        Me.Controls.Add(Me.L_SVC_PER)
        Me.Controls.Add(Me.T_SVC_PER)
        Me.Controls.Add(Me.L_TOTAL)
        Me.Controls.Add(Me.T_TOTAL)
        Me.Controls.Add(Me.L_DIS_DOL)
        Me.Controls.Add(Me.T_DIS_DOL)
        Me.Controls.Add(Me.L_DIS_PER)
        Me.Controls.Add(Me.T_DIS_PER)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.GB2)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.L_VAL)
        Me.Controls.Add(Me.T_AMT)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.T_DATE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.T_LOC_NAME)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.L_LOC)
        Me.Controls.Add(Me.B_LOC)
        Me.Controls.Add(Me.T_LOC)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.C_PREFIX)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "POS_CARD_TRAN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "POS_CARD_TRAN"
        Me.Text = "Membership Card Transaction"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
