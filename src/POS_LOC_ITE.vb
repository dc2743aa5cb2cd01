' Edits the list of items assigned to one stock location, stored in pos_loc_ite, through the
' header textbox T_ID and the grid DGV. A location is picked through a modal DIALOG (B_ID) or
' through an embedded SHOW lookup opened with Enter, and either way Load_Item refills the grid
' from the database. Grid cells get the same two lookups: F5 or the grid button opens a modal
' DIALOG, and F12 opens a SHOW popup placed over the grid. The field CTRL records which control
' opened the SHOW popup, so DoubleClick_KeyPress and Temp_Form_Closing know where to write the
' picked row and where to return focus. Saving validates the grid in Permission_Save and then
' replaces the location's stored rows in Insert_Detail.
Imports CustomClass
Imports CustomClass.CustomModule
Public Class POS_LOC_ITE
#Region " Declaration "
    ''' <summary>
    ''' Adapters and buffer for pos_loc_ite, prepared on load; Insert_Detail writes through Da(0)
    ''' and Ds.Tables(0), so saving depends on the load having run.
    ''' </summary>
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Set from DGV.att_Button on load; WithEvents is what lets BTN_GRID_Click receive its clicks.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Reassigned each time the grid shows a cell editor, so it always points at the editor of the
    ''' cell being edited.
    ''' </summary>
    Dim WithEvents TXT_GRID As TextBox
#End Region
#Region "Form Load"
    Sub POS_LOC_ITE_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.BTN_GRID = DGV.att_Button
        ' Insert_Detail later relies on the adapter and buffer prepared here.
        Da = MySqlDataAdapter({"pos_loc_ite"}, "POS_LOC_ITE", {}, Ds)
        GridProperty("pos_loc_ite", "POS_LOC_ITE", DGV)
    End Sub
#End Region
#Region "Button Click"
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click
        Try
            If sender Is B_ID Then
                Dim oDIALOG As New DIALOG
                With oDIALOG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                End With
                If oDIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Only the first selected row is read; its first cell is taken as the location
                    ' id.
                    Dim row As DataGridViewRow = oDIALOG.dgv.SelectedRows(0)
                    T_ID.Text = row.Cells(0).Value
                    ' Reloads the grid so it always shows the stored items of the location just
                    ' chosen.
                    Load_Item()
                End If
                oDIALOG = Nothing
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, {ex.Message})
        End Try
    End Sub
    Sub Load_Item()
        Dim Rows As DataRow
        ' Left join keeps rows whose item id has no match in ame_mt_ite; their name comes back
        ' empty.
        Dim Table As DataTable = GetTable("pos_loc_ite T1 LEFT JOIN ame_mt_ite T2 ON T1.var_itemid = T2.var_id", "T1.var_itemid,T2.var_name,T1.var_locid_ite", "T1.var_itemid", {"T1.var_locid", "=", T_ID.Text.Trim}, Nothing, Nothing)
        ' Clearing first makes the grid hold only the rows of the current location, never a mix
        ' with the previous one.
        DGV.Rows.Clear()
        For Each Rows In Table.Rows
            ' Values go in column order item id, item name, stock location id, the same positions
            ' (0, 1, 2) that Permission_Save and Insert_Detail read.
            DGV.Rows.Add({Rows("var_itemid"), Rows("var_name"), Rows("var_locid_ite")})
        Next
    End Sub
#End Region
#Region "Control Show"
    Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        Try
            If e.KeyChar = Convert.ToChar(Keys.Return) Then
                ' The popup is left-aligned with the textbox that raised the event, overlapping
                ' its bottom edge by one pixel and stretching to the form's right edge.
                Dim x As Integer = sender.Left
                Dim oSHOW As New SHOW
                With oSHOW
                    ' A non-top-level form can be hosted as a child control of this form.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(x, sender.Bottom - 1)
                    .Width = Me.ClientSize.Width - x
                End With
                Dim oGRID As CustomDataGridView
                With oSHOW
                    oGRID = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' These handlers route the popup's picks and closing back to this form.
                    AddHandler oSHOW.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler oGRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler oGRID.KeyDown, AddressOf Temp_GridView_KeyDown
                    If sender Is T_ID Then
                        ' Must be set before the popup shows, because a single-row result is
                        ' picked immediately below and DoubleClick_KeyPress dispatches on CTRL.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                End With
                With oSHOW
                    Me.Controls.Add(oSHOW)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' No rows closes the popup with a message; exactly one row is taken at once
                    ' with no user action; more rows wait for a double-click or Enter.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.INFOMATION, MSG_KEY.NO_RECORD_FOUND, {})
                        Case 1
                            DoubleClick_KeyPress(oGRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Shared between the two popup openers and the pick and close handlers; it holds whichever
    ''' lookup was opened last.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Enum CTRL_KEYPRESS
        T_ID
        T_ITE
        T_LOC_ITE
    End Enum
    ''' <summary>
    ''' Focus returns to T_ID only when the popup was opened from T_ID; for grid lookups nothing is
    ''' refocused here.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
        End Select
    End Sub
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Row or column index -1 means a header was double-clicked, which selects nothing.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub DoubleClick_KeyPress(sender As Object)
        ' Finds the popup by its control name among this form's children, where the openers add
        ' it.
        Dim frm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim oGRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        ' With no selected row nothing is written, but the popup is still closed below.
        If oGRID.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = oGRID.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    T_ID.Text = row.Cells(0).Value
                    Load_Item()
                Case CTRL_KEYPRESS.T_ITE
                    ' For an item pick, Auto_NewRow runs before writing, and the writes go to
                    ' whatever row is current after it.
                    DGV.Auto_NewRow()
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Item Id").Value = row.Cells(0).Value
                        .Cells("Item Name").Value = row.Cells(1).Value
                    End With
                ' A location pick writes only the id cell of the current row.
                Case CTRL_KEYPRESS.T_LOC_ITE
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Stock Location Id").Value = row.Cells(0).Value
                    End With
            End Select
        End If
        frm.Close()
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
#End Region
#Region "Menu Click"
    Private Sub MS_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, MS_CLOSE.Click, M_IMP.Click, M_EXP.Click
        If sender Is M_SAVE Then
            ' MyPermission returning True blocks the save.
            If MyPermission(FrmRep.NONE, Permission.USER, UCase(Me.Name)) Then Exit Sub
            ' The header location must exist in ame_mt_loc before the grid is checked.
            If GetTable("ame_mt_loc", "var_id", Nothing, {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing).Rows.Count <= 0 Then
                MsgBox("Invalid Location ID!", MsgBoxStyle.Exclamation, "WARNING")
                T_ID.Focus()
                Exit Sub
            End If
            ' Permission_Save returns True when the grid fails a check; it has already shown the
            ' message and moved focus.
            If Permission_Save() Then Exit Sub
            Try
                Insert_Detail()
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, {ex.Message})
                ' On failure the success log and message are skipped.
                Exit Sub
            End Try
            MyLog(ModuleType.POS, ActionType.ADD, Me.T_ID.Text.Trim)
            Loading_Message(MSG_TYPE.Save, MSG_KEY.SAVE_COMPLETE, {"POS Stock Location", Me.T_ID.Text.Trim})
        ElseIf sender Is M_IMP Then
            Dim ooDialog As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.POS_LOC_ITE, "POS Stock Location")
            ooDialog.Text = "POS Stock Location"
            ooDialog.ShowDialog()
        ElseIf sender Is M_EXP Then
            Dim ooDialog As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.POS_LOC_ITE, "POS Stock Location")
            ooDialog.Text = "POS Stock Location"
            ooDialog.ShowDialog()
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub Insert_Detail()
        ' Saving replaces this location's whole list: the buffer is emptied, refilled from the
        ' grid, the location's stored rows are deleted and every grid row is inserted again, in
        ' one transaction, so a failed insert leaves the stored rows as they were.
        Ds.Tables(0).Rows.Clear()
        'New Line
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add({Me.T_ID.Text.Trim, r.Cells(0).Value, r.Cells(2).Value}))
        Ds.Tables(0).AcceptChanges()
        ' After AcceptChanges every row is unchanged; SetAdded then marks each one added, so
        ' Update issues an insert for every row and nothing else.
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())
        Using Scope As New Transactions.TransactionScope
            DeleteTable("pos_loc_ite", {"var_locid", "=", T_ID.Text.Trim})
            ' The command builder gives Da(0) the insert command that Update needs.
            Dim oGRA As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))
            Scope.Complete()
        End Using
    End Sub
    Function Permission_Save() As Boolean
        ' The grid's trailing new row is counted, so a count of one or less means no real lines.
        If DGV.Rows.Count <= 1 Then
            MsgBox("Invalid grid Line", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If
        ' Commits a cell still being edited so the checks below see the typed value.
        DGV.EndEdit()
        Dim ITE_ID() As Object = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value).ToArray
        Dim ITE As DataTable = GetTable("ame_mt_ite", "var_id", Nothing, {"var_id", "IN", ITE_ID}, Nothing, Nothing)
        ' A primary key on the id column is what allows Rows.Find below.
        ITE.PrimaryKey = {ITE.Columns(0)}
        ' First grid row whose item id was not returned from ame_mt_ite; focus is moved to that
        ' cell.
        Dim rCell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And IsNothing(ITE.Rows.Find(r.Cells(0).Value))).Select(Function(r) r.Cells(0)).FirstOrDefault
        If Not IsNothing(rCell) Then
            Loading_Message(MSG_TYPE.INFOMATION, MSG_KEY.EMPTY_FIELD, {"Item"})
            DGV.Focus()
            DGV.CurrentCell = rCell
            Return True
        End If
        ' Ids are compared case-insensitively: grid ids A1, a1, B2 form a group a1 of two, so the
        ' message names 'a1' and focus goes to the last matching row, the second.
        Dim EyGroup = (From r In DGV.Rows.Cast(Of DataGridViewRow)()
                       Where Not r.IsNewRow
                       Group By Name = New With {Key .ItemId = LCase(r.Cells(0).Value)} Into NameGroup = Group
                       Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
        If Not IsNothing(EyGroup) Then
            MsgBox("Duplicate Item ID: '" & EyGroup.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
            DGV.Focus()
            DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(0).Value) = EyGroup.Name.ItemId).Select(Function(r) r.Cells(0)).LastOrDefault
            Return True
        End If
        ' Same existence check as for items, now on the stock location id in cell 2 against
        ' ame_mt_loc.
        Dim LOC_ID() As Object = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(2).Value).ToArray
        Dim LOC As DataTable = GetTable("ame_mt_loc", "var_id", Nothing, {"var_id", "IN", LOC_ID}, Nothing, Nothing)
        LOC.PrimaryKey = {LOC.Columns(0)}
        rCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And IsNothing(LOC.Rows.Find(r.Cells(2).Value))).Select(Function(r) r.Cells(2)).FirstOrDefault
        If Not IsNothing(rCell) Then
            Loading_Message(MSG_TYPE.INFOMATION, MSG_KEY.EMPTY_FIELD, {"Location"})
            DGV.Focus()
            DGV.CurrentCell = rCell
            ' Falling off the end returns False, which lets the save go on.
            Return True
        End If
    End Function
#End Region
#Region "Grid Button Click & Textbox Show"
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' Captured before any dialog so a location pick writes back to the row that was
            ' current when the button was clicked.
            Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' The button's Tag holds the column name of the cell being edited; other tags do
            ' nothing.
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dim oDIALOG As New DIALOG
                    With oDIALOG
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(row.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                    End With
                    If oDIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DGV.Auto_NewRow()
                        ' Re-read after Auto_NewRow so the item id and name land on the row that
                        ' is current after it.
                        row = DGV.Rows(DGV.CurrentCell.RowIndex)
                        Dim row1 As DataGridViewRow = oDIALOG.dgv.SelectedRows(0)
                        row.Cells("Item Id").Value = row1.Cells(0).Value
                        row.Cells("Item Name").Value = row1.Cells(1).Value
                    End If
                    oDIALOG = Nothing
                Case "Stock Location Id"
                    Dim oDIALOG As New DIALOG
                    With oDIALOG
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(row.Cells("Stock Location Id").Value)
                        .Pro_Param.Add("TRUE")
                    End With
                    If oDIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim row1 As DataGridViewRow = oDIALOG.dgv.SelectedRows(0)
                        row.Cells("Stock Location Id").Value = row1.Cells(0).Value
                    End If
                    oDIALOG = Nothing
            End Select
            ' Commits the written values and returns focus to the grid.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, {ex.Message})
        End Try
    End Sub
#Region " Show Selection Grid Button "
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The editor control can be reused between cells, so the old subscription is removed
        ' before adding again, keeping one KeyDown handler per editor.
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                ' F5 behaves exactly like clicking the grid button.
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim oSHOW As New SHOW
                With oSHOW
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                End With
                Dim oGRID As CustomDataGridView
                With oSHOW
                    oGRID = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler oSHOW.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler oGRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler oGRID.KeyDown, AddressOf Temp_GridView_KeyDown
                    ' Dispatches on the editor's Tag; name and description columns get no lookup,
                    ' and any other column moves the current cell to the first cell of the last
                    ' row.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            CTRL = CTRL_KEYPRESS.T_ITE
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Stock Location Id"
                            CTRL = CTRL_KEYPRESS.T_LOC_ITE
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Item Name", "Description", "Batch No", "Type Name"
                            Exit Sub
                        Case Else
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                End With
                'SHOW
                With oSHOW
                    Me.Controls.Add(oSHOW)
                    ' The cell rectangle is relative to the grid, so DGV.Left and DGV.Top are
                    ' added to place the popup on the form.
                    Dim r As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' With a grid 400 high and a cell at Y 300, 300 > 200, so the popup fills the
                    ' space above the cell, 300 high from the grid top; with a cell at Y 100 and
                    ' bottom 120 it opens at Y 119 below the cell, 281 high, reaching the grid
                    ' bottom.
                    If r.Y > DGV.Height / 2.0 Then
                        .Size = New Size(DGV.Width - r.Left, r.Y)
                        .Location = New Point(r.X + DGV.Left, 0 + DGV.Top)
                    Else
                        .Size = New Size(DGV.Width - r.Left, DGV.Height - r.Bottom + 1)
                        .Location = New Point(r.X + DGV.Left, (r.Y + r.Height - 1) + DGV.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' Same handling as the header lookup: no rows closes with a message, and one
                    ' row is picked at once.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.INFOMATION, MSG_KEY.NO_RECORD_FOUND, {})
                        Case 1
                            DoubleClick_KeyPress(oGRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, {ex.Message})
        End Try
    End Sub
#End Region
#End Region
End Class
