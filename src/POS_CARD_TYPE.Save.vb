' Checks the card type form before a save and reports whether the save must stop. Permission_Save
' returns True at the first rule that fails and returns False only when every rule passes. The
' header fields are checked first: the ID, the name and the two account codes. Then four grids are
' checked in a fixed order: DGV_DIS on TP2, DGV_PMT on TP3, DGV_PC on TP4 and DGV_IPP on TP5. Each
' grid check commits pending edits, gathers the entered codes, loads the matching master rows with
' GetTable and keys that table so Rows.Find can test each grid row. On failure it shows a message,
' switches TC to the grid's tab and puts the cursor on the offending cell, so the user sees one
' problem per save attempt.
Imports CustomClass.CustomModule

Partial Public Class POS_CARD_TYPE
    Inherits Form

    ''' <summary>
    ''' True means "block the save", not "permitted", so callers should proceed only on False. Each
    ''' rule returns as soon as it fails, so later rules can assume the earlier ones passed. For
    ''' example, the name check relies on T_ID already being non-blank.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        '----------------------NEW ID--------------------------
        If Trim(T_ID.Text) = "" Then
            ' Trim makes an ID of only spaces count as empty, so such an ID blocks the save just
            ' like a blank one.
            Loading_Message(3, 16)
            T_ID.Focus()
            Return True
        End If
        ' The ID uniqueness lookup runs only while M_SAVE.Tag is empty. With any tag set, an ID
        ' already present in POS_CARD_TYPE is not treated as a conflict here.
        If M_SAVE.Tag = "" Then
            If Exist("POS_CARD_TYPE", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"item group code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
        End If
        ' A blank or all-space name blocks the save the same way the ID does, with focus returned
        ' to T_NAME.
        If Trim(T_NAME.Text) = "" Then
            Loading_Message(3, 16)
            T_NAME.Focus()
            Return True
        End If
        ' A duplicate name is a soft rule. Rows whose var_id equals the current ID are excluded,
        ' so the record's own name does not count. If another card type already uses the name, the
        ' user may still confirm and save. DefaultButton2 makes No the default button, so pressing
        ' Enter cancels the save.
        If Exist("POS_CARD_TYPE", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"item group name", T_NAME.Text.Trim}, False) = True Then
            Dim str As String
            str = "The item group name: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf _
            & "Do you want to continue to save this name?"
            If MsgBox(str, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                T_NAME.Focus()
                Return True
            End If
        End If
        '----------------------CHECK ACC PAYABLE---------------------------
        If Trim(T_ACC_PAY.Text) <> "" Then
            ' Account codes are optional, but when one is given it must match a row in ame_mt_acc
            ' with tin_inactive = 0. A code for an inactive account therefore fails just like an
            ' unknown one. A True result from InvalidTextBoxDatabase is passed straight up as a
            ' blocked save.
            If InvalidTextBoxDatabase(T_ACC_PAY, {L_ACC_PAY.Text.Trim}, "ame_mt_acc", "var_id", {"var_id", "=", T_ACC_PAY.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        '----------------------CHECK ACC POINT---------------------------
        If Trim(T_ACC_POINT.Text) <> "" Then
            If InvalidTextBoxDatabase(T_ACC_POINT, {L_ACC_POINT.Text.Trim}, "ame_mt_acc", "var_id", {"var_id", "=", T_ACC_POINT.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        ' Item rows are checked only when the grid has more than one row and C_DIS_TYPE is not
        ' "All items". When "All items" is selected, whatever is left in the grid is not
        ' validated.
        If DGV_DIS.RowCount > 1 And C_DIS_TYPE.SelectedItem <> "All items" Then
            '----------------------CHECK DUPLICATE ITEM & UOM---------------------------
            Dim itemTable As DataTable
            Dim itemIds As Object()
            Dim uomIds As Object()
            ' EndEdit commits the cell still being edited so its value reaches the queries below.
            ' Without it, a code still being typed into a cell would be missed by every check.
            DGV_DIS.EndEdit()
            '----------------------CHECK ITEM---------------------------
            itemIds = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value).ToArray
            ' One query fetches all the entered item codes at once. Setting column 0 as the
            ' primary key is what lets Rows.Find look a code up, since Find on a table without a
            ' key throws.
            itemTable = GetTable("ame_mt_ite", "var_id", Nothing, {"var_id", "IN", itemIds})
            itemTable.PrimaryKey = {itemTable.Columns(0)}
            ' The failing cell is the first non-blank code that Find cannot locate in ame_mt_ite.
            ' For example, grid codes A1, ZZ, A2 with only A1 and A2 in the master table select
            ' the ZZ cell.
            Dim objDGVcell As DataGridViewCell = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value <> "" AndAlso itemTable.Rows.Find(r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS))).FirstOrDefault
            ' On failure the tab is switched before focusing so the grid is visible, and then
            ' CurrentCell moves the cursor to the bad code.
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Item"})
                TC.SelectedTab = TP2
                DGV_DIS.Focus()
                DGV_DIS.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK ITEM UOM---------------------------
            itemIds = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value).ToArray
            ' The unit check reads codes from the Item_Name column and the Item_UOM column
            ' separately, and each becomes its own IN list. The query therefore returns every
            ' master pair whose two parts both appear somewhere in the grid, and the exact pairing
            ' is tested afterwards.
            uomIds = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_UOM, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_UOM, DGV_DIS)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_UOM, DGV_DIS)).Value).ToArray
            ' The two-column key (var_id, var_uomid) lets Find take an array of both values. A row
            ' passes only if its own Item_Name and Item_UOM values form a pair present in
            ' ame_mt_ite_uom.
            itemTable = GetTable("ame_mt_ite_uom", "var_id, var_uomid", Nothing, {"var_id", "IN", itemIds, "AND", "var_uomid", "IN", uomIds})
            itemTable.PrimaryKey = {itemTable.Columns(0), itemTable.Columns(1)}
            ' Example: rows (P, BOX) and (Q, PCS) make the query cover every pair drawn from {P,
            ' Q} and {BOX, PCS}. If the table holds only (P, BOX) and (Q, BOX), the second row
            ' fails and its Item_Name cell gets the cursor.
            objDGVcell = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value <> "" AndAlso itemTable.Rows.Find({r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value, r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_UOM, DGV_DIS)).Value}) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Unit of Measure"})
                TC.SelectedTab = TP2
                DGV_DIS.Focus()
                DGV_DIS.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK DUPLICATE---------------------------
            Dim duplicate = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value <> "" AndAlso
                r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_Name, DGV_DIS)).Value <> "" AndAlso
                r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_UOM, DGV_DIS)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_DIS_Item_UOM, DGV_DIS)).Value <> ""
                Group r By Name = New With {Key .ItemId = r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS)).Value} Into RowGroup = Group
                Where RowGroup.Count > 1).FirstOrDefault
            ' The query above keeps only rows with all three cells filled and groups them by item
            ' code alone. The same item under two different units therefore still counts as a
            ' duplicate. The anonymous type's Key property makes the grouping compare values, and
            ' FirstOrDefault yields Nothing when no code repeats.
            If IsNothing(duplicate) = False Then
                MsgBox("Duplicate Item ID: '" & duplicate.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP2
                DGV_DIS.Focus()
                ' The cursor goes to the last row of the repeated code. For example, rows A, B, A
                ' put it on the third row.
                DGV_DIS.CurrentCell = (From r As DataGridViewRow In DGV_DIS.Rows.Cast(Of DataGridViewRow)()
                    Where duplicate.RowGroup.Contains(r) Select r.Cells(GhC(Ds_POS_CARD_TYPE_DIS, DGV_DIS))).LastOrDefault
                Return True
            End If
        End If
        ' DGV_PMT is checked with the same steps as DGV_DIS. It is gated on C_PMT_TYPE not being
        ' "All items", and its failures are shown on TP3.
        If DGV_PMT.RowCount > 1 And C_PMT_TYPE.SelectedItem <> "All items" Then
            '----------------------CHECK DUPLICATE ITEM & UOM---------------------------
            Dim itemTable As DataTable
            Dim itemIds As Object()
            Dim uomIds As Object()
            DGV_PMT.EndEdit()
            '----------------------CHECK ITEM---------------------------
            itemIds = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value).ToArray
            itemTable = GetTable("ame_mt_ite", "var_id", Nothing, {"var_id", "IN", itemIds})
            itemTable.PrimaryKey = {itemTable.Columns(0)}
            Dim objDGVcell As DataGridViewCell = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value <> "" AndAlso itemTable.Rows.Find(r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Item"})
                TC.SelectedTab = TP3
                DGV_PMT.Focus()
                DGV_PMT.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK ITEM UOM---------------------------
            itemIds = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value).ToArray
            uomIds = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_UOM, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_UOM, DGV_PMT)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_UOM, DGV_PMT)).Value).ToArray
            itemTable = GetTable("ame_mt_ite_uom", "var_id, var_uomid", Nothing, {"var_id", "IN", itemIds, "AND", "var_uomid", "IN", uomIds})
            itemTable.PrimaryKey = {itemTable.Columns(0), itemTable.Columns(1)}
            objDGVcell = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value <> "" AndAlso itemTable.Rows.Find({r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value, r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_UOM, DGV_PMT)).Value}) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Unit of Measure"})
                TC.SelectedTab = TP3
                DGV_PMT.Focus()
                DGV_PMT.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK DUPLICATE---------------------------
            Dim duplicate = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value <> "" AndAlso
                r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_Name, DGV_PMT)).Value <> "" AndAlso
                r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_UOM, DGV_PMT)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_PMT_Item_UOM, DGV_PMT)).Value <> ""
                Group r By Name = New With {Key .ItemId = r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT)).Value} Into RowGroup = Group
                Where RowGroup.Count > 1).FirstOrDefault
            If IsNothing(duplicate) = False Then
                MsgBox("Duplicate Item ID: '" & duplicate.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP3
                DGV_PMT.Focus()
                DGV_PMT.CurrentCell = (From r As DataGridViewRow In DGV_PMT.Rows.Cast(Of DataGridViewRow)()
                    Where duplicate.RowGroup.Contains(r) Select r.Cells(GhC(Ds_POS_CARD_TYPE_PMT, DGV_PMT))).LastOrDefault
                Return True
            End If
        End If
        ' Currency lines have no type selector, so they are checked whenever the grid has more
        ' than one row. Their failures are shown on TP4.
        If DGV_PC.RowCount > 1 Then
            '----------------------CHECK CURRENCY---------------------------
            Dim currencyTable As DataTable
            Dim currencyIds As Object()
            DGV_PC.EndEdit()
            currencyIds = (From r As DataGridViewRow In DGV_PC.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value).ToArray
            ' The currency lookup follows the same pattern as the item checks: each non-blank
            ' currency code must exist in ame_mt_cur.
            currencyTable = GetTable("ame_mt_cur", "var_id", Nothing, {"var_id", "IN", currencyIds})
            currencyTable.PrimaryKey = {currencyTable.Columns(0)}
            Dim objDGVcell As DataGridViewCell = (From r As DataGridViewRow In DGV_PC.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value <> "" AndAlso currencyTable.Rows.Find(r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Currency"})
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK EXCHANGE RATE---------------------------
            objDGVcell = (From r As DataGridViewRow In DGV_PC.Rows.Cast(Of DataGridViewRow)()
                Where Not r.IsNewRow AndAlso (NullOK(r.Cells(GhC(Ds_POS_CARD_TYPE_EXCHANGE_RATE, DGV_PC)).Value) = "" OrElse CDec(r.Cells(GhC(Ds_POS_CARD_TYPE_EXCHANGE_RATE, DGV_PC)).Value) = 0)
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_EXCHANGE_RATE, DGV_PC))).FirstOrDefault
            ' Every row except the new row fails when NullOK of its rate gives an empty string or
            ' the rate converts to zero. OrElse keeps CDec from running on a blank value.
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 23)
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = objDGVcell
                Return True
            End If
            ' This second pass has no IsNewRow filter and flags any negative rate. Together with
            ' the check above, a rate must be strictly positive: 0 and -1.5 both fail, while 0.25
            ' passes.
            objDGVcell = (From r As DataGridViewRow In DGV_PC.Rows.Cast(Of DataGridViewRow)()
                Where CDec(r.Cells(GhC(Ds_POS_CARD_TYPE_EXCHANGE_RATE, DGV_PC)).Value) < 0
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_EXCHANGE_RATE, DGV_PC))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 23)
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK DUPLICATE CURRENCY---------------------------------
            Dim duplicate = (From r As DataGridViewRow In DGV_PC.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value <> ""
                Group r By Name = New With {Key .Currency = r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC)).Value} Into RowGroup = Group
                Where RowGroup.Count > 1).FirstOrDefault
            ' Currency duplicates are grouped on the currency code alone, without requiring the
            ' other cells to be filled. They are reported under the "Duplicate Line" message, with
            ' the cursor on the last repeated row.
            If IsNothing(duplicate) = False Then
                MsgBox("Duplicate Line: '" & duplicate.Name.Currency & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = (From r As DataGridViewRow In DGV_PC.Rows.Cast(Of DataGridViewRow)()
                    Where duplicate.RowGroup.Contains(r) Select r.Cells(GhC(Ds_POS_CARD_TYPE_CURRENCY, DGV_PC))).LastOrDefault
                Return True
            End If
        End If
        ' DGV_IPP has no type selector check and is validated on TP5. It runs the item and unit
        ' lookups, then IPP_CheckGrid, then the duplicate test.
        If DGV_IPP.RowCount > 1 Then
            '----------------------CHECK DUPLICATE ITEM & UOM---------------------------
            Dim itemTable As DataTable
            Dim itemIds As Object()
            Dim uomIds As Object()
            DGV_IPP.EndEdit()
            '----------------------CHECK ITEM---------------------------
            itemIds = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value).ToArray
            itemTable = GetTable("ame_mt_ite", "var_id", Nothing, {"var_id", "IN", itemIds})
            itemTable.PrimaryKey = {itemTable.Columns(0)}
            Dim objDGVcell As DataGridViewCell = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value <> "" AndAlso itemTable.Rows.Find(r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Item"})
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK ITEM UOM---------------------------
            itemIds = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value).ToArray
            uomIds = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_UOM, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_UOM, DGV_IPP)).Value <> ""
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_UOM, DGV_IPP)).Value).ToArray
            itemTable = GetTable("ame_mt_ite_uom", "var_id, var_uomid", Nothing, {"var_id", "IN", itemIds, "AND", "var_uomid", "IN", uomIds})
            itemTable.PrimaryKey = {itemTable.Columns(0), itemTable.Columns(1)}
            objDGVcell = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value <> "" AndAlso itemTable.Rows.Find({r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value, r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_UOM, DGV_IPP)).Value}) Is Nothing
                Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP))).FirstOrDefault
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 11, {"Unit of Measure"})
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = objDGVcell
                Return True
            End If
            '----------------------CHECK DUPLICATE---------------------------
            objDGVcell = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where IPP_CheckGrid(r) = True Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_CARD_MATCH, DGV_IPP))).FirstOrDefault
            ' Any row for which IPP_CheckGrid returns True blocks the save, with the cursor on
            ' that row's CARD_MATCH cell. This runs before the duplicate test, so a row it rejects
            ' is reported first.
            If IsNothing(objDGVcell) = False Then
                Loading_Message(3, 23)
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = objDGVcell
                Return True
            End If
            ' The grouping matches the other item grids: rows need all three cells filled, and
            ' repeats are counted by item code only.
            Dim duplicate = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                Where r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value <> "" AndAlso
                r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_Name, DGV_IPP)).Value <> "" AndAlso
                r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_UOM, DGV_IPP)).Value IsNot Nothing AndAlso r.Cells(GhC(Ds_POS_CARD_TYPE_IPP_Item_UOM, DGV_IPP)).Value <> ""
                Group r By Name = New With {Key .ItemId = r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP)).Value} Into RowGroup = Group
                Where RowGroup.Count > 1).FirstOrDefault
            If IsNothing(duplicate) = False Then
                MsgBox("Duplicate Item ID: '" & duplicate.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = (From r As DataGridViewRow In DGV_IPP.Rows.Cast(Of DataGridViewRow)()
                    Where duplicate.RowGroup.Contains(r) Select r.Cells(GhC(Ds_POS_CARD_TYPE_IPP, DGV_IPP))).LastOrDefault
                Return True
            End If
        End If
        ' Reached only when no rule returned early, so False lets the save go ahead.
        Return False
    End Function
End Class
