' Helpers for the restaurant sale form. They paint divider lines between layout panels, load the
' user's admin flag, open shift and grid width from the database, and build two ToolStripDropDown
' popups. One popup (popup2) edits an item line's description with Clear/Close/Done buttons.
' DESC_CLICK writes that text both to the selected bill's in-memory row and to pos_bill_det. The
' other popup (popup1) lists item types from pos_ite_type. Initialize_ITE_DESC must run before
' DESC_CLICK or DESC_LOST_FOCUS, since they use popup2 and T_DESC, and DESC_CLICK also hides
' popup1.
Imports CustomClass

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

#Region "Event"

    ''' <summary>
    ''' Draws border lines by hand from the live sizes and margins of child panels, so the lines
    ''' follow resizing on each repaint.
    ''' </summary>
    Private Sub MY_PAINT(sender As Object, e As PaintEventArgs) Handles TBL_MID.Paint, TBL_MENU_TOTAL.Paint
        Dim X As Integer, Y As Integer
        ' The pen is disposed at the end of each paint call rather than kept as a field.
        Using BorderPen As New Pen(COLOR_BORDER)
        If sender Is TBL_MID Then
            ' X sits just left of P_DGV's margin box; e.g. width 1000, P_DGV 300, margins 3 and 3
            ' gives 1000-300-3-3-1 = 693.
            X = TBL_MID.Width - P_DGV.Width - P_DGV.Margin.Left - P_DGV.Margin.Right - 1
            ' Y is the top of P_TOTAL's margin box, and the horizontal line runs from X to the
            ' right edge only, separating the total panel from the grid above it.
            Y = TBL_MID.Height - P_TOTAL.Height - P_TOTAL.Margin.Top - P_TOTAL.Margin.Bottom
            e.Graphics.DrawLine(BorderPen, X, 0, X, TBL_MID.Height)
            e.Graphics.DrawLine(BorderPen, X, Y, TBL_MID.Width, Y)
        ElseIf sender Is TBL_ITE Then
            e.Graphics.DrawLine(BorderPen, 0, TBL_ITE.Height - P_TOTAL.Height - P_TOTAL.Margin.Bottom - 1, TBL_ITE.Width, TBL_ITE.Height - P_TOTAL.Height - P_TOTAL.Margin.Bottom - 1)
        ElseIf sender Is TBL_MENU_TOTAL Then
            e.Graphics.DrawLine(BorderPen, 0, 0, 0, TBL_MENU_TOTAL.Height)
            ' Vertical line at the right edge of B_DIS plus its left margin, with a horizontal
            ' line at B_DIS's height below it.
            e.Graphics.DrawLine(BorderPen, B_DIS.Width + B_DIS.Margin.Left, 0, B_DIS.Width + B_DIS.Margin.Left, TBL_MENU_TOTAL.Height)
            e.Graphics.DrawLine(BorderPen, 0, B_DIS.Height, TBL_MENU_TOTAL.Width, B_DIS.Height)
        End If
        End Using
    End Sub
#End Region

#Region "Function"
    Private Sub CheckAdmin()
        ' A user counts as admin if any row links their id to app id 'POS ADMIN' or 'POSADMIN'.
        ' The flag is set both ways, so calling again refreshes it.
        Dim DT As DataTable = GetTable("ame_user T1 INNER JOIN ame_user_app T2 ON T1.var_id = T2.var_id AND T2.var_appid IN ('POS ADMIN','POSADMIN')", "T1.var_id", Nothing, {"T1.var_id", "=", UID}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            POS_ADMIN = True
        Else
            POS_ADMIN = False
        End If
    End Sub
    Private Sub GetOpenShift()
        ' Only the first open shift opened by this user is taken; with none, POS_DEF_SHIFT keeps
        ' its previous value.
        Dim DT As DataTable = GetTable("pos_shift T1", "var_id", Nothing, {"T1.var_uid_in", "=", UID, "AND", "T1.var_status", "=", "Open"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            POS_DEF_SHIFT = DT(0)(0)
        End If
    End Sub
    Private Sub GRID_WIDTH()
        Try
            Dim DT As DataTable = GetTable("ame_sys_config T1", "COALESCE(T1.var_name,'') AS var_name", Nothing, {"T1.var_id", "=", "POS_GRID_WIDTH"}, Nothing, Nothing)
            If DT.Rows.Count > 0 Then
                ' COALESCE turns a null config value into an empty string before conversion. The
                ' Double result is narrowed to Integer by VB's implicit conversion.
                Dim wid As Integer = ToDouble(DT(0)(0), 0)
                ' Only a positive width overrides column 1; zero or negative leaves the designer
                ' width in place.
                If wid > 0 Then
                    TBL_MID.ColumnStyles(1).Width = wid
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub
    Private Sub Initialize_ITE_DESC()
        Try
            Dim btn As MyMenu, DT As DataRow
            popup2 = New ToolStripDropDown : popup2.Items.Clear()
            ' AutoClose is off so tapping the touch keyboard does not dismiss the popup. It closes
            ' only through DESC_LOST_FOCUS or DESC_CLICK.
            popup2.AutoClose = False
            Dim TBL As New CustomClass.MyTableLayoutPanel
            TBL.ColumnCount = 1 : TBL.RowCount = 2
            ' The bottom row is fixed at 50 pixels, so with the 200-pixel height below the text
            ' box gets the remaining 150.
            TBL.ColumnStyles.Clear() : TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100)) : TBL.RowStyles.Clear() : TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100)) : TBL.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            ' Width equals the item-name and description columns combined, so the editor matches
            ' that span of the grid.
            TBL.Size = New Size(DGV.Columns("var_itemname").Width + DGV.Columns("var_desc").Width, 200)
            T_DESC = New TextBox : T_DESC.Multiline = True : T_DESC.Dock = DockStyle.Fill : T_DESC.Font = New Font("Khmer OS System", POS_FONT.Size + 2)
            TBL.Controls.Add(T_DESC, 0, 0)
            AddHandler T_DESC.LostFocus, AddressOf Me.DESC_LOST_FOCUS
            Dim tbl_func As New CustomClass.MyTableLayoutPanel
            tbl_func.ColumnCount = 3 : tbl_func.RowCount = 1
            ' Percent styles are relative, so three 50 percent columns share the width equally, a
            ' third each.
            tbl_func.ColumnStyles.Clear() : tbl_func.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50)) : tbl_func.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50)) : tbl_func.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            tbl_func.RowStyles.Clear() : tbl_func.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            tbl_func.Dock = DockStyle.Fill

            ' DESC_CLICK branches on these button names, so they must stay CLEAR, CLOSE and DONE.
            btn = New MyMenu : btn.Name = "CLEAR"
            btn.BackColor = POS_COLOR1 : btn.BACK_COLOR1 = POS_COLOR1 : btn.BACK_COLOR2 = POS_COLOR2 : btn.TEXT_COLOR1 = Color.White : btn.TEXT_COLOR2 = Color.White
            btn.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size, FontStyle.Bold)
            btn.Dock = DockStyle.Fill : btn.Text = "Clear"
            ' Looks up a translated caption: var_item holds the English key and var_id the display
            ' text. The English default stays when no row exists or the text is empty.
            DT = (From DT1 As DataRow In DS_LANG.Tables(1).Rows Where DT1("var_item") = "Clear").FirstOrDefault
            If Not IsNothing(DT) Then
                If NullOK(DT("var_id")) <> "" Then
                    btn.Text = DT("var_id")
                End If
            End If
            AddHandler btn.Click, AddressOf DESC_CLICK
            tbl_func.Controls.Add(btn, 0, 0)

            btn = New MyMenu : btn.Name = "CLOSE"
            btn.BackColor = POS_COLOR1 : btn.BACK_COLOR1 = POS_COLOR1 : btn.BACK_COLOR2 = POS_COLOR2 : btn.TEXT_COLOR1 = Color.White : btn.TEXT_COLOR2 = Color.White
            btn.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size, FontStyle.Bold)
            btn.Dock = DockStyle.Fill : btn.Text = "Close"
            DT = (From DT1 As DataRow In DS_LANG.Tables(1).Rows Where DT1("var_item") = "Close").FirstOrDefault
            If Not IsNothing(DT) Then
                If NullOK(DT("var_id")) <> "" Then
                    btn.Text = DT("var_id")
                End If
            End If
            AddHandler btn.Click, AddressOf DESC_CLICK
            tbl_func.Controls.Add(btn, 1, 0)

            btn = New MyMenu : btn.Name = "DONE"
            btn.BackColor = POS_COLOR1 : btn.BACK_COLOR1 = POS_COLOR1 : btn.BACK_COLOR2 = POS_COLOR2 : btn.TEXT_COLOR1 = Color.White : btn.TEXT_COLOR2 = Color.White
            btn.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size, FontStyle.Bold)
            btn.Dock = DockStyle.Fill : btn.Text = "Done"
            DT = (From DT1 As DataRow In DS_LANG.Tables(1).Rows Where DT1("var_item") = "Done").FirstOrDefault
            If Not IsNothing(DT) Then
                If NullOK(DT("var_id")) <> "" Then
                    btn.Text = DT("var_id")
                End If
            End If
            AddHandler btn.Click, AddressOf DESC_CLICK
            tbl_func.Controls.Add(btn, 2, 0)

            TBL.Controls.Add(tbl_func, 0, 1)
            host2 = New ToolStripControlHost(TBL)
            ' AutoSize is off so the host keeps the panel's exact size instead of shrinking to
            ' content.
            host2.Margin = Padding.Empty : host2.Padding = Padding.Empty : host2.AutoSize = False
            host2.Size = TBL.Size : popup2.Size = TBL.Size
            popup2.Items.Add(host2)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub
    Private Sub DESC_LOST_FOCUS(sender As Object, e As EventArgs)
        popup2.Close()
        TouchKeyboard1.HideKeyboard()
    End Sub
    Private Sub DESC_CLICK(sender As Object, e As EventArgs)
        Try
            ' CLOSE saves nothing, and nothing is saved without a selected grid row; both cases
            ' fall through to closing the popup.
            If DGV.SelectedRows.Count > 0 And sender.Name <> "CLOSE" Then
                Dim INT_LINE As Integer
                Dim txt As String = "", DT As DataRow = Nothing
                ' CLEAR stores an empty description, while DONE stores whatever was typed.
                txt = If(sender.Name = "CLEAR", "", T_DESC.Text)
                ' int_line identifies the line within the selected bill and is the key for both
                ' the in-memory row and the database row.
                INT_LINE = DGV.SelectedRows(0).Cells("int_line").Value
                ' Any status other than "Dine In" is treated as take-away and uses TAKE_AWAY's
                ' selected outlet.
                If SALE_STATUS = "Dine In" Then
                    ' If no row has this int_line, DT is Nothing and the next assignment throws;
                    ' the Catch below reports it and the popup stays open.
                    DT = (From DT1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where DT1("int_line") = INT_LINE).FirstOrDefault
                    DT("var_desc") = txt
                    ' The database row is keyed by outlet name, selected bill id and line,
                    ' matching the in-memory row just changed.
                    UpdateTable("pos_bill_det", {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE}, {"var_desc", txt})
                Else
                    DT = (From DT1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where DT1("int_line") = INT_LINE).FirstOrDefault
                    DT("var_desc") = txt
                    UpdateTable("pos_bill_det", {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", INT_LINE}, {"var_desc", txt})
                End If

                popup1.Hide()
            End If
            ' Closing popup2 and hiding the keyboard runs for every button unless an exception
            ' occurred earlier.
            popup2.Close()
            TouchKeyboard1.HideKeyboard()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub
    Private Sub Initialize_ITE_TYPE()
        Try
            ' Types come back ordered by int_sort, and null ids become empty strings.
            DT_ITE_TYPE = GetTable("pos_ite_type T1", "COALESCE(T1.var_id,'') AS var_id", "int_sort", Nothing, Nothing, Nothing)
            popup1 = New ToolStripDropDown : popup1.Items.Clear()
            Dim pnl_type As New System.Windows.Forms.Panel
            pnl_type.Size = New Size(200, 200)
            DGV_TYPE = New CustomClass.CustomDataGridView
            DGV_TYPE.Columns.Add("var_id", "var_id")
            ' Rows are copied as values, not bound, so later changes to pos_ite_type need this
            ' method to run again.
            For Each DR As DataRow In DT_ITE_TYPE.Rows
                DGV_TYPE.Rows.Add({DR(0)})
            Next
            DGV_TYPE.RowHeadersVisible = False : DGV_TYPE.ColumnHeadersVisible = False
            DGV_TYPE.Dock = DockStyle.Fill : DGV_TYPE.Visible = True
            DGV_TYPE.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            pnl_type.Controls.Add(DGV_TYPE)
            ' The template only affects rows added later, so the loop below resizes the rows
            ' already added.
            DGV_TYPE.RowTemplate.Height = 40
            For Each R As DataGridViewRow In DGV_TYPE.Rows
                R.Height = 40
            Next
            DGV_TYPE.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DGV_TYPE.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DGV_TYPE.Columns(0).DefaultCellStyle.Font = New Font("Khmer OS System", 10)
            DGV_TYPE.AllowUserToResizeRows = False : DGV_TYPE.AllowUserToAddRows = False
            DGV_TYPE.ReadOnly = True
            AddHandler DGV_TYPE.CellDoubleClick, AddressOf DGV_TYPE_CELL_DOUBLE_CLICK
            host1 = New ToolStripControlHost(pnl_type)
            host1.Margin = Padding.Empty : host1.Padding = Padding.Empty : host1.AutoSize = False
            ' The popup is fixed at 200 by 200; longer type lists scroll inside the grid.
            host1.Size = pnl_type.Size : popup1.Size = pnl_type.Size
            popup1.Items.Add(host1)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub
#End Region

#Region "Variable"

#End Region

End Class
