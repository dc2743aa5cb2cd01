' Lists invoices returned by a stored procedure, filtered by a date range and ID text, and lets
' the user either reprint the selected invoice as a Crystal report or void it, depending on
' ACTION. Load renames the title label, applies the language, fills the grid and shows a floating
' numeric touch keyboard. Any edit to the ID box or either date reloads the grid, and
' double-clicking a data row takes the same path as the OK button. Before a reprint or void,
' non-admin users may need a supervisor confirmation, and every action that goes ahead is logged
' to pos_sys_auth_det under permission id 190 (reprint) or 180 (void).
Imports CustomClass

Public Class POS_INV_LIST
    ''' <summary>
    ''' Created only the first time Load_INV meets the var_empname column, then reused on every
    ''' later reload instead of building a new Font each time.
    ''' </summary>
    Private KHMER_FONT As Font = Nothing
    ''' <summary>
    ''' "REPRINT" selects reprint mode and any other value selects void mode. Set it before the form
    ''' loads, because Load reads it for the title and Load_INV passes it to the procedure.
    ''' </summary>
    Public ACTION As String = "REPRINT"

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.Close()
    End Sub

    Private Sub POS_INV_LIST_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The label is renamed before Load_Language(Me) runs, so that call sees L_TITLE1 or
        ' L_TITLE2 as the control's name depending on the mode.
        If ACTION = "REPRINT" Then
            L_TITLE.Name = "L_TITLE1"
        Else
            L_TITLE.Name = "L_TITLE2"
        End If
        Call POS_MODULE.Load_Language(Me)
        Call Load_INV()
        TouchKeyboard1.KeyboardControl.Keyboard = POS_MODULE.NumberKeyboard
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' Places the keyboard against the form's right edge, overlapping it by 5 pixels, level
        ' with the form's top.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        ' The var_id cell holds the invoice number. It is the key for the report parameter, the
        ' var_salid column of the log, and the void procedure.
        Dim m_staff_id As String = DGV.SelectedRows.Item(0).Cells("var_id").Value
        ' Permission id looked up in DT_AUTH and written to the log. It stays 190 for a reprint
        ' and is set to 180 for a void.
        Dim m_int_id As Integer = 190
        Dim m_stocktake As DataTable
        If ACTION = "REPRINT" Then
            Dim m_name As String = Application.StartupPath & "\File\RPT\POS_AR_IN.rpt"
            ' A missing report file stops the reprint before any authorisation row is logged.
            If FileExists(m_name) = False Then
                MsgBox("File not found.", MsgBoxStyle.Exclamation, AppMsg)
                Exit Sub
            End If

            m_int_id = 190
            ' Admins skip the permission lookup and are logged with UID as both the requesting and
            ' the authorising user, with an empty reason.
            If POS_ADMIN = False Then
                Dim row = DT_AUTH.Rows.Cast(Of DataRow).Where(Function(r) r("int_id") = m_int_id).FirstOrDefault
                ' A true tin_req demands supervisor confirmation. The blur form stays behind the
                ' dialog and is closed in Finally, which also runs on the Exit Sub paths.
                ' Cancelling the dialog or any exception ends the click with nothing logged or
                ' printed.
                If ToBoolean(row.Item("tin_req")) Then
                    Dim m_blur As New POS_BLUR
                    m_blur.Show()
                    Try
                        Dim m_check_admin As New POS_CHECK_ADMIN
                        m_check_admin.T_ACTION.Text = NullOK(row.Item("var_name"))
                        If m_check_admin.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' Records the supervisor's user ID and reason from the dialog,
                            ' trimmed, against the current UID.
                            Call InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", m_int_id, "dat_date", Now, "var_uid_auth", m_check_admin.T_USER.Text.Trim, "var_uid", UID, "var_desc", m_check_admin.T_REASON.Text.Trim, "var_salid", m_staff_id)
                        Else
                            Exit Sub
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                        Exit Sub
                    Finally
                        m_blur.Close()
                    End Try
                Else
                    ' No confirmation is needed here, so the user is logged as self-authorised.
                    Call InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", m_int_id, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID, "var_desc", "", "var_salid", m_staff_id)
                End If
            Else
                Call InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", m_int_id, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID, "var_desc", "", "var_salid", m_staff_id)
            End If

            ' The report gets the invoice number as its only parameter value.
            Dim SELF As New Rep1.CrystalView
            With SELF
                .RepPath = m_name
                .Value.Add(m_staff_id)
                .Show()
            End With
        Else
            m_int_id = 180
            ' Void mode re-reads the invoice status from pos_ar_in instead of trusting the grid,
            ' so a status change since the last load is still caught.
            m_stocktake = GetTable("pos_ar_in", "var_status", Nothing, New Object() {"var_id", "=", m_staff_id}, Nothing, Nothing)
            If m_stocktake.Rows.Count <= 0 Then
                MsgBox("Invalid Invoice No.", MsgBoxStyle.Exclamation, "WARNING")
                Exit Sub
            Else
                ' Only an invoice whose status is exactly "Open" can be voided. For example, a
                ' status of "Closed" shows "This Invoice is already Closed" and stops.
                If m_stocktake.AsEnumerable.ElementAtOrDefault(0)(0) <> "Open" Then
                    MsgBox("This Invoice is already " & m_stocktake.AsEnumerable.ElementAtOrDefault(0)(0), MsgBoxStyle.Exclamation, "WARNING")
                    Exit Sub
                End If
                ' The void goes ahead only when Loading_Message returns True. Otherwise nothing is
                ' logged and nothing is voided.
                If Loading_Message(MSG_TYPE.Void, MSG_KEY.Invoice, "POS Sales", m_staff_id) Then
                    If POS_ADMIN = False Then
                        ' Same authorisation flow as the reprint branch, checked against
                        ' permission 180.
                        Dim row = DT_AUTH.Rows.Cast(Of DataRow).Where(Function(r) r("int_id") = m_int_id).FirstOrDefault
                        If ToBoolean(row.Item("tin_req")) Then
                            Dim m_blur As New POS_BLUR
                            m_blur.Show()
                            Try
                                Dim m_check_admin As New POS_CHECK_ADMIN
                                m_check_admin.T_ACTION.Text = NullOK(row.Item("var_name"))
                                If m_check_admin.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    Call InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", m_int_id, "dat_date", Now, "var_uid_auth", m_check_admin.T_USER.Text.Trim, "var_uid", UID, "var_desc", m_check_admin.T_REASON.Text.Trim, "var_salid", m_staff_id)
                                Else
                                    Exit Sub
                                End If
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                                Exit Sub
                            Finally
                                m_blur.Close()
                            End Try
                        Else
                            Call InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", m_int_id, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID, "var_desc", "", "var_salid", m_staff_id)
                        End If
                    Else
                        Call InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC, "int_id", m_int_id, "dat_date", Now, "var_uid_auth", UID, "var_uid", UID, "var_desc", "", "var_salid", m_staff_id)
                    End If
                    ' The authorisation row is written before the void procedure runs. The grid is
                    ' then reloaded so it shows the invoice's state after the void.
                    Call ExecuteProcedue("POS_PRO_VOID_SALE", "P1", m_staff_id, "P2", UID)
                    Call Load_INV()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke in the ID box and every date change re-runs the stored procedure.
    ''' </summary>
    Private Sub search_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, D_FROM.ValueChanged, D_TO.ValueChanged
        Call Load_INV()
    End Sub

    Public Sub Load_INV()
        ' .Date drops the time part of both pickers and the ID text is trimmed. P4 passes the mode
        ' as the string "TRUE" or "FALSE", not as a Boolean.
        Dim DS As DataSet = GetProcedure("POS_PRO_LOAD_INV_NEW", "P1", D_FROM.Value.Date, "P2", D_TO.Value.Date, "P3", T_ID.Text.Trim, "P4", If(ACTION = "REPRINT", "TRUE", "FALSE"))
        ' Assigning a new table rebuilds the columns, which is why the formatting loop below has
        ' to run on every load.
        DGV.DataSource = DS.Tables(0)
        DGV.ColumnHeadersDefaultCellStyle.Font = POS_FONT
        DGV.RowsDefaultCellStyle.Font = POS_FONT

        Dim row As DataRow = Nothing
        Dim Header As String = ""
        For Each col As DataGridViewColumn In DGV.Columns
            ' Sorting is turned off for every column, including ones the Select Case does not
            ' match.
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            ' Looks up the row whose Keyword equals the column name in the second language table.
            ' If that row exists and its var_id is not empty, var_id replaces the English default
            ' header.
            row = DS_LANG.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("Keyword") = col.Name).FirstOrDefault
            Select Case col.Name
                Case "var_id"
                    col.Width = 100
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Header = "Invoice No."
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
                Case "dat_date"
                    col.Width = 170
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Format = "dd-MMM-yyyy hh:mm tt"
                    Header = "Date"
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
                Case "var_empname"
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    ' The employee-name column alone uses the Khmer font; the other columns keep
                    ' POS_FONT.
                    If IsNothing(KHMER_FONT) Then KHMER_FONT = New Font("Khmer OS System", 10)
                    col.DefaultCellStyle.Font = KHMER_FONT
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Header = "Employee"
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
                Case "var_otlname"
                    col.Width = 100
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Header = "Outlet"
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
                Case "dou_net"
                    col.Width = 80
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Decimal places come from POS_DEC_AMT, and zero or a negative value falls
                    ' back to 2. For example, 3 gives "N3" and 0 gives "N2".
                    col.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT <= 0, 2, POS_DEC_AMT)
                    Header = "Amount"
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
                Case "var_status"
                    col.Width = 80
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Header = "Status"
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
                Case "var_shiftid"
                    col.Width = 100
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Header = "Shift No."
                    If Not IsNothing(row) Then If row("var_id") <> "" Then Header = row("var_id")
                    col.HeaderText = Header
            End Select
        Next
    End Sub

    Private Sub DGV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDoubleClick
        ' A double-click on the header row has RowIndex -1 and is ignored. Passing Nothing as
        ' EventArgs works because B_OK_Click never reads it.
        If e.RowIndex >= 0 Then
            B_OK_Click(B_OK, Nothing)
        End If
    End Sub

End Class
