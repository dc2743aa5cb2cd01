<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_TRF_ITE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_TRF_ITE))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.L_BILL_OLD = New System.Windows.Forms.Label()
        Me.MyTableLayoutPanel1 = New CustomClass.MyTableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.P_LEFT = New System.Windows.Forms.Panel()
        Me.MyTableLayoutPanel2 = New CustomClass.MyTableLayoutPanel()
        Me.CTR_OTL_GRO1 = New POS.CTR_OTL_GRO()
        Me.CTR_OTL1 = New POS.CTR_OTL()
        Me.TBL_BILL = New CustomClass.MyTableLayoutPanel()
        Me.L_MOVE_TO = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.L_BILL_NEW = New System.Windows.Forms.Label()
        Me.MyTableLayoutPanel3 = New CustomClass.MyTableLayoutPanel()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyTableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.P_LEFT.SuspendLayout()
        Me.MyTableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.MyTableLayoutPanel3.SuspendLayout()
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
        Me.Panel1.Size = New System.Drawing.Size(1100, 40)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1038, 1)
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
        Me.L_TITLE.Text = "Split Bill"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(493, 6)
        Me.B_CANCEL.Margin = New System.Windows.Forms.Padding(6)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(51, 51)
        Me.B_CANCEL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CANCEL.TabIndex = 11
        Me.B_CANCEL.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_OK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_OK.Image = CType(resources.GetObject("B_OK.Image"), System.Drawing.Image)
        Me.B_OK.Location = New System.Drawing.Point(430, 6)
        Me.B_OK.Margin = New System.Windows.Forms.Padding(6)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(51, 51)
        Me.B_OK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_OK.TabIndex = 10
        Me.B_OK.TabStop = False
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeight = 35
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.EnableHeadersVisualStyles = False
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(0, 50)
        Me.DGV.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.DGV.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV.RowTemplate.Height = 35
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(550, 610)
        Me.DGV.TabIndex = 13
        '
        'L_BILL_OLD
        '
        Me.L_BILL_OLD.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_BILL_OLD.Dock = System.Windows.Forms.DockStyle.Top
        Me.L_BILL_OLD.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.L_BILL_OLD.ForeColor = System.Drawing.Color.White
        Me.L_BILL_OLD.Location = New System.Drawing.Point(0, 0)
        Me.L_BILL_OLD.Name = "L_BILL_OLD"
        Me.L_BILL_OLD.Size = New System.Drawing.Size(550, 50)
        Me.L_BILL_OLD.TabIndex = 14
        Me.L_BILL_OLD.Text = "Bill 1"
        Me.L_BILL_OLD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MyTableLayoutPanel1
        '
        Me.MyTableLayoutPanel1.ColumnCount = 2
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MyTableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.MyTableLayoutPanel1.Controls.Add(Me.P_LEFT, 1, 0)
        Me.MyTableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTableLayoutPanel1.Location = New System.Drawing.Point(0, 40)
        Me.MyTableLayoutPanel1.Name = "MyTableLayoutPanel1"
        Me.MyTableLayoutPanel1.RowCount = 1
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MyTableLayoutPanel1.Size = New System.Drawing.Size(1100, 660)
        Me.MyTableLayoutPanel1.TabIndex = 15
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.DGV)
        Me.Panel2.Controls.Add(Me.L_BILL_OLD)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(550, 660)
        Me.Panel2.TabIndex = 0
        '
        'P_LEFT
        '
        Me.P_LEFT.BackColor = System.Drawing.Color.White
        Me.P_LEFT.Controls.Add(Me.MyTableLayoutPanel2)
        Me.P_LEFT.Controls.Add(Me.L_MOVE_TO)
        Me.P_LEFT.Controls.Add(Me.Panel3)
        Me.P_LEFT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_LEFT.Location = New System.Drawing.Point(550, 0)
        Me.P_LEFT.Margin = New System.Windows.Forms.Padding(0)
        Me.P_LEFT.Name = "P_LEFT"
        Me.P_LEFT.Size = New System.Drawing.Size(550, 660)
        Me.P_LEFT.TabIndex = 1
        '
        'MyTableLayoutPanel2
        '
        Me.MyTableLayoutPanel2.ColumnCount = 1
        Me.MyTableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel2.Controls.Add(Me.CTR_OTL_GRO1, 0, 0)
        Me.MyTableLayoutPanel2.Controls.Add(Me.CTR_OTL1, 0, 1)
        Me.MyTableLayoutPanel2.Controls.Add(Me.TBL_BILL, 0, 2)
        Me.MyTableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTableLayoutPanel2.Location = New System.Drawing.Point(0, 50)
        Me.MyTableLayoutPanel2.Name = "MyTableLayoutPanel2"
        Me.MyTableLayoutPanel2.RowCount = 3
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.MyTableLayoutPanel2.Size = New System.Drawing.Size(550, 547)
        Me.MyTableLayoutPanel2.TabIndex = 17
        '
        'CTR_OTL_GRO1
        '
        Me.CTR_OTL_GRO1.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.CTR_OTL_GRO1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CTR_OTL_GRO1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTR_OTL_GRO1.Location = New System.Drawing.Point(0, 0)
        Me.CTR_OTL_GRO1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.CTR_OTL_GRO1.Name = "CTR_OTL_GRO1"
        Me.CTR_OTL_GRO1.Size = New System.Drawing.Size(550, 95)
        Me.CTR_OTL_GRO1.TabIndex = 0
        '
        'CTR_OTL1
        '
        Me.CTR_OTL1.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.CTR_OTL1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CTR_OTL1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTR_OTL1.Location = New System.Drawing.Point(0, 105)
        Me.CTR_OTL1.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.CTR_OTL1.Name = "CTR_OTL1"
        Me.CTR_OTL1.Size = New System.Drawing.Size(550, 392)
        Me.CTR_OTL1.TabIndex = 1
        '
        'TBL_BILL
        '
        Me.TBL_BILL.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TBL_BILL.ColumnCount = 1
        Me.TBL_BILL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_BILL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL_BILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL_BILL.Location = New System.Drawing.Point(0, 497)
        Me.TBL_BILL.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL_BILL.Name = "TBL_BILL"
        Me.TBL_BILL.RowCount = 1
        Me.TBL_BILL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_BILL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TBL_BILL.Size = New System.Drawing.Size(550, 50)
        Me.TBL_BILL.TabIndex = 2
        '
        'L_MOVE_TO
        '
        Me.L_MOVE_TO.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.L_MOVE_TO.Dock = System.Windows.Forms.DockStyle.Top
        Me.L_MOVE_TO.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.L_MOVE_TO.ForeColor = System.Drawing.Color.White
        Me.L_MOVE_TO.Location = New System.Drawing.Point(0, 0)
        Me.L_MOVE_TO.Name = "L_MOVE_TO"
        Me.L_MOVE_TO.Size = New System.Drawing.Size(550, 50)
        Me.L_MOVE_TO.TabIndex = 15
        Me.L_MOVE_TO.Text = "Move To"
        Me.L_MOVE_TO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.MyTableLayoutPanel3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 597)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(550, 63)
        Me.Panel3.TabIndex = 18
        '
        'L_BILL_NEW
        '
        Me.L_BILL_NEW.BackColor = System.Drawing.Color.Transparent
        Me.L_BILL_NEW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_BILL_NEW.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_BILL_NEW.ForeColor = System.Drawing.Color.Black
        Me.L_BILL_NEW.Location = New System.Drawing.Point(0, 0)
        Me.L_BILL_NEW.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.L_BILL_NEW.Name = "L_BILL_NEW"
        Me.L_BILL_NEW.Size = New System.Drawing.Size(424, 63)
        Me.L_BILL_NEW.TabIndex = 16
        Me.L_BILL_NEW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MyTableLayoutPanel3
        '
        Me.MyTableLayoutPanel3.ColumnCount = 3
        Me.MyTableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.MyTableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.MyTableLayoutPanel3.Controls.Add(Me.L_BILL_NEW, 0, 0)
        Me.MyTableLayoutPanel3.Controls.Add(Me.B_CANCEL, 2, 0)
        Me.MyTableLayoutPanel3.Controls.Add(Me.B_OK, 1, 0)
        Me.MyTableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.MyTableLayoutPanel3.Name = "MyTableLayoutPanel3"
        Me.MyTableLayoutPanel3.RowCount = 1
        Me.MyTableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel3.Size = New System.Drawing.Size(550, 63)
        Me.MyTableLayoutPanel3.TabIndex = 17
        '
        'POS_TRF_ITE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.MyTableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_TRF_ITE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS_CHANGE_UOM"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyTableLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.P_LEFT.ResumeLayout(False)
        Me.MyTableLayoutPanel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.MyTableLayoutPanel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents L_BILL_OLD As System.Windows.Forms.Label
    Friend WithEvents MyTableLayoutPanel1 As CustomClass.MyTableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents P_LEFT As System.Windows.Forms.Panel
    Friend WithEvents L_MOVE_TO As System.Windows.Forms.Label
    Friend WithEvents L_BILL_NEW As System.Windows.Forms.Label
    Friend WithEvents MyTableLayoutPanel2 As CustomClass.MyTableLayoutPanel
    Friend WithEvents CTR_OTL_GRO1 As POS.CTR_OTL_GRO
    Friend WithEvents CTR_OTL1 As POS.CTR_OTL
    Friend WithEvents TBL_BILL As CustomClass.MyTableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MyTableLayoutPanel3 As CustomClass.MyTableLayoutPanel

End Class
