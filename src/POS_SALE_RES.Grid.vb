' Sets up the sale-line grid for POS_SALE_RES in one routine. It adds the data columns, then the
' image and ISSEND columns, then styles and orders every column in a single pass over the
' collection. It finishes by reading settings from ame_sys_config that switch optional columns on
' or off and set ComPort. Columns are looked up by name throughout, and Columns.Item returns
' Nothing for a name it lacks, so every add must come before the styling loop and the config
' lookups. The BM_ bitmaps, ComPort, POS_COLOR values and POS_DEC_ settings are shared with the
' rest of the partial class.
Imports CustomClass.CustomModule
Imports SYSMAIN.SYS_MODULE
Partial Public Class POS_SALE_RES
    ''' <summary>
    ''' Builds every grid column, styles it and applies the stored column and port settings. Call it
    ''' once per form, because each call adds all twenty-three columns again.
    ''' </summary>
    Sub Initialize_DGV()
        '==================DGV====================
        DGV.RowsDefaultCellStyle.SelectionBackColor = POS_COLOR4
        ' Selected rows use the POS theme colours rather than the system highlight.
        DGV.RowsDefaultCellStyle.SelectionForeColor = POS_COLOR2
        ' SafeImageFromFile gives Nothing for a missing file. These bitmaps are public so other
        ' handlers can put them into the icon cells.
        BM_MIN = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\MINUS.PNG")
        BM_PLUS = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\PLUS.PNG")
        BM_DEL = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\DELETE.PNG")
        BM_DESC = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\DESC.PNG")

        ' These column names are the keys other code uses to read and write cell values, so
        ' renaming one breaks every lookup by that name. Columns with an empty header are either
        ' hidden below or shown without a caption.
        DGV.Columns.Add("int_line", "")
        DGV.Columns.Add("int_line_main", "")
        DGV.Columns.Add("int_line_dgv", "No.")
        DGV.Columns.Add("var_itemid", "")
        DGV.Columns.Add("var_itemname", "Description")
        DGV.Columns.Add("var_uomid", "UOM")
        DGV.Columns.Add("dou_qty", "QTY")
        DGV.Columns.Add("dou_price", "Price")
        DGV.Columns.Add("dou_disdol", "Discount")
        DGV.Columns.Add("dou_afterdis", "Total")
        DGV.Columns.Add("tin_addon", "")
        DGV.Columns.Add("dou_print", "")
        DGV.Columns.Add("var_pricecode", "Price Code")
        DGV.Columns.Add("var_type", "Type")
        DGV.Columns.Add("var_otlname_from", "From")
        DGV.Columns.Add("BG", "")
        DGV.Columns.Add("qty", "")
        DGV.Columns.Add("int_type_id", "")

        ' Hidden columns still hold per-row values for code to read. They just take no screen
        ' space.
        DGV.Columns.Item("dou_print").Visible = False
        DGV.Columns.Item("var_itemid").Visible = False
        DGV.Columns.Item("tin_addon").Visible = False
        DGV.Columns.Item("BG").Visible = False
        DGV.Columns.Item("qty").Visible = False
        DGV.Columns.Item("int_type_id").Visible = False
        DGV.Columns.Item("int_line").Visible = False
        DGV.Columns.Item("int_line_main").Visible = False

        Dim BTN As DataGridViewImageColumn
        BTN = New DataGridViewImageColumn
        ' Zoom scales each bitmap to fit the narrow column while keeping its aspect ratio.
        BTN.ImageLayout = DataGridViewImageCellLayout.Zoom
        ' With NullValue set to Nothing, a row whose image cell is empty draws nothing instead of
        ' the grid's default missing-image placeholder. New rows start that way until a handler
        ' assigns a bitmap.
        BTN.DefaultCellStyle.NullValue = Nothing
        BTN.Name = "IMG"
        BTN.HeaderText = ""
        DGV.Columns.Add(BTN)

        ' Each column gets a fresh DataGridViewImageColumn, because one column object cannot be
        ' added to the grid twice. Only the variable is reused.
        BTN = New DataGridViewImageColumn
        BTN.ImageLayout = DataGridViewImageCellLayout.Zoom
        BTN.DefaultCellStyle.NullValue = Nothing
        BTN.Name = "QTY_MIN"
        BTN.HeaderText = ""
        DGV.Columns.Add(BTN)

        BTN = New DataGridViewImageColumn
        BTN.ImageLayout = DataGridViewImageCellLayout.Zoom
        BTN.DefaultCellStyle.NullValue = Nothing
        BTN.Name = "QTY_PLUS"
        BTN.HeaderText = ""
        DGV.Columns.Add(BTN)

        ' ISSEND is a plain text column placed between the image columns. The loop below moves it
        ' to the far left.
        DGV.Columns.Add("ISSEND", "")

        BTN = New DataGridViewImageColumn
        BTN.ImageLayout = DataGridViewImageCellLayout.Zoom
        BTN.DefaultCellStyle.NullValue = Nothing
        BTN.Name = "var_desc"
        BTN.HeaderText = ""
        DGV.Columns.Add(BTN)

        ' With AutoGenerateColumns off, binding a DataSource will not add columns of its own
        ' beside these.
        DGV.AutoGenerateColumns = False
        ' The loop visits columns in the order they were added, not the order of the Case
        ' branches. Setting DisplayIndex shifts the other columns along, so these numbers give
        ' relative placement rather than fixed slots. Columns with no Case keep their defaults.
        For Each DGVCOL As DataGridViewColumn In DGV.Columns
            ' Every column is made unsortable, so clicking a header never reorders the sale lines.
            DGVCOL.SortMode = DataGridViewColumnSortMode.NotSortable
            Select Case DGVCOL.Name
                Case "ISSEND"
                    ' A 5-pixel strip shown first, at DisplayIndex 0.
                    DGVCOL.Width = 5
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR2
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Regular)
                    DGVCOL.DisplayIndex = 0

                Case "int_line_dgv" 'NO.
                    DGVCOL.Width = 35
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR2
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Regular)
                    DGVCOL.DisplayIndex = 1

                Case "var_type"
                    DGVCOL.Width = 60
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR1
                    DGVCOL.DefaultCellStyle.Font = New Font("Khmer OS System", 10, FontStyle.Underline)
                    DGVCOL.DisplayIndex = 2

                Case "var_otlname_from"
                    DGVCOL.Width = 60
                    DGVCOL.DefaultCellStyle.Font = New Font("Khmer OS System", 10, FontStyle.Regular)
                    DGVCOL.DisplayIndex = 3

                Case "var_itemname"
                    ' Fill gives the description whatever width the fixed-width columns leave, so
                    ' it grows and shrinks with the form.
                    DGVCOL.DisplayIndex = 3
                    DGVCOL.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    DGVCOL.DefaultCellStyle.Font = New Font("Khmer OS System", 10, FontStyle.Regular)

                Case "var_desc"
                    DGVCOL.DisplayIndex = 7
                    DGVCOL.Width = 35
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DefaultCellStyle.Font = New Font("Khmer OS System", 10, FontStyle.Regular)

                Case "var_uomid"
                    DGVCOL.Width = 90
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR1
                    DGVCOL.DefaultCellStyle.Font = New Font("Khmer OS System", 10, FontStyle.Underline)
                    DGVCOL.DisplayIndex = 8

                Case "QTY_MIN"
                    DGVCOL.Width = 35
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DisplayIndex = 9


                Case "dou_qty"
                    DGVCOL.Width = 40
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' The format is "N" plus the decimal count. For example, with POS_DEC_QTY set
                    ' to 2, a quantity of 1234.5 shows as 1,234.50 under the current culture's
                    ' separators. The stored value is not rounded.
                    DGVCOL.DefaultCellStyle.Format = "N" & POS_DEC_QTY
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR1
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    DGVCOL.DisplayIndex = 10

                Case "QTY_PLUS"
                    DGVCOL.Width = 35
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DisplayIndex = 12

                Case "var_pricecode"
                    DGVCOL.Width = 70
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR1
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    DGVCOL.DisplayIndex = 13

                Case "dou_price"
                    DGVCOL.Width = 60
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' Price uses its own decimal setting, POS_DEC_PRICE. Discount and total share
                    ' POS_DEC_AMT below.
                    DGVCOL.DefaultCellStyle.Format = "N" & POS_DEC_PRICE
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR1
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    DGVCOL.DisplayIndex = 16

                Case "dou_disdol"
                    DGVCOL.Width = 60
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' Same amount format as dou_afterdis, so a discount and the total after it
                    ' show the same number of decimals.
                    DGVCOL.DefaultCellStyle.Format = "N" & POS_DEC_AMT
                    DGVCOL.DefaultCellStyle.ForeColor = POS_COLOR1
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    DGVCOL.DisplayIndex = 17

                Case "dou_afterdis"
                    DGVCOL.Width = 60
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    DGVCOL.DefaultCellStyle.Format = "N" & POS_DEC_AMT
                    DGVCOL.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Regular)
                    DGVCOL.DisplayIndex = 18

                Case "IMG"
                    DGVCOL.Width = 35
                    DGVCOL.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    DGVCOL.DisplayIndex = 19
            End Select
        Next

        ' Header colours and font apply to all column headers. Per-column header styles set above
        ' only change alignment.
        DGV.ColumnHeadersDefaultCellStyle.BackColor = POS_COLOR1
        DGV.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        DGV.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Regular)
        ' Turning off all four cell borders removes the grid lines between cells.
        DGV.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None

        '=============VISIBLE COLUMNS================================
        Dim DT_TEMP As DataTable = Nothing
        ' Config keys read in one query. Four toggle optional columns and one holds the LED port.
        Dim ARR_TEMP() As String = {"POS_GRID_COL_VAR_TYPE",
                                    "POS_GRID_COL_PRICE_CODE",
                                    "POS_GRID_COL_OTLNAME_FROM", "POS_LED_PORT", "POS_GRID_COL_DESC"}
        ' The filter asks for rows of ame_sys_config whose var_id is in the list. var_name holds
        ' each setting's value.
        DT_TEMP = GetTable("ame_sys_config", "var_id,var_name", Nothing, {"var_id", "IN", ARR_TEMP}, Nothing, Nothing)
        ' A key with no row leaves its column as set above, and all four of these columns are
        ' visible by default. Row order does not matter. If a key appears twice, the last row read
        ' wins.
        For Each DR As DataRow In DT_TEMP.Rows
            Select Case DR(0)
                Case "POS_GRID_COL_VAR_TYPE"
                    DGV.Columns.Item("var_type").Visible = ToBoolean(DR(1))
                Case "POS_GRID_COL_PRICE_CODE"
                    DGV.Columns.Item("var_pricecode").Visible = ToBoolean(DR(1))
                Case "POS_GRID_COL_OTLNAME_FROM"
                    DGV.Columns.Item("var_otlname_from").Visible = ToBoolean(DR(1))
                Case "POS_LED_PORT"
                    ' Not a grid setting. It is read here only because it comes back from the same
                    ' query, and the raw value is assigned without conversion.
                    ComPort = DR(1)
                Case "POS_GRID_COL_DESC"
                    DGV.Columns.Item("var_desc").Visible = ToBoolean(DR(1))
            End Select
        Next
    End Sub
End Class
