' Shows a modal picker that lists employees, customers or items in a grid and closes with OK once
' the user picks a row. The caller sets ACTION, and optionally BOOL_DATE and TEMP_DT, before the
' form loads. Loading then either binds TEMP_DT or calls the POS_PRO_LOAD_DIALOG procedure with
' the search text, the action name and the date range. Each time the grid is rebound, Load_INV
' restyles the new columns for the current ACTION, and employee headers are looked up in DS_LANG.
' The search box and date pickers query again on every change, and a floating touch keyboard is
' opened for typing the search text.
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class POS_DIALOG
    ''' <summary>
    ''' Decides which list is loaded, how its columns are styled and which form name Load_Language
    ''' receives. It must be set before Load; if it is never set it means EMPLOYEE, because that
    ''' member is the enum's zero value.
    ''' </summary>
    Public ACTION As MY_ACTION
    ''' <summary>
    ''' Member names reach the stored procedure as text through ACTION.ToString, so renaming a
    ''' member changes the value the procedure receives as P2.
    ''' </summary>
    Enum MY_ACTION
        EMPLOYEE
        CUSTOMER
        ITEM
    End Enum
    ''' <summary>
    ''' When True, the from/to labels and date pickers are shown. The picker dates are passed to the
    ''' procedure whether or not they are visible.
    ''' </summary>
    Public BOOL_DATE As Boolean = False
    ''' <summary>
    ''' A table the caller supplies to show instead of querying on load. Any later change to the
    ''' search box or the dates replaces it with the procedure's results.
    ''' </summary>
    Public TEMP_DT As DataTable = Nothing
    Private KHMER_FONT As System.Drawing.Font = Nothing
    ''' <summary>
    ''' Creates the font on first use and reuses it, so every column that needs it shares one Font
    ''' object, sized to POS_FONT as it was at that first call.
    ''' </summary>
    Private Function GetKhmerFont() As System.Drawing.Font
        If IsNothing(KHMER_FONT) Then KHMER_FONT = New System.Drawing.Font("Khmer OS System", POS_FONT.Size)
        Return KHMER_FONT
    End Function
    ''' <summary>
    ''' Handles both the picture box and the cancel button. Closing without setting DialogResult
    ''' means a caller using ShowDialog does not get OK.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.Close()
    End Sub

    Private Sub POS_DIALOG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '=== Setup control
        L_FROM.Visible = BOOL_DATE
        D_FROM.Visible = BOOL_DATE
        L_TO.Visible = BOOL_DATE
        D_TO.Visible = BOOL_DATE

        ' Binding must come before Load_INV, because the styling loops over whatever columns the
        ' binding produced.
        If IsNothing(TEMP_DT) = True Then
            ' Parameters go as name/value pairs: P1 is the trimmed search text, P2 the action name
            ' such as "CUSTOMER", and P3 and P4 the picker dates. Only the first result table is
            ' shown.
            Dim _DS As DataSet = GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_ID.Text.Trim, "P2", ACTION.ToString, "P3", D_FROM.Value, "P4", D_TO.Value)
            DGV.DataSource = _DS.Tables(0)
        Else
            ' A supplied table is bound as it is, with no filtering by the search text or the
            ' dates.
            DGV.DataSource = TEMP_DT
        End If

        '==== setup Grid Column
        Load_INV()

        '=== setup TouchKeyboard
        TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
        ' The height of 310 matches the 310 subtracted from the screen height below, so the
        ' keyboard's bottom edge lands on the screen's bottom edge.
        TouchKeyboard1.FloatingSize = New System.Drawing.Size(770, 310)
        ' Pins the floating keyboard near the bottom-left corner of the primary screen. On a
        ' 1080-pixel-high screen its top edge is at Y = 770.
        TouchKeyboard1.FloatingLocation = New Point(-6, Screen.PrimaryScreen.Bounds.Height - 310)
        ' The Undock style shows the keyboard as a floating window, which is why the floating size
        ' and location above are set first.
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Undock)

        ' ==== Load_language
        Select Case ACTION
            Case MY_ACTION.CUSTOMER
                Me.Name = "POS_DIALOG_CUS"
            Case MY_ACTION.EMPLOYEE
                Me.Name = "POS_DIALOG_EMP"
            Case MY_ACTION.ITEM
                Me.Name = "POS_DIALOG_ITE"
        End Select
        Load_Language(Me)
    End Sub
    ''' <summary>
    ''' Refuses to finish unless at least one grid row is selected. With a selection it sets
    ''' DialogResult to OK, which is what a caller using ShowDialog receives, and then closes the
    ''' form.
    ''' </summary>
    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If DGV.SelectedRows.Count <= 0 Then
            MsgBox("No Record Selected.", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Runs the query again on every keystroke in T_ID and on every change to either date picker,
    ''' so each typed character costs one procedure call. Rebinding creates the grid columns anew,
    ''' which is why Load_INV has to run again afterwards.
    ''' </summary>
    Private Sub search_TextChanged(sender As Object, e As EventArgs) Handles D_TO.TextChanged, D_FROM.TextChanged, T_ID.TextChanged
        Dim _DS As DataSet = GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_ID.Text.Trim, "P2", ACTION.ToString, "P3", D_FROM.Value, "P4", D_TO.Value)
        DGV.DataSource = _DS.Tables(0)
        Load_INV()
    End Sub

    ''' <summary>
    ''' Restyles every column of DGV for the current ACTION. Every column is made unsortable, and
    ''' known column names get widths, alignment, number formats, fonts and header text. Columns it
    ''' does not list keep the defaults they were generated with.
    ''' </summary>
    Sub Load_INV()
        '===== Select language
        Dim row As DataRow = Nothing
        Dim temp As String = ""
        ' Both defaults use the shared POS font, so headers and body text match. The Khmer font
        ' then overrides the cells of the name and address columns.
        DGV.ColumnHeadersDefaultCellStyle.Font = POS_FONT
        DGV.RowsDefaultCellStyle.Font = POS_FONT
        Select Case ACTION
            '===== Employee ======
            Case MY_ACTION.EMPLOYEE
                For Each i As DataGridViewColumn In DGV.Columns
                    i.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Finds the language row whose Keyword equals the column name. FirstOrDefault
                    ' returns Nothing when no row matches, and the header then keeps its English
                    ' default.
                    row = DS_LANG.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("Keyword") = i.Name).FirstOrDefault
                    Select Case i.Name
                        Case "var_id"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ' temp is reset to the English default for each column before the
                            ' language row can override it.
                            temp = "Employee ID"
                            If Not IsNothing(row) Then
                                ' A matching language row whose var_id field is empty also leaves
                                ' the English default in place.
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_name"
                            ' Fill makes the name column take whatever width the fixed-width
                            ' columns leave over.
                            i.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                            ' Name cells use the cached Khmer OS System font, while the header
                            ' keeps POS_FONT.
                            i.DefaultCellStyle.Font = GetKhmerFont()
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Employee Name"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_cardid"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "ID Card"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_tel1"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Tel 1"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_tel2"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Tel 2"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                    End Select
                Next
                '===== Customer ======
            Case MY_ACTION.CUSTOMER
                ' Follows the same per-column pattern as the employee list, with customer columns.
                ' The address column also uses the Khmer font for its cells.
                For Each i As DataGridViewColumn In DGV.Columns
                    i.SortMode = DataGridViewColumnSortMode.NotSortable
                    Select Case i.Name
                        Case "var_id"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Customer ID"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_name"
                            i.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                            i.DefaultCellStyle.Font = GetKhmerFont()
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Customer Name"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_pricecode"
                            i.Width = 80
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Price Code"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_cur"
                            i.Width = 80
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Currency"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_tel1"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Tel 1"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_addr"
                            i.Width = 150
                            i.DefaultCellStyle.Font = GetKhmerFont()
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Address"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                    End Select
                Next
            Case MY_ACTION.ITEM
                ' The item list opens maximized, unlike the other two lists.
                Me.WindowState = FormWindowState.Maximized
                For Each i As DataGridViewColumn In DGV.Columns
                    i.SortMode = DataGridViewColumnSortMode.NotSortable
                    Select Case i.Name
                        Case "var_id"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Item ID"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_name"
                            i.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                            i.DefaultCellStyle.Font = GetKhmerFont()
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Item Name"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_itemcode"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Item Code"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_barcode"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Barcode"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "var_uomid"
                            i.Width = 100
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            temp = "Uom ID"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "dou_price"
                            i.Width = 120
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' Decimal places come from POS_DEC_AMT, and a negative value counts as
                            ' zero. A value of 2 gives "N2", which shows 1234.5 as 1,234.50 under
                            ' an en-US culture; -1 gives "N0", which shows 1,235.
                            i.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            temp = "Price"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "dou_st"
                            i.Width = 120
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            ' This header is fixed text and never consults the language row.
                            i.HeaderText = "Specific Tax"
                        Case "dou_vat"
                            i.Width = 120
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            temp = "VAT"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        Case "dou_svc"
                            i.Width = 120
                            i.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            i.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            temp = "Service Charge"
                            If Not IsNothing(row) Then
                                If row("var_id") <> "" Then temp = row("var_id")
                            End If
                            i.HeaderText = temp
                        ' These columns come back from the procedure but are hidden from the user,
                        ' while they stay in the bound table.
                        Case "tin_vat", "tin_wht", "tin_svc", "tin_no_disc"
                            i.Visible = False
                    End Select
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking a data row acts like pressing OK. The header row has RowIndex -1, so a
    ''' double-click there does nothing.
    ''' </summary>
    Private Sub DGV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDoubleClick
        If e.RowIndex >= 0 Then B_OK_Click(B_OK, Nothing)
    End Sub

    ''' <summary>
    ''' Reopens the floating keyboard with the same layout as on load, but only when it is hidden,
    ''' so clicking the box while the keyboard is open does not rebuild it.
    ''' </summary>
    Private Sub T_ID_Click(sender As Object, e As EventArgs) Handles T_ID.Click
        If TouchKeyboard1.KeyboardControl.Visible = False Then
            TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
            TouchKeyboard1.FloatingSize = New System.Drawing.Size(770, 310)
            TouchKeyboard1.FloatingLocation = New Point(-6, Screen.PrimaryScreen.Bounds.Height - 310)
            TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Undock)
        End If
    End Sub

End Class
