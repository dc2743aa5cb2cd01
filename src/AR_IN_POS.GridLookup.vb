' Lets a user fill fields of the AR_IN_POS form from lookup lists, mostly the detail grid DGV
' (item, location, class, UOM, account), through two paths. F5 or BTN_GRID opens a modal DIALOG.
' F12 in a cell editor opens a SHOW popup embedded over the grid. The F12 path stores in CTRL
' which field is being filled. DoubleClick_KeyPress reads CTRL to write the chosen row into header
' text boxes or the current grid row, and Temp_Form_Closing reads it again to restore focus. Item
' and UOM choices fetch defaults and a price through MyDefUomAndPrice, and finished cell edits run
' Calculate_Detail then Calculate_Tax.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Tag names the grid column whose lookup a click opens; a Tag matching none of the cases
    ''' only ends the edit and refocuses the grid.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Holds the grid's current editing TextBox, captured each time editing starts; its Tag picks
    ''' the F12 lookup and it is handed to the popup as Pro_TextBox.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox

    ''' <summary>
    ''' Each lookup case sets a stored-procedure name and parameters on a modal DIALOG, and on OK
    ''' copies the dialog's first selected row into the current grid row. ROW is read from the
    ''' current cell before anything else, so with no current cell the access throws and the catch
    ''' shows a system error message instead.
    ''' </summary>
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dim F As New CustomClass.DIALOG
                    With F
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(ROW.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' ROW is fetched again after Auto_NewRow, so the values land on
                            ' whichever row is current once it returns, not necessarily the row
                            ' read before the dialog.
                            Me.DGV.Auto_NewRow()
                            ROW = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                            Dim rowSelect As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Item Id").Value = rowSelect.Cells(0).Value
                            ROW.Cells("Item Name").Value = rowSelect.Cells(1).Value
                            ' With an empty UOM argument the result's element 0 is cast to a
                            ' DataRow of defaults and element 1 is the price; note that the WHT
                            ' cell is filled from DEF_SCT.
                            Dim item_uom_etc As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, "")
                            Dim row_item_uom_etc As DataRow = TryCast(item_uom_etc(0), DataRow)
                            ROW.Cells("Description").Value = row_item_uom_etc.Item("DEF_DESC")
                            ROW.Cells("Uom Id").Value = row_item_uom_etc.Item("DEF_UOM")
                            ROW.Cells("VAT").Value = row_item_uom_etc.Item("DEF_VAT")
                            ROW.Cells("WHT").Value = row_item_uom_etc.Item("DEF_SCT")

                            ROW.Cells(5).Value = item_uom_etc(1)
                            ' Column 5 is passed as the changed column, so the row is recalculated
                            ' as if the price cell had just been edited by hand.
                            Calculate_Detail(5, ROW.Index)
                        End If
                    End With
                Case "Description"
                    Dim _DESC As DataGridViewCell = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex).Cells("Description")
                    ' The current text passes through NullOK before TrimEnd, and the edited text
                    ' is trimmed at the end only, so leading spaces survive.
                    Dim F As New CustomClass.DESC(NullOK(_DESC.Value).TrimEnd)
                    If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                        _DESC.Value = F.T_DESC.Text.TrimEnd
                    End If
                Case "Location Id"
                    Dim F As New CustomClass.DIALOG
                    With F
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(ROW.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim rowSelect As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Location Id").Value = rowSelect.Cells(0).Value
                        End If
                    End With
                Case "Class Id"
                    Dim F As New CustomClass.DIALOG
                    With F
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(ROW.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim rowSelect As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Class Id").Value = rowSelect.Cells(0).Value
                        End If
                    End With
                Case "Uom Id"
                    Dim F As New CustomClass.DIALOG
                    With F
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE_UOM"
                        ' Unlike the other lookups, the second parameter is the row's Item Id
                        ' rather than "TRUE", and both values go through NullOK.
                        .Pro_Param.Add(NullOK(ROW.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Item Id").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim rowSelect As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Uom Id").Value = rowSelect.Cells(0).Value
                            Dim sumPrice As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, ROW.Cells("Uom Id").Value)
                            ' The price for the chosen UOM is written by column index 5.
                            ROW.Cells(5).Value = sumPrice(1)
                        End If
                    End With
                Case "Account Id"
                    Dim F As New CustomClass.DIALOG
                    With F
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(ROW.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim rowSelect As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Account Id").Value = rowSelect.Cells(0).Value
                            ROW.Cells("Account Name").Value = rowSelect.Cells(1).Value
                            ' The first row takes Class Id from the header T_LOC text; later rows
                            ' copy Class Id from the row above, e.g. an account picked on index 2
                            ' copies Class Id from index 1.
                            If ROW.Index = 0 Then
                                ROW.Cells("Class Id").Value = Me.T_LOC.Text.Trim
                            Else
                                Dim RowValue As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex - 1)
                                ROW.Cells("Class Id").Value = RowValue.Cells("Class Id").Value
                            End If
                        End If
                    End With
            End Select
            ' Runs for every case, including a cancelled dialog, so the grid always leaves edit
            ' mode and regains focus.
            Me.DGV.EndEdit()
            Me.DGV.Select()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Save_Update_Delete, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid reuses its editing control between edits, so the handler is removed before being
    ''' added; without this each edit would add another subscription and one key press would run
    ''' OnKeyDownCell several times. RemoveHandler on a handler that is not attached does nothing.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' F5 reuses the BTN_GRID path. F12 builds a SHOW popup whose list procedure depends on the
    ''' editor's Tag, places it above or below the current cell, and auto-picks when exactly one row
    ''' comes back.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                Me.BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim D As SHOW
                D = New SHOW
                ' TopLevel is turned off so the popup can be added to Me.Controls and sit over the
                ' grid as a child control.
                D.TopLevel = False
                D.Pro_TextBox = TXT_GRID
                D.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                Dim dgvShow As CustomDataGridView = TryCast(D.Controls("dgv"), CustomDataGridView)
                ' The popup's closing and its list's double-click and Enter all route back into
                ' this form, where CTRL decides what happens.
                AddHandler D.FormClosing, AddressOf Temp_Form_Closing
                AddHandler dgvShow.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler dgvShow.KeyDown, AddressOf Temp_GridView_KeyDown
                ' CTRL is set here because DoubleClick_KeyPress and Temp_Form_Closing use it to
                ' decide where the picked value goes and where focus returns.
                Select Case TXT_GRID.Tag
                    Case "Item Id"
                        Me.CTRL = CTRL_KEYPRESS.T_ITE
                        D.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                        D.Pro_Param.Add(TXT_GRID.Text.Trim)
                        D.Pro_Param.Add("TRUE")
                    Case "Location Id"
                        Me.CTRL = CTRL_KEYPRESS.T_LOC_DET
                        D.Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                        D.Pro_Param.Add(TXT_GRID.Text.Trim)
                        D.Pro_Param.Add("TRUE")
                    Case "Class Id"
                        Me.CTRL = CTRL_KEYPRESS.T_CLA_DET
                        D.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                        D.Pro_Param.Add(TXT_GRID.Text.Trim)
                        D.Pro_Param.Add("TRUE")
                    Case "Uom Id"
                        Me.CTRL = CTRL_KEYPRESS.T_ITE_UOM
                        Dim row As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                        D.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE_UOM"
                        D.Pro_Param.Add(TXT_GRID.Text.Trim)
                        ' The item id is read from column index 0 of the current row here, whereas
                        ' the F5 path reads the "Item Id" cell by name.
                        D.Pro_Param.Add(NullOK(row.Cells(0).Value))
                    Case "Account Id"
                        Me.CTRL = CTRL_KEYPRESS.T_ACC_DET
                        D.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        D.Pro_Param.Add(TXT_GRID.Text.Trim)
                        D.Pro_Param.Add("TRUE")
                    ' Free-text columns have no lookup, so F12 does nothing and no popup is
                    ' created.
                    Case "Item Name", "Description", "Batch No", "Type Name"
                        Exit Sub
                    Case Else
                        ' For any other column F12 jumps to the first cell of the last row instead
                        ' of opening a list.
                        If Me.DGV.RowCount > 0 Then
                            Me.DGV.CurrentCell = Me.DGV.Rows(Me.DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                With D
                    Me.Controls.Add(D)
                    ' With cutOverflow False the rectangle covers the whole cell even when it is
                    ' only partly scrolled into view.
                    Dim rect As Rectangle = Me.DGV.GetCellDisplayRectangle(Me.DGV.CurrentCell.ColumnIndex, Me.DGV.CurrentCell.RowIndex, False)
                    ' Example: grid height 400 and cell Y 300, which is past half, so the popup is
                    ' 300 high at the grid's top, ending at the cell. With Y 60 and height 20 it
                    ' is 400 - 80 + 1 = 321 high and starts at Y 79, overlapping the cell's bottom
                    ' line by one pixel. Either way it spans from the cell's left edge to the
                    ' grid's right edge.
                    If rect.Y > Me.DGV.Height / 2 Then
                        D.Size = New Size(Me.DGV.Width - rect.Left, rect.Y)
                        D.Location = New Point(rect.X + DGV.Left, 0 + Me.DGV.Top)
                    Else
                        D.Size = New Size(Me.DGV.Width - rect.Left, Me.DGV.Height - rect.Bottom + 1)
                        D.Location = New Point(rect.X + DGV.Left, rect.Y + rect.Height - 1 + Me.DGV.Top)
                    End If
                    D.BringToFront()
                    D.Show()
                    D.DGV.Focus()
                    ' An empty list closes the popup and shows a not-found message; a single row
                    ' is picked at once without user input.
                    Select Case D.DGV.RowCount
                        Case Is = 0
                            D.Close()
                            Call Loading_Message(MSG_TYPE.Not_Found, MSG_KEY.Not_Found_Message)
                        Case Is = 1
                            DoubleClick_KeyPress(dgvShow)
                    End Select
                End With
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Save_Update_Delete, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on header cells report index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Header-field lookups return focus to their text box, with T_TERM mapping to T_SHIFT and T_SA
    ''' to T_STA. The grid codes and T_SALE_MAN fall to Case Else and refocus the grid.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case Me.CTRL
            Case CTRL_KEYPRESS.T_ID
                Me.T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                Me.T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP
                Me.T_EMP.Focus()
            Case CTRL_KEYPRESS.T_PRI_COD
                Me.T_PRI_COD.Focus()
            Case CTRL_KEYPRESS.T_TERM
                Me.T_SHIFT.Focus()
            Case CTRL_KEYPRESS.T_LOC
                Me.T_LOC.Focus()
            Case CTRL_KEYPRESS.T_SA
                Me.T_STA.Focus()
            Case Else
                Me.DGV.Focus()
                Me.DGV.Select()
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Called from the popup list's double-click, its Enter key, or the single-row shortcut; writes
    ''' the first selected row to the target chosen by CTRL, then closes the popup. With no selected
    ''' row, or a CTRL value matching no case, nothing is written and the popup stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)
        ' The popup is found by the control name "SHOW" among this form's controls; only a popup
        ' carrying that name is closed here.
        Dim F As Form = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim dgvShow As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If dgvShow.SelectedRows.Count > 0 Then
            Dim rowSelect As DataGridViewRow = dgvShow.SelectedRows(0)
            Select Case Me.CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Slot 33 of ARR_INDEX is set before B_N is clicked, so B_N's handler runs
                    ' with the new value already in place.
                    ARR_INDEX(33) = INDEX_NUM("pos_ar_in", rowSelect.Cells(0).Value, "")
                    Me.B_N.PerformClick()
                    F.Close()
                Case CTRL_KEYPRESS.T_CUS
                    Me.T_CUS.Text = rowSelect.Cells(0).Value
                    Me.T_CUS_NAME.Text = rowSelect.Cells(1).Value
                    ' Price Code and Currency are read by column name, so the customer list must
                    ' return columns with exactly those headers.
                    Me.T_PRI_COD.Text = rowSelect.Cells("Price Code").Value
                    Me.T_CUR.Text = rowSelect.Cells("Currency").Value
                    ' During Scanning Barcode in UAT A.1 which every customer has own price and currency
                    MyCurrency(False)
                    ' Calculate_Master runs after the currency and price code fields are updated,
                    ' so it works with the new customer's values.
                    Call Calculate_Master()
                    F.Close()
                Case CTRL_KEYPRESS.T_EMP
                    Me.T_EMP.Text = rowSelect.Cells(0).Value
                    Me.T_EMP_NAME.Text = rowSelect.Cells(1).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_SALE_MAN
                    Me.T_SALE_MAN.Text = rowSelect.Cells(0).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_PRI_COD
                    Me.T_PRI_COD.Text = rowSelect.Cells(0).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_TERM
                    Me.T_SHIFT.Text = rowSelect.Cells(0).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_LOC
                    Me.T_LOC.Text = rowSelect.Cells(0).Value
                    Me.T_LOC_NAME.Text = rowSelect.Cells(1).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_SA
                    Me.T_STA.Text = rowSelect.Cells(0).Value
                    Me.T_STA_NAME.Text = rowSelect.Cells(1).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_LOC_DET
                    Dim ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW.Cells("Location Id").Value = rowSelect.Cells(0).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_ITE
                    ' Same sequence as the F5 item lookup: new row, re-read current row, defaults
                    ' from MyDefUomAndPrice, price in column 5, then Calculate_Detail for that
                    ' column.
                    Me.DGV.Auto_NewRow()
                    Dim ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW.Cells("Item Id").Value = rowSelect.Cells(0).Value
                    ROW.Cells("Item Name").Value = rowSelect.Cells(1).Value

                    Dim item_uom_etc As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, "")
                    Dim row_item_uom_etc As DataRow = TryCast(item_uom_etc(0), DataRow)
                    ROW.Cells("Description").Value = row_item_uom_etc.Item("DEF_DESC")
                    ROW.Cells("Uom Id").Value = row_item_uom_etc.Item("DEF_UOM")
                    ROW.Cells("VAT").Value = row_item_uom_etc.Item("DEF_VAT")
                    ROW.Cells("WHT").Value = row_item_uom_etc.Item("DEF_SCT")

                    ROW.Cells(5).Value = item_uom_etc(1)
                    Call Calculate_Detail(5, ROW.Index)
                    F.Close()
                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW.Cells("Account Id").Value = rowSelect.Cells(0).Value
                    ROW.Cells("Account Name").Value = rowSelect.Cells(1).Value
                    ' Same Class Id rule as the F5 account lookup: header T_LOC for the first row,
                    ' the previous row's Class Id otherwise.
                    If ROW.Index = 0 Then
                        ROW.Cells("Class Id").Value = Me.T_LOC.Text.Trim
                    Else
                        Dim RowValue As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex - 1)
                        ROW.Cells("Class Id").Value = RowValue.Cells("Class Id").Value
                    End If
                    F.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW.Cells("Class Id").Value = rowSelect.Cells(0).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW.Cells("Uom Id").Value = rowSelect.Cells(0).Value
                    ' Looks up the price for the chosen item and UOM, and writes it by column
                    ' index 5 as the F5 path does.
                    Dim item_price As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, ROW.Cells("Uom Id").Value)
                    ROW.Cells(5).Value = item_price(1)
                    F.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Handles keys pressed on the grid itself while no cell editor is active; keys pressed inside
    ''' an editor go to OnKeyDownCell.
    ''' </summary>
    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                Me.BTN_GRID.PerformClick()
            Case Keys.Enter
                Dim _Name_ = Me.C_TYPE.Text.Trim
                Select Case _Name_
                    Case "General Item Sale"
                        ' For the "General Item Sale" type, Enter in any column index 6 to 13
                        ' jumps to the first cell of the last row; other types and columns keep
                        ' the grid's default Enter behaviour.
                        Dim Col() As Integer = {6, 7, 8, 9, 10, 11, 12, 13}
                        If Col.Contains(Me.DGV.CurrentCell.ColumnIndex) Then
                            If Me.DGV.RowCount > 0 Then
                                Me.DGV.CurrentCell = Me.DGV.Rows(Me.DGV.RowCount - 1).Cells(0)
                            End If
                        End If
                End Select
            Case Keys.Delete
                ' Delete clears a cell outside edit mode, so the row is recalculated for that
                ' column here.
                Call Calculate_Detail(Me.DGV.CurrentCell.ColumnIndex, Me.DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    ''' <summary>
    ''' Header cells report index -1 and are skipped. Calculate_Tax runs after Calculate_Detail, so
    ''' it sees the row after its own recalculation.
    ''' </summary>
    Public Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Call Calculate_Detail(e.ColumnIndex, e.RowIndex)
            Call Calculate_Tax()
        End If
    End Sub
End Class
