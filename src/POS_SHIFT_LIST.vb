' Lists shift records for a date range and an ID filter, and lets the user print or edit the
' selected shift. The form loads first, and every later change to the ID text or either date
' picker runs the same stored procedure, "POS_PRO_LOAD_DIALOG" with the kind "SHIFT", and binds
' its first table to the grid. Because rebinding replaces the grid's columns, Load_INV re-applies
' column styling and translated headers after each binding. A touch keyboard is shown on load and
' again when the ID box is clicked while it is hidden. Print and Edit share one handler that acts
' on the first selected row's var_id.
Imports CustomClass.CustomModule
Public Class POS_SHIFT_LIST
    ''' <summary>
    ''' Cached Khmer font, created on first use in Load_INV so that restyling after each filter
    ''' change reuses one Font instead of building a new one.
    ''' </summary>
    Private KHMER_FONT As Font = Nothing
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

    Private Sub POS_SHIFT_LIST_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Load_Language(Me)
        ' P1 is the trimmed ID text, P2 the fixed kind "SHIFT", and P3 and P4 the from and to
        ' dates; only Tables(0) of the result is used.
        Dim _DS = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_ID.Text.Trim, "P2", "SHIFT", "P3", D_FROM.Value, "P4", D_TO.Value)
        DGV.DataSource = _DS.Tables(0)
        ' Styling must follow the binding, because the columns come from the newly bound table.
        Call Load_INV()

        TouchKeyboard1.KeyboardControl.Keyboard = POS_MODULE.CreateDefaultKeyboard()
        TouchKeyboard1.FloatingSize = New Size(770, 310)
        ' Docks the 310-pixel-high keyboard to the bottom of the primary screen; on a
        ' 1080-pixel-high screen its top is at 770, and x of -6 pushes it slightly past the left
        ' edge.
        TouchKeyboard1.FloatingLocation = New Point(-6, Screen.PrimaryScreen.Bounds.Height - 310)
        TouchKeyboard1.ShowKeyboard(sender)

    End Sub

    ''' <summary>
    ''' Each keystroke in T_ID and each date change queries the database again, using the same call
    ''' as on load.
    ''' </summary>
    Private Sub search_TextChanged(sender As Object, e As EventArgs) Handles D_TO.ValueChanged, D_FROM.ValueChanged, T_ID.TextChanged

        Dim _DS = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_ID.Text.Trim, "P2", "SHIFT", "P3", D_FROM.Value, "P4", D_TO.Value)
        DGV.DataSource = _DS.Tables(0)
        Call Load_INV()
    End Sub

    ''' <summary>
    ''' Applies fonts to the grid, then for each column by name sets width, alignment, format and an
    ''' English header; columns with other names keep the grid defaults. Afterwards a translation,
    ''' if one exists, replaces the header.
    ''' </summary>
    Sub Load_INV()
        DGV.ColumnHeadersDefaultCellStyle.Font = POS_MODULE.POS_FONT
        DGV.RowsDefaultCellStyle.Font = POS_MODULE.POS_FONT

        Dim DR As DataRow = Nothing

        For Each C As DataGridViewColumn In DGV.Columns
            ' Disabling sorting keeps rows in the order the procedure returns them.
            C.SortMode = DataGridViewColumnSortMode.NotSortable
            Select Case C.Name
                Case "var_id"
                    C.Width = 80
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.HeaderText = "Shift ID"

                Case "var_shiftname"
                    C.Width = 150
                    ' Uses POS_FONT's size so the Khmer name column matches the rest of the grid.
                    If IsNothing(KHMER_FONT) Then KHMER_FONT = New Font("Khmer OS System", POS_FONT.Size)
                    C.DefaultCellStyle.Font = KHMER_FONT
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.HeaderText = "Shift Name"

                Case "var_uid_in"
                    C.Width = 80
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.HeaderText = "User In"

                Case "dat_in"
                    C.Width = 170
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' Dates are shown with the shared F1_FDateTime format string.
                    C.DefaultCellStyle.Format = F1_FDateTime
                    C.HeaderText = "Date In"

                Case "dou_in_total"
                    C.Width = 120
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' "N2" shows two decimals with group separators, for example 1234.5 as
                    ' "1,234.50" under an English culture; the count columns use "N0", with no
                    ' decimals.
                    C.DefaultCellStyle.Format = "N2"
                    C.HeaderText = "Cash In Amount"

                Case "dou_sale"
                    C.Width = 120
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Format = "N2"
                    C.HeaderText = "Net Sales"

                Case "int_inv_count"
                    C.Width = 160
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Format = "N0"
                    C.HeaderText = "Invoice Count"

                Case "int_void_count"
                    C.Width = 160
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Format = "N0"
                    C.HeaderText = "Deleted Invoice Count"

                Case "var_uid_out"
                    C.Width = 80
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.HeaderText = "User Out"

                Case "dat_out"
                    C.Width = 170
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Format = F1_FDateTime
                    C.HeaderText = "Date Out"

                Case "dou_out_total"
                    C.Width = 130
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Format = "N2"
                    C.HeaderText = "Cash Out Amount"

                Case "dou_def"
                    C.Width = 130
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    C.DefaultCellStyle.Format = "N2"
                    C.HeaderText = "Cash Diffrence"

                Case "var_status"
                    C.Width = 80
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.HeaderText = "Status"
            End Select

            ' Looks up the column name as a Keyword in the language table; FirstOrDefault gives
            ' Nothing when there is no match, so the English header stays.
            DR = (From DRr In DS_LANG.Tables(1).Rows.Cast(Of DataRow) Where DRr("Keyword") = C.Name).FirstOrDefault
            If Not IsNothing(DR) Then
                ' The language column is picked by _Lag as "var_" & _Lag; an empty translation
                ' leaves the English header in place.
                If DR("var_" & _Lag) <> "" Then C.HeaderText = DR("var_" & _Lag)
            End If
        Next
    End Sub

    Private Sub T_ID_Click(sender As Object, e As EventArgs) Handles T_ID.Click

        ' The keyboard is rebuilt and shown only when it is hidden, so repeated clicks do not
        ' recreate it.
        If Me.TouchKeyboard1.KeyboardControl.Visible = False Then
            TouchKeyboard1.KeyboardControl.Keyboard = POS_MODULE.CreateDefaultKeyboard()
            TouchKeyboard1.FloatingSize = New Size(770, 310)
            TouchKeyboard1.FloatingLocation = New Point(-6, Screen.PrimaryScreen.Bounds.Height - 310)
            TouchKeyboard1.ShowKeyboard(sender)
        End If
    End Sub

    Private Sub B_EDIT_Click(sender As Object, e As EventArgs) Handles B_EDIT.Click, B_PRINT.Click
        'check is record selected
        If DGV.SelectedRows.Count <= 0 Then
            ' Both buttons need a selected row, since each reads var_id from SelectedRows(0).
            MsgBox("No Record Selected.", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If

        If sender Is B_PRINT Then
            ' The shift's var_id becomes the report's parameter value.
            Print_Preview(DGV.SelectedRows(0).Cells("var_id").Value)


        ElseIf sender Is B_EDIT Then
            Dim frmListing As New POS_SHIFT_CLOSE
            ' Opens the shift close form modally in edit mode for the selected shift's ID.
            frmListing.IS_EDIT = True
            frmListing.ID = DGV.SelectedRows(0).Cells("var_id").Value
            frmListing.ShowDialog()

        End If


    End Sub
    ''' <summary>
    ''' Builds the report path under the application's startup folder; if the file is missing, it
    ''' warns and stops before any viewer is created.
    ''' </summary>
    Sub Print_Preview(ByVal ID As String)
        '-------  Call form Show Report  ----------
        Dim RPT As String = Application.StartupPath & "\File\RPT\POS_SHIFT.rpt"
        If CustomClass.CustomModule.FileExists(RPT) = False Then
            MsgBox("File not found.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
            Exit Sub
        End If

        Dim frm As New Rep1.CrystalView
        With frm
            .RepPath = RPT
            ' The ID is added to the viewer's Value list, and the viewer is shown without blocking
            ' this form.
            .Value.Add(ID)
            .Show()
        End With

    End Sub
End Class
