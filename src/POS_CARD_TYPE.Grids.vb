Imports CustomClass.CustomModule
Imports CTRL_KEYPRESS = POS.POS_SHIFT.CTRL_KEYPRESS

Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    ' Grid column keys of Permission_Save (GhC). The item keys of each unit check name the Item ID column.
    Const Ds_POS_CARD_TYPE_DIS As String = "Item ID", Ds_POS_CARD_TYPE_DIS_Item_Name As String = "Item ID", Ds_POS_CARD_TYPE_DIS_Item_UOM As String = "UOM Code"
    ''' <summary>
    ''' As with the discount keys, the payment item-name key holds "Item ID", the same column as the
    ''' item key. Only the UOM key names a different column.
    ''' </summary>
    Const Ds_POS_CARD_TYPE_PMT As String = "Item ID", Ds_POS_CARD_TYPE_PMT_Item_Name As String = "Item ID", Ds_POS_CARD_TYPE_PMT_Item_UOM As String = "UOM Code"
    ''' <summary>
    ''' These are the keys of the currency grid. Insert_Detail also reads that grid's "Point" column
    ''' directly by name.
    ''' </summary>
    Const Ds_POS_CARD_TYPE_CURRENCY As String = "Currency Code", Ds_POS_CARD_TYPE_EXCHANGE_RATE As String = "Amount"
    ''' <summary>
    ''' The card-match key names the "Point" column, which IPP_CheckGrid tests on each line of the
    ''' item points grid.
    ''' </summary>
    Const Ds_POS_CARD_TYPE_IPP As String = "Item ID", Ds_POS_CARD_TYPE_IPP_Item_Name As String = "Item ID", Ds_POS_CARD_TYPE_IPP_Item_UOM As String = "UOM Code", Ds_POS_CARD_TYPE_IPP_CARD_MATCH As String = "Point"

    ''' <summary>
    ''' Finds the column of Dgv by its Name and returns its position, for code that needs an index
    ''' rather than a key.
    ''' </summary>
    Function GhC(ByVal Key As String, ByVal Dgv As DataGridView) As Integer
        Return Dgv.Columns(Key).Index
    End Function

    ''' <summary>True when a line of the item points grid has no point above zero.</summary>
    Function IPP_CheckGrid(ByVal Row As DataGridViewRow) As Boolean
        ' The new-row placeholder always gives False, so an empty grid never fails this check. A
        ' line whose point is 0 or negative, such as -1, gives True.
        Return Not Row.IsNewRow AndAlso ToDouble(Row.Cells(Ds_POS_CARD_TYPE_IPP_CARD_MATCH).Value) <= 0
    End Function

    ''' <summary>The grid of the selected tab (TP2 to TP5).</summary>
    Function CurrentGrid() As CustomClass.CustomDataGridView
        ' Math.Max clamps -1 to 0, so tab indexes 0 and 1 both give DGV_DIS, 2 gives DGV_PMT, 3
        ' gives DGV_PC and 4 gives DGV_IPP. An index of 5 or more is outside the four-entry array
        ' and throws.
        Return {DGV_DIS, DGV_PMT, DGV_PC, DGV_IPP}(Math.Max(TC.SelectedIndex - 1, 0))
    End Function

    ''' <summary>Puts the picked lookup row into the current line: the id into column Key, and an item's name.</summary>
    Sub Grid_Pick(ByVal Key As String, ByVal Row As DataGridViewRow)
        Dim Dgv As CustomClass.CustomDataGridView = CurrentGrid()
        Dgv.Auto_NewRow()
        ' The id comes from the first column of the picked lookup row, whatever that lookup's
        ' columns are named.
        Dgv.CurrentRow.Cells(Key).Value = Row.Cells(0).Value
        ' Only item picks also fill Item Name, from the lookup's second column. Unit and currency
        ' picks change only their own cell.
        If Key = "Item ID" Then Dgv.CurrentRow.Cells("Item Name").Value = Row.Cells(1).Value
    End Sub

    ''' <summary>
    ''' The GL accounts go to ame_mt_acc_set (MEM-CARD-*) and the four grids to their tables through
    ''' Da(1) to Da(5), after the stored rows of Num are deleted.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        ' Tables 1 to 5 of Ds are emptied first, so rows staged by an earlier save are not written
        ' a second time.
        For i As Integer = 1 To 5
            Ds.Tables(i).Rows.Clear()
        Next
        ' Each account box that is not blank adds one row carrying its MEM-CARD key, the id Num
        ' and the DEFAULT marker. A blank box adds nothing, so that account is dropped by the
        ' delete below.
        For Each A In New Dictionary(Of String, TextBox) From {{"MEM-CARD-PAY", T_ACC_PAY}, {"MEM-CARD-POINT", T_ACC_POINT}, {"MEM-CARD-DIS", T_ACC_DIS}, {"MEM-CARD-SVC", T_ACC_SVC}}
            If A.Value.Text.Trim <> "" Then Ds.Tables(1).Rows.Add(A.Key, Num, "DEFAULT", A.Value.Text.Trim)
        Next
        ' Each grid loop skips the new-row placeholder, so the empty edit line is never staged.
        For Each r As DataGridViewRow In DGV_DIS.Rows.AsEnumerable.Where(Function(x) Not x.IsNewRow)
            Ds.Tables(2).Rows.Add(Num, r.Cells("Item ID").Value, r.Cells("UOM Code").Value)
        Next
        For Each r As DataGridViewRow In DGV_PMT.Rows.AsEnumerable.Where(Function(x) Not x.IsNewRow)
            Ds.Tables(3).Rows.Add(Num, r.Cells("Item ID").Value, r.Cells("UOM Code").Value)
        Next
        For Each r As DataGridViewRow In DGV_PC.Rows.AsEnumerable.Where(Function(x) Not x.IsNewRow)
            Ds.Tables(4).Rows.Add(Num, r.Cells("Currency Code").Value, ToDouble(r.Cells("Amount").Value), ToDouble(r.Cells("Point").Value))
        Next
        For Each r As DataGridViewRow In DGV_IPP.Rows.AsEnumerable.Where(Function(x) Not x.IsNewRow)
            Ds.Tables(5).Rows.Add(Num, r.Cells("Item ID").Value, r.Cells("UOM Code").Value, ToDouble(r.Cells("Point").Value))
        Next
        ' The stored rows of Num are deleted before Update, so the grids replace the saved details
        ' rather than add to them. Rows added with Rows.Add are in the Added state, so each
        ' adapter inserts them.
        Delete_Detail(Num)
        For i As Integer = 1 To 5
            Da(i).Update(Ds.Tables(i))
        Next
    End Sub

    Sub Delete_Detail(ByVal Num As String)
        ' Account rows match on the MEM-CARD- type prefix and on group Num, so other account
        ' settings of the same group are kept.
        DeleteTable("ame_mt_acc_set", "var_type", "LIKE", "MEM-CARD-%", "AND", "var_groupid", "=", Num)
        ' These four tables, keyed by var_typeid, hold what Ds.Tables(2) to (5) write back in
        ' Insert_Detail.
        For Each T As String In {"pos_card_ite_dis", "pos_card_ite_pmt", "pos_card_point_conv", "pos_card_ite_pri_point"}
            DeleteTable(T, "var_typeid", "=", Num)
        Next
    End Sub

    ''' <summary>
    ''' One handler serves every menu item and picks its branch by comparing sender with each item.
    ''' </summary>
    Sub MENU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_DUP.Click, M_ATTACH.Click, M_IMPORT.Click, M_EXPORT.Click
        If sender Is M_NEW Then
            ' A True result from MyPermission ends the click, the same convention as
            ' Permission_Save, where True blocks.
            If MyPermission(FrmRep.FormAccess, Permission.NewPer, UCase(Name)) Then Exit Sub
            ClearCtrl(Ctr, True)
            ClearCtrl({T_ACC_PAY, T_ACC_PAY_NAME, T_ACC_POINT, T_ACC_POINT_NAME, T_ACC_DIS, T_ACC_DIS_NAME, T_ACC_SVC, T_ACC_SVC_NAME, DGV_DIS, DGV_PMT, DGV_PC, DGV_IPP})
            C_DIS_TYPE.SelectedIndex = 0
            C_PMT_TYPE.SelectedIndex = 0
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            ' An empty Tag marks a record not yet stored, so the next save inserts rather than
            ' updates.
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ARR_INDEX(OFFSET.CARD_TYPE) = -1
            TC.SelectedTab = TP1
            T_ID.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                ' A record not yet stored needs the new permission, and a stored one needs the
                ' edit permission.
                If M_SAVE.Tag = "" Then
                    If MyPermission(FrmRep.FormAccess, Permission.NewPer, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.FormAccess, Permission.EditPer, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                ' The columns of Field after var_id, from the controls of Ctr.
                Dim Values() As Object = {"var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "dou_disper", ToDouble(T_DIS.Text),
                    "dou_amt", ToDouble(T_AMT.Text), "dou_point", ToDouble(T_POINT.Text), "var_dis_type", C_DIS_TYPE.Text, "var_pmt_type", C_PMT_TYPE.Text,
                    "tin_refill", IIf(K_REFILL.Checked, 1, 0), "tin_adjust", IIf(K_ADJ_AMT.Checked, 1, 0), "tin_transfer", IIf(K_TRASFER.Checked, 1, 0),
                    "tin_refund", IIf(K_REFUND.Checked, 1, 0), "tin_refill_point", IIf(K_REFILL_POINT.Checked, 1, 0), "tin_adjust_point", IIf(K_ADJ_PIONT.Checked, 1, 0),
                    "tin_transfer_point", IIf(K_TRASFER_POINT.Checked, 1, 0), "tin_refund_point", IIf(K_REFUND_POINT.Checked, 1, 0),
                    "tin_amt_neg", IIf(K_AMT_NEG.Checked, 1, 0), "tin_point_neg", IIf(K_POINT_NEG.Checked, 1, 0), "tin_inactive", IIf(K_INA.Checked, 1, 0)}
                If M_SAVE.Tag = "" Then
                    InsertTable("pos_card_type", {"var_id", T_ID.Text.Trim}, Values)
                    Insert_Detail(T_ID.Text.Trim)
                    ' Once the insert and the detail writes succeed, the Tag becomes SAVE, so
                    ' later saves of this record go through UpdateTable.
                    M_SAVE.Tag = "SAVE"
                    EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP)
                    MyLog(ModuleType.POS_CARD, ActionType.NewAct, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Save, "Membership Card Type", T_ID.Text.Trim)
                Else
                    UpdateTable("pos_card_type", {"var_id", "=", T_ID.Text.Trim}, Values)
                    ' An edit rewrites every detail row as well, through the same
                    ' delete-then-insert path.
                    Insert_Detail(T_ID.Text.Trim)
                    MyLog(ModuleType.POS_CARD, ActionType.EditAct, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Edit, "Membership Card Type", T_ID.Text.Trim)
                End If
            Catch ex As Exception
                ' Any exception is shown as a message. The Tag changes only after a complete
                ' insert, so a failed first save is still treated as new next time.
                Loading_Message(MSG_TYPE.Exception, MSG_KEY.System, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.FormAccess, Permission.NewPer, UCase(Name)) Then Exit Sub
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            M_SAVE.Tag = ""
            ' Duplicate keeps every field and grid line and only renames the id, so GOLD becomes
            ' GOLD_Copy and saving it inserts a new type with the same details.
            T_ID.Text &= "_Copy"
            ARR_INDEX(OFFSET.CARD_TYPE) = -1
            T_ID.Focus()
        ElseIf sender Is M_ATTACH Then
            Dim Attachment As New MT.MT_UPLOAD
            With Attachment
                .Param.Add("POS_CARD_TYPE")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' The attach menu is refreshed after the upload dialog closes, so it reflects the
                ' files now stored under this id.
                MyAttachFile("POS_CARD_TYPE\" & T_ID.Text.Trim, "", M_ATTACH)
            End With
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.FormAccess, Permission.DelPer, UCase(Name)) Then Exit Sub
            Dim Str As String = T_ID.Text.Trim
            ' A type still in use stops the delete before the confirmation is asked.
            If SysInUsed("POS_CARD_TYPE", Str) Then Exit Sub
            If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete, "Membership Card Type", Str) Then
                DeleteTable("pos_card_type", "var_id", "=", Str)
                ' The header row is removed first, then its accounts and grid rows, then New
                ' clears the form.
                Delete_Detail(Str)
                MyLog(ModuleType.POS_CARD, ActionType.DeleteAct, Str)
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Del, "Membership Card Type", Str)
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_IMPORT Then
            Dim Frm_IE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.POS_CARD_TYPE, "Membership Card Type")
            Frm_IE.ShowDialog()
        ElseIf sender Is M_EXPORT Then
            Dim Frm_IE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.POS_CARD_TYPE, "Membership Card Type")
            Frm_IE.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Close()
        End If
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    Private Sub POS_CARD_TYPE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        ' Only the button of DGV_DIS is taken. Its click handler finds the target grid through
        ' CurrentGrid, so it acts on whichever grid tab is selected.
        BTN_GRID = DGV_DIS.att_Button
    End Sub

    ''' <summary>The lookup of the grid button's column (its Tag): items, an item's units, currencies, searched by the text in the line.</summary>
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim Dgv As CustomClass.CustomDataGridView = CurrentGrid()
            Dim Dr As DataGridViewRow = Dgv.CurrentRow
            Dim DLG As New CustomClass.DIALOG
            ' The button's Tag names the column. Any other Tag leaves DLG without a procedure
            ' name.
            Select Case BTN_GRID.Tag
                Case "Item ID"
                    DLG.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                    ' EditedFormattedValue is used so that text typed but not yet committed in the
                    ' cell seeds the search.
                    DLG.Pro_Param.AddRange({NullOK(Dr.Cells("Item ID").EditedFormattedValue), "TRUE"})
                Case "UOM Code"
                    DLG.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE_UOM"
                    ' The unit lookup is filtered by the line's item id, so units are listed for
                    ' the item already on that line.
                    DLG.Pro_Param.AddRange({NullOK(Dr.Cells("UOM Code").EditedFormattedValue), NullOK(Dr.Cells("Item ID").EditedFormattedValue)})
                Case "Currency Code"
                    DLG.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                    DLG.Pro_Param.AddRange({NullOK(Dr.Cells("Currency Code").EditedFormattedValue), "TRUE"})
            End Select
            ' Only an OK result writes the picked row. Cancelling leaves the line unchanged.
            If DLG.ShowDialog() = Windows.Forms.DialogResult.OK Then Grid_Pick(BTN_GRID.Tag, DLG.dgv.SelectedRows(0))
            Dgv.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.MSG, ex.Message)
        End Try
    End Sub

    Sub DGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV_DIS.EditingControlShowing, DGV_PMT.EditingControlShowing, DGV_PC.EditingControlShowing, DGV_IPP.EditingControlShowing
        ' The editing control is cast to TextBox and kept in TXT_GRID, which the F12 lookup reads
        ' for its text and Tag.
        TXT_GRID = CType(e.Control, TextBox)
        ' Removing the handler before adding it keeps a single KeyDown handler, even when the same
        ' editing control is shown again for another cell.
        RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    ''' <summary>F5 is the grid button; F12 opens the inline lookup of the cell's column under the cell.</summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                ' F5 simply replays the grid button's click, so it opens the same dialog lookup.
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim Dgv As CustomClass.CustomDataGridView = CurrentGrid()
                Dim FM As New CustomClass.SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID}
                ' The editing box's Tag picks the lookup. Any other column exits without showing
                ' anything.
                Select Case TXT_GRID.Tag
                    Case "Item ID"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        FM.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                        FM.Pro_Param.AddRange({TXT_GRID.Text.Trim, "TRUE"})
                    Case "UOM Code"
                        CTRL = CTRL_KEYPRESS.T_UOM_DET
                        FM.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE_UOM"
                        ' Unlike the button path, this reads the committed Value of the item cell,
                        ' not its edited text.
                        FM.Pro_Param.AddRange({TXT_GRID.Text.Trim, NullOK(Dgv.CurrentRow.Cells("Item ID").Value)})
                    Case "Currency Code"
                        CTRL = CTRL_KEYPRESS.T_CUR
                        FM.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                        FM.Pro_Param.AddRange({TXT_GRID.Text.Trim, "TRUE"})
                    Case Else
                        Exit Sub
                End Select
                Dim _DGVSHOW As CustomClass.CustomDataGridView = FM.Controls("dgv")
                ' The popup's close, double-click and key handlers are attached before it is
                ' shown.
                AddHandler FM.FormClosing, AddressOf Temp_Form_Closing
                AddHandler _DGVSHOW.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler _DGVSHOW.KeyDown, AddressOf Temp_GridView_KeyDown
                ' The cell rectangle is converted to screen coordinates and back to this form's
                ' client coordinates, so the popup opens just under the edited cell, as wide as
                ' the grid.
                Dim Rect As Rectangle = Dgv.RectangleToScreen(Dgv.GetCellDisplayRectangle(Dgv.CurrentCell.ColumnIndex, Dgv.CurrentCell.RowIndex, False))
                FM.Location = PointToClient(New Point(Rect.Left, Rect.Bottom))
                FM.Width = Dgv.Width
                Controls.Add(FM)
                FM.BringToFront()
                FM.Show()
                FM.dgv.Focus()
                ' With no rows the popup closes and a not-found warning appears. With exactly one
                ' row it is picked at once through DoubleClick_KeyPress. With more rows it stays
                ' open for a choice.
                Select Case FM.dgv.RowCount
                    Case 0
                        FM.Close()
                        Loading_Message(MSG_TYPE.WARN, MSG_KEY._NOT_FOUND)
                    Case 1
                        DoubleClick_KeyPress(_DGVSHOW)
                End Select
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.MSG, ex.Message)
        End Try
    End Sub
End Class
