' Event handlers for a point-of-sale invoice form. Entering a grid cell decides, per row and per
' item, which line columns can be edited. Each of five summary buttons opens a dialog: four share
' SYS_DISC to set a discount, VAT, specific tax or service charge, and payment uses POS_TENDER.
' Percentages are kept in TXT_HIDE slots 0 to 3 (discount, VAT, SCT, SVC) and amounts in the
' matching T_ boxes, after which Calculate_Tax or Calculate_Master recomputes the totals. Tendered
' payments are rebuilt into Ds.Tables(2).
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only for "General Item Sale". The row used is the current cell's row, and its Line
    ''' value and cells 0, 3 and 5 are passed with the document id to the AME_FUN_EDIT_ITE function.
    ''' A result of 1 locks the line, so it cannot be deleted, columns 0, 3, 4 and 5 become
    ''' read-only and only column 2 keeps its button. Any other result unlocks columns 0 and 2 to 5.
    ''' </summary>
    Public Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And C_TYPE.Text.Trim = "General Item Sale" Then
            Dim rss As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Dim chk As Integer = GetFunction("AME_FUN_EDIT_ITE", New Object() {"P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", rss.Cells("Line").Value, "P4", rss.Cells(0).Value, "P5", rss.Cells(3).Value, "P6", rss.Cells(5).Value})
            If chk = 1 Then
                DGV.IsAllowUserToDeleteCells = False
                DGV.ShowButtonIndex = New Integer() {2}
                ' Column 2 is left as it was when locking but is set editable when unlocking.
                For Each i In New Integer() {0, 3, 4, 5}
                    DGV.Columns(i).ReadOnly = True
                Next
            Else
                DGV.IsAllowUserToDeleteCells = True
                DGV.ShowButtonIndex = New Integer() {0, 2, 3, 4, 5}
                For Each i In New Integer() {0, 2, 3, 4, 5}
                    DGV.Columns(i).ReadOnly = False
                Next
            End If
        End If
        ' Runs after the row-level block, so for the discount columns this per-cell setting has
        ' the last word. An item whose var_id (cell 0) is flagged tin_no_disc = 1 in ame_mt_ite
        ' gets a read-only discount cell, even on an unlocked row.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 And C_TYPE.Text.Trim = "General Item Sale" Then
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "Disc %", "Disc"
                    Dim dtcx As DataTable = GetTable("ame_mt_ite", "var_id", Nothing, New Object() {"var_id", "=", DGV.Rows(e.RowIndex).Cells(0).Value, "AND", "tin_no_disc", "=", 1}, Nothing, Nothing)
                    If dtcx.Rows.Count > 0 Then
                        DGV.CurrentCell.ReadOnly = True
                    Else
                        DGV.CurrentCell.ReadOnly = False
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Handles both single and double content clicks. The button columns differ by document type:
    ''' 13 and 14 for item sales, 8 and 9 for GL lines.
    ''' </summary>
    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim V_IDX As Boolean
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                If New Integer() {13, 14}.Contains(e.ColumnIndex) Then V_IDX = True
            Case "Apply to GL Account"
                If New Integer() {8, 9}.Contains(e.ColumnIndex) Then V_IDX = True
        End Select
        ' EndEdit commits the value being typed into the grid so that it is not left in the
        ' editing control.
        If V_IDX = True Then DGV.EndEdit()
    End Sub
    ''' <summary>
    ''' The prefix list is refreshed on every mouse press, before the drop-down opens.
    ''' </summary>
    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C_PREFIX.MouseDown
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    ''' <summary>
    ''' One handler serves all five buttons and branches on which button raised the event.
    ''' </summary>
    Public Sub B_DISC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_DISC.Click, B_WHT.Click, B_VAT.Click, B_PAID.Click, B_SVC.Click
        If sender Is B_DISC Then
            ' Collects the item id in column 0 of every row, including the new row, to look up
            ' which items are excluded from discount.
            Dim v_amt_grid_tx = (From x In DGV.Rows.Cast(Of DataGridViewRow).ToArray).Select(Function(r) r.Cells(0).Value).ToArray
            Dim dtcx As DataTable = GetTable("ame_mt_ite", "var_id", Nothing, New Object() {"tin_no_disc", "=", 1, "AND", "var_id", "IN", v_amt_grid_tx}, Nothing, Nothing)
            ' Keying the lookup table on var_id lets Rows.Find test each grid row's item in the
            ' sum below.
            dtcx.PrimaryKey = New DataColumn() {dtcx.Columns(0)}
            ' The discount base is the sum of the amounts of lines whose item is not flagged
            ' tin_no_disc = 1. For example, lines of 100 and 50 where the 50 line is flagged give
            ' a base of 100.
            Dim v_amt_grid = Aggregate x In DGV.Rows.Cast(Of DataGridViewRow) Where (dtcx.Rows.Find(x.Cells(0).Value) Is Nothing) Into Sum(ToDouble(x.Cells(Col_Sub).Value))
            ' SYS_DISC receives its parameters in a fixed order: the grid, the base amount, the
            ' amount decimals and the percent decimals. The other tax buttons keep this order.
            Dim frm As New SYS_DISC
            With frm
                .Param.Add(DGV)
                .Param.Add(v_amt_grid)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim V_PER As Double = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)
                Dim V_AMT As Double = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
                ' A stored zero is shown as an empty box rather than as 0.
                .T_PER.Text = If(V_PER = 0, "", V_PER)
                .T_DOL.Text = If(V_AMT = 0, "", V_AMT)
                If .ShowDialog = DialogResult.OK Then
                    T_DISC.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' The percentage is derived from the confirmed amount, rounded to
                    ' P_DEC_PER_SYS. For example, a base of 200 and a discount of 20 give 10. If
                    ' that gives 0, the percentage typed in the dialog is used instead.
                    V_PER = ToDouble(ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100 / v_amt_grid, P_DEC_PER_SYS)
                    If V_PER = 0 Then V_PER = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_DISC.Text = "Disc. (" & ToDouble(V_PER, P_DEC_PER) & "%)"
                    ' The hidden box keeps the percentage at system precision, while the label
                    ' shows it rounded to P_DEC_PER.
                    TXT_HIDE(0).Text = V_PER
                    ' The lookup table of flagged items is passed on together with the new
                    ' percentage and amount.
                    Calculate_Detail_Again_Disc("PER", TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim, dtcx)
                    Calculate_Tax()
                End If
            End With
        ElseIf sender Is B_VAT Then
            ' The VAT base is the sum of column 10 over real rows, with column 5 added to each row
            ' when Tax_Bf_Disc is set, and then the current SCT amount. For example, lines of 100
            ' and 50 with an SCT of 15 give 165.
            Dim v_amt_grid As Double
            Dim v_amt_grid_list = (From x In DGV.Rows.Cast(Of DataGridViewRow) Where Not (x.IsNewRow)).ToList
            If Tax_Bf_Disc = True Then
                v_amt_grid_list.ForEach(Sub(r) v_amt_grid = v_amt_grid + ToDouble(r.Cells(10).Value + r.Cells(5).Value, P_DEC_AMT_FOR))
            Else
                v_amt_grid_list.ForEach(Sub(r) v_amt_grid = v_amt_grid + ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR))
            End If
            ' Because the SCT amount is part of the VAT base, the VAT percentage depends on the
            ' SCT that was in place when VAT was set.
            v_amt_grid = ToDouble(v_amt_grid + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            Dim frm As New SYS_DISC
            With frm
                .Text = "Value Add Tax"
                .Param.Add(DGV)
                .Param.Add(v_amt_grid)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim V_PER As Double = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)
                Dim V_AMT As Double = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(V_PER = 0, "", V_PER)
                .T_DOL.Text = If(V_AMT = 0, "", V_AMT)
                .L_PER.Text = "VAT %"
                .L_DOL.Text = "VAT"
                If Tax_Bf_Disc = False Then .L_SUB.Text = "Total after Disc."
                If .ShowDialog = DialogResult.OK Then
                    T_VAT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    V_PER = ToDouble(ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100 / v_amt_grid, P_DEC_PER_SYS)
                    If V_PER = 0 Then V_PER = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_VAT.Text = "VAT (" & ToDouble(V_PER, P_DEC_PER) & "%)"
                    TXT_HIDE(1).Text = V_PER
                    Calculate_Tax()
                End If
            End With
        ElseIf sender Is B_WHT Then '--SCT
            ' The SCT base is built like the VAT base but without adding any other tax.
            Dim v_amt_grid As Double
            Dim v_amt_grid_list = (From x In DGV.Rows.Cast(Of DataGridViewRow) Where Not (x.IsNewRow)).ToList
            If Tax_Bf_Disc = True Then
                v_amt_grid_list.ForEach(Sub(r) v_amt_grid = v_amt_grid + ToDouble(r.Cells(10).Value + r.Cells(5).Value, P_DEC_AMT_FOR))
            Else
                v_amt_grid_list.ForEach(Sub(r) v_amt_grid = v_amt_grid + ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR))
            End If
            Dim frm As New SYS_DISC
            With frm
                .Text = "Specific Tax"
                .Param.Add(DGV)
                .Param.Add(v_amt_grid)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim V_PER As Double = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)
                Dim V_AMT As Double = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(V_PER = 0, "", V_PER)
                .T_DOL.Text = If(V_AMT = 0, "", V_AMT)
                .L_PER.Text = "SCT %"
                .L_DOL.Text = "SCT"
                If Tax_Bf_Disc = False Then .L_SUB.Text = "Total after Disc."
                If .ShowDialog = DialogResult.OK Then
                    T_WHT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    V_PER = ToDouble(ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100 / v_amt_grid, P_DEC_PER_SYS)
                    If V_PER = 0 Then V_PER = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_WHT.Text = "SCT (" & ToDouble(V_PER, P_DEC_PER) & "%)"
                    TXT_HIDE(2).Text = V_PER
                    Calculate_Tax()
                End If
            End With
        ElseIf sender Is B_SVC Then
            Dim v_amt_grid As Double
            Dim v_amt_grid_list = (From x In DGV.Rows.Cast(Of DataGridViewRow) Where Not (x.IsNewRow)).ToList
            ' The service charge base is always the net after discount (column 10), whatever
            ' Tax_Bf_Disc is, which is why its label is fixed below.
            v_amt_grid_list.ForEach(Sub(r) v_amt_grid = v_amt_grid + ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR))
            Dim frm As New SYS_DISC
            With frm
                .Text = "Service Charge"
                .Param.Add(DGV)
                .Param.Add(v_amt_grid)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim V_PER As Double = ToDouble(TXT_HIDE(3).Text.Trim, P_DEC_PER)
                Dim V_AMT As Double = ToDoubleFormat(T_SVC.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(V_PER = 0, "", V_PER)
                .T_DOL.Text = If(V_AMT = 0, "", V_AMT)
                .L_PER.Text = "SVC %"
                .L_DOL.Text = "SVC"
                .L_SUB.Text = "Total after Disc."
                If .ShowDialog = DialogResult.OK Then
                    T_SVC.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    V_PER = ToDouble(ToDouble(T_SVC.T_1.Text, P_DEC_AMT_FOR) * 100 / v_amt_grid, P_DEC_PER_SYS)
                    If V_PER = 0 Then V_PER = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_SVC.Text = "SVC (" & ToDouble(V_PER, P_DEC_PER) & "%)"
                    TXT_HIDE(3).Text = V_PER
                    ' Service charge recalculates through Calculate_Master, while the other three
                    ' buttons use Calculate_Tax.
                    Calculate_Master()
                End If
            End With
        ElseIf sender Is B_PAID Then
            ' The tender dialog is filled with this form's summary labels and amounts, each paired
            ' with the currency text in T_2. It also receives a copy of the current payment table,
            ' so edits in the dialog do not touch Ds.Tables(2) until OK.
            Dim frm As New POS_TENDER
            With frm
                .DT_CUR = DT_CUR
                .temp_prev_met = Ds.Tables(2).Copy
                .T_SUB.T_1.Text = T_SUB.T_1.Text
                .T_SUB.T_2.Text = T_CUR.Text.Trim
                .L_DISC.Text = L_DISC.Text.Trim
                .T_DISC.T_1.Text = T_DISC.T_1.Text.Trim
                .T_DISC.T_2.Text = T_CUR.Text.Trim
                ' The after-discount subtotal is computed here. For example, a subtotal of 500
                ' with a discount of 50 shows 450.
                .T_SUB_AF_DISC.T_1.Text = ToDoubleFormat(ToDouble(T_SUB.T_1.Text, P_DEC_AMT_FOR) - ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                .T_SUB_AF_DISC.T_2.Text = T_CUR.Text.Trim
                .L_WHT.Text = L_WHT.Text.Trim
                .T_WHT.T_1.Text = T_WHT.T_1.Text.Trim
                .T_WHT.T_2.Text = T_CUR.Text.Trim
                .L_VAT.Text = L_VAT.Text.Trim
                .T_VAT.T_1.Text = T_VAT.T_1.Text.Trim
                .T_VAT.T_2.Text = T_CUR.Text.Trim
                .L_SVC.Text = L_SVC.Text.Trim
                .T_SVC.T_1.Text = T_SVC.T_1.Text.Trim
                .T_SVC.T_2.Text = T_CUR.Text.Trim
                .T_GRAND.T_1.Text = T_TOTAL.T_1.Text.Trim
                .T_GRAND.T_2.Text = T_CUR.Text.Trim
                .T_REC.T_1.Text = T_REC.T_1.Text.Trim
                .T_REC.T_2.Text = T_CUR.Text.Trim
                .T_CHA.T_1.Text = T_CHA.T_1.Text.Trim
                .T_CHA.T_2.Text = T_CUR.Text.Trim
                .ShowDialog()
                ' Only an OK result replaces the stored payments. Cancelling leaves Ds.Tables(2)
                ' as it was.
                If .DialogResult = DialogResult.OK Then
                    ' The table is cleared first so that the dialog's rows fully replace the
                    ' earlier payments rather than being appended.
                    Ds.Tables(2).Rows.Clear()
                    ' A rate of zero or less is treated as 1, so the converted total then equals
                    ' the total. For example, a total of 10 at a rate of 4000 converts to 40000.
                    Dim V_CUR_QUA As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))
                    frm.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                           Dim qua As Double = ToDouble(r.Cells("Amount").Value, P_DEC_AMT_FOR)
                                                                                                           Dim dol As Double = ToDouble(r.Cells("Total").Value, P_DEC_AMT_FOR)
                                                                                                           ' The columns are added in table order: dialog
                                                                                                           ' column 1, then column 0, amount, total and
                                                                                                           ' converted total.
                                                                                                           Ds.Tables(2).Rows.Add(r.Cells(1).Value, r.Cells(0).Value, qua, dol, ToDouble(dol * V_CUR_QUA, P_DEC_AMT_FOR))
                                                                                                       End Sub)

                    Calculate_Master()
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause. It is attached in AR_IN_Load to the inner text box of
    ''' T_RATE.
    ''' </summary>
    Public Sub T_RATE_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub
    Public Sub D_DATE_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.ValueChanged
        ' D_FROM is recomputed from the shift and the date's day part each time the date changes.
        D_FROM.Value = SysDueDate(T_SHIFT.Text.Trim, D_DATE.Value.Date)
    End Sub

    Public Sub AR_IN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' The handler is added at load because the key events come from T_RATE's inner T_1 box.
        AddHandler T_RATE.T_1.KeyPress, AddressOf T_RATE_KeyPress
    End Sub
    ''' <summary>
    ''' Forwards T_RATE's MyKeyUp event to T_RATE_MyKeyUp.
    ''' </summary>
    Private Sub T_RATE_KeyUpHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_RATE.MyKeyUp
        Call T_RATE_MyKeyUp()
    End Sub
End Class
