<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_LOC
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_LOC))
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MS_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_CASH_NAME = New System.Windows.Forms.TextBox()
        Me.B_CASH = New System.Windows.Forms.Button()
        Me.L_CASH = New System.Windows.Forms.Label()
        Me.T_CASH_ID = New System.Windows.Forms.TextBox()
        Me.T_SC_NAME = New System.Windows.Forms.TextBox()
        Me.B_SC = New System.Windows.Forms.Button()
        Me.L_SC = New System.Windows.Forms.Label()
        Me.T_SC_ID = New System.Windows.Forms.TextBox()
        Me.T_TIPS_NAME = New System.Windows.Forms.TextBox()
        Me.B_TIPS = New System.Windows.Forms.Button()
        Me.L_TIPS = New System.Windows.Forms.Label()
        Me.T_TIPS_ID = New System.Windows.Forms.TextBox()
        Me.K_REV = New System.Windows.Forms.CheckBox()
        Me.T_REV_NAME = New System.Windows.Forms.TextBox()
        Me.B_REV = New System.Windows.Forms.Button()
        Me.T_REV_ID = New System.Windows.Forms.TextBox()
        Me.T_COGS_NAME = New System.Windows.Forms.TextBox()
        Me.B_COGS = New System.Windows.Forms.Button()
        Me.T_COGS_ID = New System.Windows.Forms.TextBox()
        Me.K_COGS = New System.Windows.Forms.CheckBox()
        Me.T_DIS_NAME = New System.Windows.Forms.TextBox()
        Me.B_DIS = New System.Windows.Forms.Button()
        Me.T_DIS_ID = New System.Windows.Forms.TextBox()
        Me.K_DIS = New System.Windows.Forms.CheckBox()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA_ID = New System.Windows.Forms.TextBox()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.L_NAME_KH = New System.Windows.Forms.Label()
        Me.T_NAME_KH = New System.Windows.Forms.TextBox()
        Me.L_TEL1 = New System.Windows.Forms.Label()
        Me.T_TEL1 = New System.Windows.Forms.TextBox()
        Me.L_TEL2 = New System.Windows.Forms.Label()
        Me.T_TEL2 = New System.Windows.Forms.TextBox()
        Me.L_WIFI = New System.Windows.Forms.Label()
        Me.T_WIFI = New System.Windows.Forms.TextBox()
        Me.C_INV_PRE = New System.Windows.Forms.ComboBox()
        Me.L_INV_PRE = New System.Windows.Forms.Label()
        Me.l_CARD_TRAN_PRE = New System.Windows.Forms.Label()
        Me.C_CARD_TRAN_PRE = New System.Windows.Forms.ComboBox()
        Me.L_ADDR = New System.Windows.Forms.Label()
        Me.T_ADDR = New System.Windows.Forms.TextBox()
        Me.L_INV_FOOTER = New System.Windows.Forms.Label()
        Me.T_INV_FOOTER = New System.Windows.Forms.TextBox()
        Me.P_PIC = New System.Windows.Forms.PictureBox()
        Me.CTMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMS_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_REMOVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_OPEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_CARD_PRE = New System.Windows.Forms.Label()
        Me.C_CARD_PRE = New System.Windows.Forms.ComboBox()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.B_CUS = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.K_DEF = New System.Windows.Forms.CheckBox()
        Me.K_SERVER = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
        CType(Me.P_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CTMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.MS_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(884, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'MS_CLOSE
        '
        Me.MS_CLOSE.Name = "MS_CLOSE"
        Me.MS_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.MS_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.MS_CLOSE.Text = "Close"
        '
        'T_CASH_NAME
        '
        Me.T_CASH_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CASH_NAME.Location = New System.Drawing.Point(418, 235)
        Me.T_CASH_NAME.MaxLength = 1000
        Me.T_CASH_NAME.Name = "T_CASH_NAME"
        Me.T_CASH_NAME.ReadOnly = True
        Me.T_CASH_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_CASH_NAME.TabIndex = 33
        Me.T_CASH_NAME.TabStop = False
        '
        'B_CASH
        '
        Me.B_CASH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CASH.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CASH.FlatAppearance.BorderSize = 0
        Me.B_CASH.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CASH.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CASH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CASH.Image = CType(resources.GetObject("B_CASH.Image"), System.Drawing.Image)
        Me.B_CASH.Location = New System.Drawing.Point(392, 235)
        Me.B_CASH.Name = "B_CASH"
        Me.B_CASH.Size = New System.Drawing.Size(20, 23)
        Me.B_CASH.TabIndex = 32
        Me.B_CASH.TabStop = False
        Me.B_CASH.UseVisualStyleBackColor = True
        '
        'L_CASH
        '
        Me.L_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CASH.Location = New System.Drawing.Point(12, 235)
        Me.L_CASH.Name = "L_CASH"
        Me.L_CASH.Size = New System.Drawing.Size(120, 23)
        Me.L_CASH.TabIndex = 30
        Me.L_CASH.Text = "Cash Account"
        Me.L_CASH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CASH_ID
        '
        Me.T_CASH_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CASH_ID.Location = New System.Drawing.Point(186, 235)
        Me.T_CASH_ID.MaxLength = 100
        Me.T_CASH_ID.Name = "T_CASH_ID"
        Me.T_CASH_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_CASH_ID.TabIndex = 31
        '
        'T_SC_NAME
        '
        Me.T_SC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SC_NAME.Location = New System.Drawing.Point(418, 264)
        Me.T_SC_NAME.MaxLength = 1000
        Me.T_SC_NAME.Name = "T_SC_NAME"
        Me.T_SC_NAME.ReadOnly = True
        Me.T_SC_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_SC_NAME.TabIndex = 37
        Me.T_SC_NAME.TabStop = False
        '
        'B_SC
        '
        Me.B_SC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_SC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_SC.FlatAppearance.BorderSize = 0
        Me.B_SC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_SC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_SC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_SC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SC.Image = CType(resources.GetObject("B_SC.Image"), System.Drawing.Image)
        Me.B_SC.Location = New System.Drawing.Point(392, 264)
        Me.B_SC.Name = "B_SC"
        Me.B_SC.Size = New System.Drawing.Size(20, 23)
        Me.B_SC.TabIndex = 36
        Me.B_SC.TabStop = False
        Me.B_SC.UseVisualStyleBackColor = True
        '
        'L_SC
        '
        Me.L_SC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SC.Location = New System.Drawing.Point(12, 264)
        Me.L_SC.Name = "L_SC"
        Me.L_SC.Size = New System.Drawing.Size(143, 23)
        Me.L_SC.TabIndex = 34
        Me.L_SC.Text = "Service Charge Account"
        Me.L_SC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SC_ID
        '
        Me.T_SC_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SC_ID.Location = New System.Drawing.Point(186, 264)
        Me.T_SC_ID.MaxLength = 100
        Me.T_SC_ID.Name = "T_SC_ID"
        Me.T_SC_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_SC_ID.TabIndex = 35
        '
        'T_TIPS_NAME
        '
        Me.T_TIPS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TIPS_NAME.Location = New System.Drawing.Point(418, 293)
        Me.T_TIPS_NAME.MaxLength = 1000
        Me.T_TIPS_NAME.Name = "T_TIPS_NAME"
        Me.T_TIPS_NAME.ReadOnly = True
        Me.T_TIPS_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_TIPS_NAME.TabIndex = 41
        Me.T_TIPS_NAME.TabStop = False
        '
        'B_TIPS
        '
        Me.B_TIPS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TIPS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_TIPS.FlatAppearance.BorderSize = 0
        Me.B_TIPS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_TIPS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_TIPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TIPS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TIPS.Image = CType(resources.GetObject("B_TIPS.Image"), System.Drawing.Image)
        Me.B_TIPS.Location = New System.Drawing.Point(392, 293)
        Me.B_TIPS.Name = "B_TIPS"
        Me.B_TIPS.Size = New System.Drawing.Size(20, 23)
        Me.B_TIPS.TabIndex = 40
        Me.B_TIPS.TabStop = False
        Me.B_TIPS.UseVisualStyleBackColor = True
        '
        'L_TIPS
        '
        Me.L_TIPS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TIPS.Location = New System.Drawing.Point(12, 293)
        Me.L_TIPS.Name = "L_TIPS"
        Me.L_TIPS.Size = New System.Drawing.Size(120, 23)
        Me.L_TIPS.TabIndex = 38
        Me.L_TIPS.Text = "Tips Account"
        Me.L_TIPS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TIPS_ID
        '
        Me.T_TIPS_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TIPS_ID.Location = New System.Drawing.Point(186, 293)
        Me.T_TIPS_ID.MaxLength = 100
        Me.T_TIPS_ID.Name = "T_TIPS_ID"
        Me.T_TIPS_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_TIPS_ID.TabIndex = 39
        '
        'K_REV
        '
        Me.K_REV.AutoSize = True
        Me.K_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_REV.Location = New System.Drawing.Point(13, 325)
        Me.K_REV.Name = "K_REV"
        Me.K_REV.Size = New System.Drawing.Size(167, 19)
        Me.K_REV.TabIndex = 42
        Me.K_REV.Text = "Override Revenue Account"
        Me.K_REV.UseVisualStyleBackColor = True
        '
        'T_REV_NAME
        '
        Me.T_REV_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_NAME.Location = New System.Drawing.Point(418, 322)
        Me.T_REV_NAME.MaxLength = 1000
        Me.T_REV_NAME.Name = "T_REV_NAME"
        Me.T_REV_NAME.ReadOnly = True
        Me.T_REV_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_REV_NAME.TabIndex = 45
        Me.T_REV_NAME.TabStop = False
        '
        'B_REV
        '
        Me.B_REV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_REV.Enabled = False
        Me.B_REV.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatAppearance.BorderSize = 0
        Me.B_REV.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_REV.Image = CType(resources.GetObject("B_REV.Image"), System.Drawing.Image)
        Me.B_REV.Location = New System.Drawing.Point(392, 322)
        Me.B_REV.Name = "B_REV"
        Me.B_REV.Size = New System.Drawing.Size(20, 23)
        Me.B_REV.TabIndex = 44
        Me.B_REV.TabStop = False
        Me.B_REV.UseVisualStyleBackColor = True
        '
        'T_REV_ID
        '
        Me.T_REV_ID.Enabled = False
        Me.T_REV_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_ID.Location = New System.Drawing.Point(186, 322)
        Me.T_REV_ID.MaxLength = 100
        Me.T_REV_ID.Name = "T_REV_ID"
        Me.T_REV_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_REV_ID.TabIndex = 43
        '
        'T_COGS_NAME
        '
        Me.T_COGS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COGS_NAME.Location = New System.Drawing.Point(418, 351)
        Me.T_COGS_NAME.MaxLength = 1000
        Me.T_COGS_NAME.Name = "T_COGS_NAME"
        Me.T_COGS_NAME.ReadOnly = True
        Me.T_COGS_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_COGS_NAME.TabIndex = 49
        Me.T_COGS_NAME.TabStop = False
        '
        'B_COGS
        '
        Me.B_COGS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_COGS.Enabled = False
        Me.B_COGS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatAppearance.BorderSize = 0
        Me.B_COGS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_COGS.Image = CType(resources.GetObject("B_COGS.Image"), System.Drawing.Image)
        Me.B_COGS.Location = New System.Drawing.Point(392, 351)
        Me.B_COGS.Name = "B_COGS"
        Me.B_COGS.Size = New System.Drawing.Size(20, 23)
        Me.B_COGS.TabIndex = 48
        Me.B_COGS.TabStop = False
        Me.B_COGS.UseVisualStyleBackColor = True
        '
        'T_COGS_ID
        '
        Me.T_COGS_ID.Enabled = False
        Me.T_COGS_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COGS_ID.Location = New System.Drawing.Point(186, 351)
        Me.T_COGS_ID.MaxLength = 100
        Me.T_COGS_ID.Name = "T_COGS_ID"
        Me.T_COGS_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_COGS_ID.TabIndex = 47
        '
        'K_COGS
        '
        Me.K_COGS.AutoSize = True
        Me.K_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_COGS.Location = New System.Drawing.Point(13, 354)
        Me.K_COGS.Name = "K_COGS"
        Me.K_COGS.Size = New System.Drawing.Size(153, 19)
        Me.K_COGS.TabIndex = 46
        Me.K_COGS.Text = "Override COGS Account"
        Me.K_COGS.UseVisualStyleBackColor = True
        '
        'T_DIS_NAME
        '
        Me.T_DIS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS_NAME.Location = New System.Drawing.Point(418, 380)
        Me.T_DIS_NAME.MaxLength = 1000
        Me.T_DIS_NAME.Name = "T_DIS_NAME"
        Me.T_DIS_NAME.ReadOnly = True
        Me.T_DIS_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_DIS_NAME.TabIndex = 53
        Me.T_DIS_NAME.TabStop = False
        '
        'B_DIS
        '
        Me.B_DIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DIS.Enabled = False
        Me.B_DIS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_DIS.FlatAppearance.BorderSize = 0
        Me.B_DIS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_DIS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_DIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DIS.Image = CType(resources.GetObject("B_DIS.Image"), System.Drawing.Image)
        Me.B_DIS.Location = New System.Drawing.Point(392, 380)
        Me.B_DIS.Name = "B_DIS"
        Me.B_DIS.Size = New System.Drawing.Size(20, 23)
        Me.B_DIS.TabIndex = 52
        Me.B_DIS.TabStop = False
        Me.B_DIS.UseVisualStyleBackColor = True
        '
        'T_DIS_ID
        '
        Me.T_DIS_ID.Enabled = False
        Me.T_DIS_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS_ID.Location = New System.Drawing.Point(186, 380)
        Me.T_DIS_ID.MaxLength = 100
        Me.T_DIS_ID.Name = "T_DIS_ID"
        Me.T_DIS_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_DIS_ID.TabIndex = 51
        '
        'K_DIS
        '
        Me.K_DIS.AutoSize = True
        Me.K_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_DIS.Location = New System.Drawing.Point(13, 383)
        Me.K_DIS.Name = "K_DIS"
        Me.K_DIS.Size = New System.Drawing.Size(169, 19)
        Me.K_DIS.TabIndex = 50
        Me.K_DIS.Text = "Override Discount Account"
        Me.K_DIS.UseVisualStyleBackColor = True
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(418, 206)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_CLA_NAME.TabIndex = 57
        Me.T_CLA_NAME.TabStop = False
        '
        'B_CLA
        '
        Me.B_CLA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CLA.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CLA.FlatAppearance.BorderSize = 0
        Me.B_CLA.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CLA.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CLA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CLA.Image = CType(resources.GetObject("B_CLA.Image"), System.Drawing.Image)
        Me.B_CLA.Location = New System.Drawing.Point(392, 206)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 56
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 206)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 54
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA_ID
        '
        Me.T_CLA_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_ID.Location = New System.Drawing.Point(186, 206)
        Me.T_CLA_ID.MaxLength = 100
        Me.T_CLA_ID.Name = "T_CLA_ID"
        Me.T_CLA_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA_ID.TabIndex = 55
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
        Me.B_ID.Location = New System.Drawing.Point(392, 30)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(20, 23)
        Me.B_ID.TabIndex = 60
        Me.B_ID.TabStop = False
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 30)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(120, 23)
        Me.L_ID.TabIndex = 58
        Me.L_ID.Text = "POS Location Id"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(186, 30)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 59
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 59)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(120, 23)
        Me.L_NAME.TabIndex = 62
        Me.L_NAME.Text = "Location Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(186, 59)
        Me.T_NAME.MaxLength = 100
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(200, 23)
        Me.T_NAME.TabIndex = 63
        '
        'L_NAME_KH
        '
        Me.L_NAME_KH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME_KH.Location = New System.Drawing.Point(415, 59)
        Me.L_NAME_KH.Name = "L_NAME_KH"
        Me.L_NAME_KH.Size = New System.Drawing.Size(132, 23)
        Me.L_NAME_KH.TabIndex = 64
        Me.L_NAME_KH.Text = "Location Name Khmer"
        Me.L_NAME_KH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME_KH
        '
        Me.T_NAME_KH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME_KH.Location = New System.Drawing.Point(555, 59)
        Me.T_NAME_KH.MaxLength = 100
        Me.T_NAME_KH.Name = "T_NAME_KH"
        Me.T_NAME_KH.Size = New System.Drawing.Size(200, 23)
        Me.T_NAME_KH.TabIndex = 65
        '
        'L_TEL1
        '
        Me.L_TEL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TEL1.Location = New System.Drawing.Point(12, 88)
        Me.L_TEL1.Name = "L_TEL1"
        Me.L_TEL1.Size = New System.Drawing.Size(168, 23)
        Me.L_TEL1.TabIndex = 66
        Me.L_TEL1.Text = "Tel 1"
        Me.L_TEL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TEL1
        '
        Me.T_TEL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TEL1.Location = New System.Drawing.Point(186, 88)
        Me.T_TEL1.MaxLength = 100
        Me.T_TEL1.Name = "T_TEL1"
        Me.T_TEL1.Size = New System.Drawing.Size(200, 23)
        Me.T_TEL1.TabIndex = 67
        '
        'L_TEL2
        '
        Me.L_TEL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TEL2.Location = New System.Drawing.Point(415, 88)
        Me.L_TEL2.Name = "L_TEL2"
        Me.L_TEL2.Size = New System.Drawing.Size(132, 23)
        Me.L_TEL2.TabIndex = 68
        Me.L_TEL2.Text = "Tel 2"
        Me.L_TEL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TEL2
        '
        Me.T_TEL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TEL2.Location = New System.Drawing.Point(555, 88)
        Me.T_TEL2.MaxLength = 100
        Me.T_TEL2.Name = "T_TEL2"
        Me.T_TEL2.Size = New System.Drawing.Size(200, 23)
        Me.T_TEL2.TabIndex = 69
        '
        'L_WIFI
        '
        Me.L_WIFI.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_WIFI.Location = New System.Drawing.Point(12, 117)
        Me.L_WIFI.Name = "L_WIFI"
        Me.L_WIFI.Size = New System.Drawing.Size(168, 23)
        Me.L_WIFI.TabIndex = 70
        Me.L_WIFI.Text = "Wifi Password"
        Me.L_WIFI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_WIFI
        '
        Me.T_WIFI.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_WIFI.Location = New System.Drawing.Point(186, 117)
        Me.T_WIFI.MaxLength = 100
        Me.T_WIFI.Name = "T_WIFI"
        Me.T_WIFI.Size = New System.Drawing.Size(200, 23)
        Me.T_WIFI.TabIndex = 71
        '
        'C_INV_PRE
        '
        Me.C_INV_PRE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_INV_PRE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_INV_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_INV_PRE.FormattingEnabled = True
        Me.C_INV_PRE.Items.AddRange(New Object() {"Unlimited Period", "Limited Period"})
        Me.C_INV_PRE.Location = New System.Drawing.Point(186, 148)
        Me.C_INV_PRE.Name = "C_INV_PRE"
        Me.C_INV_PRE.Size = New System.Drawing.Size(200, 23)
        Me.C_INV_PRE.TabIndex = 72
        '
        'L_INV_PRE
        '
        Me.L_INV_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_INV_PRE.Location = New System.Drawing.Point(12, 148)
        Me.L_INV_PRE.Name = "L_INV_PRE"
        Me.L_INV_PRE.Size = New System.Drawing.Size(168, 23)
        Me.L_INV_PRE.TabIndex = 73
        Me.L_INV_PRE.Text = "Invoice Prefix"
        Me.L_INV_PRE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_CARD_TRAN_PRE
        '
        Me.l_CARD_TRAN_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l_CARD_TRAN_PRE.Location = New System.Drawing.Point(415, 147)
        Me.l_CARD_TRAN_PRE.Name = "l_CARD_TRAN_PRE"
        Me.l_CARD_TRAN_PRE.Size = New System.Drawing.Size(132, 23)
        Me.l_CARD_TRAN_PRE.TabIndex = 75
        Me.l_CARD_TRAN_PRE.Text = "Card Transaction Prefix"
        Me.l_CARD_TRAN_PRE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_CARD_TRAN_PRE
        '
        Me.C_CARD_TRAN_PRE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_CARD_TRAN_PRE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_CARD_TRAN_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_CARD_TRAN_PRE.FormattingEnabled = True
        Me.C_CARD_TRAN_PRE.Items.AddRange(New Object() {"Unlimited Period", "Limited Period"})
        Me.C_CARD_TRAN_PRE.Location = New System.Drawing.Point(555, 147)
        Me.C_CARD_TRAN_PRE.Name = "C_CARD_TRAN_PRE"
        Me.C_CARD_TRAN_PRE.Size = New System.Drawing.Size(200, 23)
        Me.C_CARD_TRAN_PRE.TabIndex = 74
        '
        'L_ADDR
        '
        Me.L_ADDR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ADDR.Location = New System.Drawing.Point(12, 409)
        Me.L_ADDR.Name = "L_ADDR"
        Me.L_ADDR.Size = New System.Drawing.Size(168, 23)
        Me.L_ADDR.TabIndex = 76
        Me.L_ADDR.Text = "Location Address"
        Me.L_ADDR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ADDR
        '
        Me.T_ADDR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ADDR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ADDR.Location = New System.Drawing.Point(186, 409)
        Me.T_ADDR.MaxLength = 100
        Me.T_ADDR.Multiline = True
        Me.T_ADDR.Name = "T_ADDR"
        Me.T_ADDR.Size = New System.Drawing.Size(689, 64)
        Me.T_ADDR.TabIndex = 77
        '
        'L_INV_FOOTER
        '
        Me.L_INV_FOOTER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_INV_FOOTER.Location = New System.Drawing.Point(12, 479)
        Me.L_INV_FOOTER.Name = "L_INV_FOOTER"
        Me.L_INV_FOOTER.Size = New System.Drawing.Size(168, 23)
        Me.L_INV_FOOTER.TabIndex = 78
        Me.L_INV_FOOTER.Text = "Invoice Footer"
        Me.L_INV_FOOTER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_INV_FOOTER
        '
        Me.T_INV_FOOTER.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_INV_FOOTER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_INV_FOOTER.Location = New System.Drawing.Point(186, 479)
        Me.T_INV_FOOTER.MaxLength = 100
        Me.T_INV_FOOTER.Multiline = True
        Me.T_INV_FOOTER.Name = "T_INV_FOOTER"
        Me.T_INV_FOOTER.Size = New System.Drawing.Size(689, 64)
        Me.T_INV_FOOTER.TabIndex = 79
        '
        'P_PIC
        '
        Me.P_PIC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_PIC.ContextMenuStrip = Me.CTMS
        Me.P_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.P_PIC.Location = New System.Drawing.Point(765, 30)
        Me.P_PIC.Name = "P_PIC"
        Me.P_PIC.Size = New System.Drawing.Size(110, 110)
        Me.P_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_PIC.TabIndex = 80
        Me.P_PIC.TabStop = False
        '
        'CTMS
        '
        Me.CTMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMS_ATTACH, Me.CTMS_REMOVE, Me.CTMS_OPEN})
        Me.CTMS.Name = "ContextMenuStrip1"
        Me.CTMS.Size = New System.Drawing.Size(158, 70)
        '
        'CTMS_ATTACH
        '
        Me.CTMS_ATTACH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CTMS_ATTACH.Name = "CTMS_ATTACH"
        Me.CTMS_ATTACH.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_ATTACH.Text = "Attach Picture"
        '
        'CTMS_REMOVE
        '
        Me.CTMS_REMOVE.Name = "CTMS_REMOVE"
        Me.CTMS_REMOVE.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_REMOVE.Text = "Remove Picture"
        '
        'CTMS_OPEN
        '
        Me.CTMS_OPEN.Name = "CTMS_OPEN"
        Me.CTMS_OPEN.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_OPEN.Text = "Open Picture"
        '
        'L_CARD_PRE
        '
        Me.L_CARD_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD_PRE.Location = New System.Drawing.Point(415, 117)
        Me.L_CARD_PRE.Name = "L_CARD_PRE"
        Me.L_CARD_PRE.Size = New System.Drawing.Size(132, 23)
        Me.L_CARD_PRE.TabIndex = 82
        Me.L_CARD_PRE.Text = "Card Prefix"
        Me.L_CARD_PRE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_CARD_PRE
        '
        Me.C_CARD_PRE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_CARD_PRE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_CARD_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_CARD_PRE.FormattingEnabled = True
        Me.C_CARD_PRE.Items.AddRange(New Object() {"Unlimited Period", "Limited Period"})
        Me.C_CARD_PRE.Location = New System.Drawing.Point(555, 117)
        Me.C_CARD_PRE.Name = "C_CARD_PRE"
        Me.C_CARD_PRE.Size = New System.Drawing.Size(200, 23)
        Me.C_CARD_PRE.TabIndex = 81
        '
        'T_CUS_NAME
        '
        Me.T_CUS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME.Location = New System.Drawing.Point(418, 177)
        Me.T_CUS_NAME.MaxLength = 1000
        Me.T_CUS_NAME.Name = "T_CUS_NAME"
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.Size = New System.Drawing.Size(337, 23)
        Me.T_CUS_NAME.TabIndex = 86
        Me.T_CUS_NAME.TabStop = False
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
        Me.B_CUS.Location = New System.Drawing.Point(392, 177)
        Me.B_CUS.Name = "B_CUS"
        Me.B_CUS.Size = New System.Drawing.Size(20, 23)
        Me.B_CUS.TabIndex = 85
        Me.B_CUS.TabStop = False
        Me.B_CUS.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 177)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "Default Customer"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS
        '
        Me.T_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS.Location = New System.Drawing.Point(186, 177)
        Me.T_CUS.MaxLength = 100
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS.TabIndex = 84
        '
        'K_DEF
        '
        Me.K_DEF.AutoSize = True
        Me.K_DEF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_DEF.Location = New System.Drawing.Point(186, 549)
        Me.K_DEF.Name = "K_DEF"
        Me.K_DEF.Size = New System.Drawing.Size(113, 19)
        Me.K_DEF.TabIndex = 87
        Me.K_DEF.Text = "Default Location"
        Me.K_DEF.UseVisualStyleBackColor = True
        '
        'K_SERVER
        '
        Me.K_SERVER.AutoSize = True
        Me.K_SERVER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SERVER.Location = New System.Drawing.Point(305, 549)
        Me.K_SERVER.Name = "K_SERVER"
        Me.K_SERVER.Size = New System.Drawing.Size(107, 19)
        Me.K_SERVER.TabIndex = 88
        Me.K_SERVER.Text = "Server Location"
        Me.K_SERVER.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Red
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(555, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(2, 23)
        Me.Label8.TabIndex = 89
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(555, 147)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 90
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(186, 177)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 23)
        Me.Label3.TabIndex = 91
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(186, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 92
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'POS_LOC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 611)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.K_SERVER)
        Me.Controls.Add(Me.K_DEF)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.B_CUS)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_CUS)
        Me.Controls.Add(Me.L_CARD_PRE)
        Me.Controls.Add(Me.C_CARD_PRE)
        Me.Controls.Add(Me.P_PIC)
        Me.Controls.Add(Me.L_INV_FOOTER)
        Me.Controls.Add(Me.T_INV_FOOTER)
        Me.Controls.Add(Me.L_ADDR)
        Me.Controls.Add(Me.T_ADDR)
        Me.Controls.Add(Me.l_CARD_TRAN_PRE)
        Me.Controls.Add(Me.C_CARD_TRAN_PRE)
        Me.Controls.Add(Me.L_INV_PRE)
        Me.Controls.Add(Me.C_INV_PRE)
        Me.Controls.Add(Me.L_WIFI)
        Me.Controls.Add(Me.T_WIFI)
        Me.Controls.Add(Me.L_TEL2)
        Me.Controls.Add(Me.T_TEL2)
        Me.Controls.Add(Me.L_TEL1)
        Me.Controls.Add(Me.T_TEL1)
        Me.Controls.Add(Me.L_NAME_KH)
        Me.Controls.Add(Me.T_NAME_KH)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_CLA)
        Me.Controls.Add(Me.T_CLA_ID)
        Me.Controls.Add(Me.T_DIS_NAME)
        Me.Controls.Add(Me.B_DIS)
        Me.Controls.Add(Me.T_DIS_ID)
        Me.Controls.Add(Me.K_DIS)
        Me.Controls.Add(Me.T_COGS_NAME)
        Me.Controls.Add(Me.B_COGS)
        Me.Controls.Add(Me.T_COGS_ID)
        Me.Controls.Add(Me.K_COGS)
        Me.Controls.Add(Me.T_REV_NAME)
        Me.Controls.Add(Me.B_REV)
        Me.Controls.Add(Me.T_REV_ID)
        Me.Controls.Add(Me.K_REV)
        Me.Controls.Add(Me.T_TIPS_NAME)
        Me.Controls.Add(Me.B_TIPS)
        Me.Controls.Add(Me.L_TIPS)
        Me.Controls.Add(Me.T_TIPS_ID)
        Me.Controls.Add(Me.T_SC_NAME)
        Me.Controls.Add(Me.B_SC)
        Me.Controls.Add(Me.L_SC)
        Me.Controls.Add(Me.T_SC_ID)
        Me.Controls.Add(Me.T_CASH_NAME)
        Me.Controls.Add(Me.B_CASH)
        Me.Controls.Add(Me.L_CASH)
        Me.Controls.Add(Me.T_CASH_ID)
        Me.Controls.Add(Me.MAIN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "POS_LOC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "POS_LOC"
        Me.Text = "POS Location Setting"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.P_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CTMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_CASH_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CASH As System.Windows.Forms.Button
    Friend WithEvents L_CASH As System.Windows.Forms.Label
    Friend WithEvents T_CASH_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_SC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_SC As System.Windows.Forms.Button
    Friend WithEvents L_SC As System.Windows.Forms.Label
    Friend WithEvents T_SC_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_TIPS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_TIPS As System.Windows.Forms.Button
    Friend WithEvents L_TIPS As System.Windows.Forms.Label
    Friend WithEvents T_TIPS_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_REV As System.Windows.Forms.CheckBox
    Friend WithEvents T_REV_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_REV As System.Windows.Forms.Button
    Friend WithEvents T_REV_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_COGS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_COGS As System.Windows.Forms.Button
    Friend WithEvents T_COGS_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_COGS As System.Windows.Forms.CheckBox
    Friend WithEvents T_DIS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_DIS As System.Windows.Forms.Button
    Friend WithEvents T_DIS_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_DIS As System.Windows.Forms.CheckBox
    Friend WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CLA As System.Windows.Forms.Button
    Friend WithEvents L_CLA As System.Windows.Forms.Label
    Friend WithEvents T_CLA_ID As System.Windows.Forms.TextBox
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Friend WithEvents T_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME_KH As System.Windows.Forms.Label
    Friend WithEvents T_NAME_KH As System.Windows.Forms.TextBox
    Friend WithEvents L_TEL1 As System.Windows.Forms.Label
    Friend WithEvents T_TEL1 As System.Windows.Forms.TextBox
    Friend WithEvents L_TEL2 As System.Windows.Forms.Label
    Friend WithEvents T_TEL2 As System.Windows.Forms.TextBox
    Friend WithEvents L_WIFI As System.Windows.Forms.Label
    Friend WithEvents T_WIFI As System.Windows.Forms.TextBox
    Friend WithEvents C_INV_PRE As System.Windows.Forms.ComboBox
    Friend WithEvents L_INV_PRE As System.Windows.Forms.Label
    Friend WithEvents l_CARD_TRAN_PRE As System.Windows.Forms.Label
    Friend WithEvents C_CARD_TRAN_PRE As System.Windows.Forms.ComboBox
    Friend WithEvents L_ADDR As System.Windows.Forms.Label
    Friend WithEvents T_ADDR As System.Windows.Forms.TextBox
    Friend WithEvents L_INV_FOOTER As System.Windows.Forms.Label
    Friend WithEvents T_INV_FOOTER As System.Windows.Forms.TextBox
    Friend WithEvents P_PIC As System.Windows.Forms.PictureBox
    Friend WithEvents L_CARD_PRE As System.Windows.Forms.Label
    Friend WithEvents C_CARD_PRE As System.Windows.Forms.ComboBox
    Friend WithEvents CTMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMS_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_REMOVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_OPEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CUS As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents K_DEF As System.Windows.Forms.CheckBox
    Friend WithEvents K_SERVER As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
