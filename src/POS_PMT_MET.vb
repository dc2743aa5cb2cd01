' A Windows Forms screen for maintaining payment methods: a paged grid of existing methods plus
' text boxes for entering a new one. Saving with a code in T_ID inserts one record into
' pos_pay_met and its default account mapping into ame_mt_acc_set. Saving with T_ID empty writes
' back the grid rows collected in Ls as cells change. Currency and account values come from
' lookups, either embedded SHOW panels opened by Enter or F12, or modal DIALOG windows opened by
' buttons or F5, and CTRL records where an embedded pick goes. The Edited flag is set by edits and
' cleared after save, discard or delete, and it drives the unsaved-changes prompts on New and on
' closing.
Imports CustomClass
Imports CustomClass.CustomModule
Public Class POS_PMT_MET
    ''' <summary>
    ''' Set when a focused input changes, a grid cell changes or a row is duplicated. Cleared after
    ''' a successful save, a delete or a discard. New and FormClosing read it to decide whether to
    ''' prompt.
    ''' </summary>
    Private Edited As Boolean
    ''' <summary>
    ''' Two adapters built in the constructor. Index 0 pairs with Ds.Tables(0) and index 1 with
    ''' Ds.Tables(1), and the bulk save depends on that pairing.
    ''' </summary>
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Grid rows changed since the last save, kept to one entry per payment method code. The bulk
    ''' save writes only these rows.
    ''' </summary>
    Private Ls As List(Of DataGridViewRow)
    ''' <summary>
    ''' Says which control receives a value picked in an embedded SHOW lookup. The _GRID members
    ''' write into cells of the current grid row instead of the text boxes.
    ''' </summary>
    Public Enum CTRL_KEYPRESS As SByte
        T_ACC
        T_CUR

        'Grid
        T_ACC_GRID
        T_CUR_GRID
    End Enum
    ''' <summary>
    ''' Set just before an embedded lookup opens, then read by DoubleClick_KeyPress and
    ''' Temp_Form_Closing once the user picks or closes.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' The grid's in-cell button, shown for the columns set in ShowButtonIndex. Pressing F5 in a
    ''' cell editor clicks it.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox

#Region "Action Event"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Widths follow the header order, and only the Inactive column is a checkbox. The later
        ' code reads cells by these positions: 0 code, 1 name, 2 currency, 3 account, 4 sort, 5
        ' remark, 6 inactive.
        GridHeader(DGV, {"Payment Method Code", "Payment Method Name", "Currency", "Payment Account ID", "Sort Order", "Remark", "Inactive"},
                       {20, 20, 20, 20, 14, 20, 6}, {"Inactive"}, {ColumnType.CheckBox}, Nothing)
        ' The code is the key that Ls matching and the saved rows rely on, so it cannot be edited
        ' in the grid. New codes come only from T_ID.
        GridCellReadOnly(True, DGV, {"Payment Method Code"})
        ' Sort Order (index 4) takes integers and displays them with the "N0" format. Currency and
        ' Payment Account ID (indexes 2 and 3) show the lookup button.
        DGV.IsNumberIntegerIndex = {4}
        DGV.IsNumberIntegerFormatIndex = {"N0"}
        DGV.ShowButtonIndex = {2, 3}
        BTN_GRID = DGV.att_Button
        ' Table order fixes the indexes used at save time: position 0 is pos_pay_met and position
        ' 1 is ame_mt_acc_set.
        Da = MySqlDataAdapter({"pos_pay_met", "ame_mt_acc_set"}, "POS_PMT_MET", {"var_id = @var_id", "var_type = @var_type"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Fills the grid from the stored procedure, passing the trimmed T_ID text as the first
    ''' parameter and "FALSE" as the second, then asks Pagination_GridView to load the first page.
    ''' </summary>
    Public Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "POS_PRO_DIALOG_MT_PMT_MET"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Public Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter reloads the grid filtered by the typed code, then clears the box so the text is
        ' not treated as a new code on the next save.
        If e.KeyChar = ChrW(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True to block a save. It checks only when T_ID has text (the insert path), in this
    ''' order: the code must be new, the name must be new, the name must not be empty, and the
    ''' currency must exist in ame_mt_cur with tin_inactive = 0. The bulk path always gets False
    ''' here and validates grid rows in MS_SAVE_Click instead.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("pos_pay_met", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Payment Method Code", T_ID.Text.Trim}, True) Then T_ID.Focus() : Return True
            If Exist("pos_pay_met", "var_name", {"var_name", "=", T_NAME.Text.Trim}, {"Payment Method Name", T_NAME.Text.Trim}, True) Then T_NAME.Focus() : Return True
            If T_NAME.Text.Trim = "" Then Loading_Message(MSG_TYPE.EXC, MSG_KEY.FIELD_INVALID) : T_NAME.Focus() : Return True
            If InvalidTextBoxDatabase(T_CUR, {"Currency"}, "ame_mt_cur", "var_id", {"var_id", "=", T_CUR.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' One handler for every menu item, branching on which item raised it.
    ''' </summary>
    Public Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' MyPermission returns True when the user lacks the right, so the action stops there.
            If MyPermission(FrmRep.POS_PMT_MET, Permission.Insert, UCase(Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited Then
                ' Yes saves through M_SAVE. No discards the input fields and the pending grid
                ' changes. Any other answer leaves everything as it was.
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, AppMsg)
                    Case MsgBoxResult.Yes : M_SAVE.PerformClick()
                    Case MsgBoxResult.No : Edited = False : ClearCtrl(New Control() {T_ID, T_NAME, T_REMARK, T_ACC, T_CUR, T_SORT, K_INA}, True) : Ls.Clear()
                    Case Else : Exit Sub
                End Select
            Else
                ClearCtrl(New Control() {T_ID, T_NAME, T_REMARK, T_ACC, T_CUR, T_SORT, K_INA}, True) : Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' Whether T_ID has text chooses the mode: insert one new record from the text
                ' boxes, or write back the edited grid rows. Each mode checks its own permission.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.POS_PMT_MET, Permission.Insert, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.POS_PMT_MET, Permission.Update, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    InsertTable("pos_pay_met", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_cur", T_CUR.Text.Trim,
                                "var_desc", T_REMARK.Text.Trim, "int_sort", ToDouble(T_SORT.Text.Trim, 0), "tin_inactive", If(K_INA.Checked, 1, 0))
                    ' The account mapping is replaced by delete-then-insert, keyed by type
                    ' "POS-PMT-MET", group = code and subgroup "DEFAULT". With no account entered,
                    ' no mapping row is written.
                    If T_ACC.Text.Trim <> "" Then
                        DeleteTable("ame_mt_acc_set", "var_type", "=", "POS-PMT-MET", "AND", "var_groupid", "=", T_ID.Text.Trim)
                        InsertTable("ame_mt_acc_set", "var_type", "POS-PMT-MET", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_ACC.Text.Trim)
                    End If
                    MyLog(ModuleType.POS_PMT_MET, ActionType.Insert, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.SAV, MSG_KEY.AddingSuccess, {"Payment Method", T_ID.Text.Trim})
                    ' The new row is appended to the grid locally instead of reloading, then made
                    ' current and scrolled into view. Its values follow the GridHeader column
                    ' order.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_CUR.Text.Trim, T_ACC.Text.Trim, ToDouble(T_SORT.Text.Trim, 0), T_REMARK.Text.Trim, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    ' With nothing in Ls, this branch writes nothing, but the fields are still
                    ' cleared below.
                    If Ls.Count > 0 Then
                        ' Finds the first real row with an empty name. If one exists, the save
                        ' stops and focus moves to that cell.
                        Dim i = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)
                            Where Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = ""
                            Select r.Cells(1)).FirstOrDefault
                        If Not IsNothing(i) Then Loading_Message(MSG_TYPE.EXC, MSG_KEY.FIELD_INVALID) : DGV.CurrentCell = i : DGV.Focus() : Exit Sub
                        ' Groups real rows by lowercased name and takes the first group with more
                        ' than one row and a non-empty name. For example, "Cash" and "cash"
                        ' collide. The user may continue anyway; answering No focuses the last row
                        ' with that name.
                        Dim t = (From x As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable
                                Where Not x.IsNewRow
                                Group x By Name = New With {Key .ItemId = LCase(x.Cells(1).Value)} Into NameGroup = Group
                                Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(t) Then If MsgBox("The payemnt method name: '" & t.Name.ItemId & "' is already existed." & vbNewLine &
                                                       "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then DGV.Focus() : DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)
                             Where LCase(r.Cells(1).Value) = t.Name.ItemId
                                   Select r.Cells(1)).LastOrDefault() : Exit Sub
                        ' Every real grid row's Currency must be a key in ame_mt_cur. Setting
                        ' PrimaryKey is what lets Rows.Find look the value up.
                        Dim dt = GetTable("ame_mt_cur", "var_id", Nothing, Nothing, Nothing, Nothing)
                        dt.PrimaryKey = {dt.Columns(0)}
                        Dim c = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)
                            Where Not r.IsNewRow And IsNothing(dt.Rows.Find(r.Cells("Currency").Value))
                            Select r.Cells("Currency")).FirstOrDefault
                        If Not IsNothing(c) Then Loading_Message(MSG_TYPE.EXC, MSG_KEY.NOTEXIST, {"Currency"}) : DGV.Focus() : DGV.CurrentCell = c : Exit Sub
                        ' Both tables are rebuilt from Ls alone, so the adapter updates touch only
                        ' the changed rows.
                        Ds.Tables(0).Rows.Clear()
                        Ds.Tables(1).Rows.Clear()
                        Ls.ForEach(Sub(r)
                                       ' Cells 0, 1, 2, 4, 5 and 6 go to pos_pay_met. The account
                                       ' (cell 3) goes only to the mapping table, with subgroup
                                       ' "DEFAULT".
                                       Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(4).Value, r.Cells(5).Value, r.Cells(6).Value)
                                       Ds.Tables(1).Rows.Add("POS-PMT-MET", r.Cells(0).Value, "DEFAULT", r.Cells("Payment Account ID").Value)
                                   End Sub)
                        ' AcceptChanges makes the rebuilt rows Unchanged, which SetModified and
                        ' SetAdded require. Afterwards pos_pay_met rows are sent as updates of
                        ' existing codes and mapping rows as inserts.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(1).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                              r.SetModified()
                                                                          End Sub)
                        Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                              r.SetAdded()
                                                                          End Sub)
                        ' The command builder generates the update and insert commands for the
                        ' adapter it is given. That is why a new builder is made for Da(1) before
                        ' its Update.
                        Dim cmb As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        Dim arr = (From r As DataGridViewRow In Ls
                            Where Not r.IsNewRow
                            Select r.Cells(0).Value).ToArray
                        ' Old mappings for the saved codes are deleted before inserting, so each
                        ' code ends up with a single DEFAULT mapping.
                        DeleteTable("ame_mt_acc_set", "var_type", "=", "POS-PMT-MET", "AND", "var_groupid", "IN", arr)
                        cmb = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
                        Da(1).Update(Ds.Tables(1))
                        Dim msg = (From r In Ls
                                  Select r.Cells(0).Value).ToArray
                        ' The log entry and the message list the saved codes joined by ", ", for
                        ' example "CASH, CARD".
                        MyLog(ModuleType.POS_PMT_MET, ActionType.Update, String.Join(", ", msg))
                        Loading_Message(MSG_TYPE.SAV, MSG_KEY.ChangeSaved, {"Payment Method", String.Join(", ", msg)})
                    End If
                End If
                ' Reached after either save mode succeeds. An exception skips this reset, so Ls
                ' and Edited survive and the user can retry.
                ClearCtrl(New Control() {T_ID, T_NAME, T_REMARK, T_ACC, T_CUR, T_SORT, K_INA}, True)
                Ls.Clear()
                Edited = False
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.Error_Message, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.POS_PMT_MET, Permission.Insert, UCase(Name)) Then Exit Sub
            ' Copies the current row, code included, into the text boxes. The code must then be
            ' changed, because Permission_Save rejects an existing code.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(r.Cells(0).Value)
                T_NAME.Text = NullOK(r.Cells(1).Value)
                T_CUR.Text = NullOK(r.Cells(2).Value)
                T_ACC.Text = NullOK(r.Cells(3).Value)
                T_SORT.Text = NullOK(r.Cells(4).Value)
                T_REMARK.Text = NullOK(r.Cells(5).Value)
                K_INA.Checked = ToBoolean(r.Cells(6).Value)
                T_ID.Focus() : T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If IsNothing(r) Then Exit Sub
                ' Opens the upload dialog for this module and the row's code. After it closes,
                ' MyAttachFile refreshes M_ATTACH for the folder "POS_PMT_MET\<code>".
                Dim Att As New MT.MT_UPLOAD
                With Att
                    .Param.Add("POS_PMT_MET")
                    .Param.Add(CStr(r.Cells(0).Value))
                    .ShowDialog() : MyAttachFile("POS_PMT_MET" & "\" &
                    NullOK(r.Cells(0).Value), "", M_ATTACH)
                End With
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.POS_PMT_MET, Permission.Delete, UCase(Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' The code of the first selected row is used for the in-use check and for the
                ' database deletes.
                Dim Str As String = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value).FirstOrDefault
                ' SysInUsed returning True blocks the delete.
                If SysInUsed("POS_PMT_MET", Str) Then Exit Sub
                ' A DEL-type Loading_Message returns True when the user confirms.
                If Loading_Message(MSG_TYPE.DEL, MSG_KEY.DeleteConfirm, {"Payment Method", Str}) Then
                    DeleteTable("pos_pay_met", "var_id", "=", Str)
                    ' The account mapping rows for the code are removed along with the method.
                    DeleteTable("ame_mt_acc_set", "var_type", "=", "POS-PMT-MET", "AND", "var_groupid", "=", Str)
                    MyLog(ModuleType.POS_PMT_MET, ActionType.Delete, Str)
                    Loading_Message(MSG_TYPE.SAV, MSG_KEY.DeleteSuccess, {"Payment Method", Str})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl(New Control() {T_ID, T_NAME, T_REMARK, T_ACC, T_CUR, T_SORT, K_INA}, True) : Ls.Clear()
                    Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            Dim imp As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.POS_PMT_MET, "Payment Method")
            imp.Text = "Payment Method"
            With imp
                ' The grid is reloaded only when the import dialog returns OK.
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Loading()
                End If
            End With
        ElseIf sender Is M_EXPORT Then
            Dim exp As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.POS_PMT_MET, "Payment Method")
            exp.Text = "Payment Method"
            With exp
                .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then : Close()
        End If
    End Sub
    Public Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the menu handler, so the permission check and the
        ' confirmation still apply.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    ''' <summary>
    ''' Keeps Ls to one entry per code. A new code adds the row itself; a known code copies cells 1
    ''' to 6 into the stored row. For example, editing the name of row "CASH" twice leaves a single
    ''' entry. Header events (index -1) are ignored.
    ''' </summary>
    Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim r = Ls.Find(Function(x) x.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(r) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim row As DataGridViewRow = DGV.Rows(e.RowIndex)
                With r
                    .Cells(1).Value = row.Cells(1).Value
                    .Cells(2).Value = row.Cells(2).Value
                    .Cells(3).Value = row.Cells(3).Value
                    .Cells(4).Value = row.Cells(4).Value
                    .Cells(5).Value = row.Cells(5).Value
                    .Cells(6).Value = row.Cells(6).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' B_F goes to the first page, B_P to the previous page (stopping at 1) and B_N to the next
    ''' page. Any other button, B_L, passes 4 to Pagination_GridView where the others pass 3.
    ''' </summary>
    Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Param(0) = T_ID.Text.Trim
        If sender Is B_F Then
            ' Skips reloading when already on page 1. Val of an empty box is 0, so that still
            ' reloads.
            If Not Val(T_Page.Text) = 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            ' Val of an empty or non-numeric page box is 0, so Next does nothing in that case.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else : Pagination_GridView(DGV, T_Page, L_Page, 4, CInt(Val(T_Page.Text))) : End If
    End Sub
    Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_REMARK.TextChanged, T_ACC.TextChanged, T_CUR.TextChanged, T_SORT.TextChanged
        ' Only changes to the focused control count as edits, so text set on other controls, for
        ' example by ClearCtrl, does not mark the form dirty.
        If sender.Focused Then Edited = True
    End Sub
    Public Sub K_INA_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            ' Yes saves. If the save was blocked or failed, Edited is still True and closing is
            ' cancelled. Cancel keeps the form open, and any other answer closes it without
            ' saving.
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, AppMsg)
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub
#End Region

#Region "Dialog"
    Public Sub POS_PMT_MET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    Private Sub T_SORT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_SORT.KeyPress
        ' Keystrokes in the sort box are filtered through DoubleInput.
        DoubleInput(e, DirectCast(sender, TextBox))
    End Sub

    'Dialog Keypress (TextBox)
    Private Sub T_CUR_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ACC.KeyPress, T_CUR.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                Dim X, Y As Integer
                X = 0
                Y = 0
                Dim view As New SHOW
                view.TopLevel = False
                view.Pro_TextBox = sender
                view.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                ' X and Y are zero offsets. The panel lines up with the box's left edge, and its
                ' top sits one pixel above the box's bottom so the borders overlap.
                view.Location = New Point(sender.Left + Y, X + sender.Bottom - 1)
                view.Width = Me.ClientSize.Width - sender.Left - Y
                With view
                    Dim sho = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                    ' These handlers send the pick or the close back to this form, which uses CTRL
                    ' to decide the target.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler sho.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler sho.KeyDown, AddressOf Temp_GridView_KeyDown
                    If sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CUR Then
                        CTRL = CTRL_KEYPRESS.T_CUR
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(T_CUR.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    ' Adding the panel to Controls is what lets DoubleClick_KeyPress find it later
                    ' under the name "SHOW" and close it.
                    Me.Controls.Add(view)
                    view.BringToFront()
                    view.Show()
                    view.DGV.Focus()
                    Select Case view.DGV.RowCount
                        Case 0 : view.Close() : Loading_Message(MSG_TYPE.EXC, MSG_KEY.NOTFOUND)
                        Case 1 : DoubleClick_KeyPress(sho)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Error_Message, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Modal alternative to the embedded lookup. On OK, the first cell of the first selected dialog
    ''' row is copied into the box.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_ACC.Click, B_CUR.Click
        Try
            If sender Is B_ACC Then
                Dim SHC As New DIALOG
                With SHC
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC.Text = r.Cells(0).Value
                    End If
                End With
            ElseIf sender Is B_CUR Then
                Dim SHC As New DIALOG
                With SHC
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                    .Pro_Param.Add(T_CUR.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CUR.Text = r.Cells(0).Value
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Error_Message, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Returns focus to the text box the lookup came from. Grid targets are not handled here.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CUR : T_CUR.Focus()
            Case CTRL_KEYPRESS.T_ACC : T_ACC.Focus()
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header cells (index -1) are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    ''' <summary>
    ''' Writes the first cell of the selected lookup row into the target chosen by CTRL, then closes
    ''' the embedded panel. Writing into a grid cell raises CellValueChanged, which adds that row to
    ''' Ls.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim view As Form = TryCast(Controls.Item("SHOW"), Form)
        Dim sho As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If sho.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = sho.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC : T_ACC.Text = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_CUR : T_CUR.Text = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_ACC_GRID
                    Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    row.Cells("Payment Account ID").Value = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_CUR_GRID
                    Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    row.Cells("Currency").Value = r.Cells(0).Value
            End Select
            view.Close()
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub
#End Region

#Region "DGV FIEXD"
    ''' <summary>
    ''' The grid reuses its TextBox editing control, so the handler is removed before being added
    ''' again to keep KeyDown from firing more than once per key.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' F5 runs the in-cell button. F12 opens an embedded lookup sized against the grid, chosen by
    ''' matching TXT_GRID.Tag against a column name, with the same zero and one match handling as
    ''' the text boxes.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim SHC As New SHOW
                SHC.TopLevel = False
                SHC.Pro_TextBox = TXT_GRID
                SHC.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                Dim view As Form = SHC
                Dim sho As CustomDataGridView = TryCast(view.Controls.Item("dgv"), CustomDataGridView)
                AddHandler view.FormClosing, AddressOf Temp_Form_Closing
                AddHandler sho.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler sho.KeyDown, AddressOf Temp_GridView_KeyDown
                Dim grid As CustomDataGridView = DGV
                Select Case TXT_GRID.Tag
                    Case "Payment Account ID"
                        CTRL = CTRL_KEYPRESS.T_ACC_GRID
                        SHC.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        SHC.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHC.Pro_Param.Add("TRUE")
                    Case "Currency"
                        CTRL = CTRL_KEYPRESS.T_CUR_GRID
                        SHC.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                        SHC.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHC.Pro_Param.Add("TRUE")
                    Case Else
                        ' In any other column, F12 moves to the first cell of the last row and
                        ' returns without showing a lookup.
                        If grid.RowCount > 0 Then
                            grid.CurrentCell = grid.Rows(grid.RowCount - 1).Cells(0) : Exit Sub
                        End If
                End Select
                Controls.Add(SHC)

                Dim rect As Rectangle = grid.GetCellDisplayRectangle(grid.CurrentCell.ColumnIndex, grid.CurrentCell.RowIndex, False)
                ' A cell in the lower half gets the lookup filling the space above it from the
                ' grid top. Otherwise the lookup fills the space below it down to the grid bottom.
                ' For example, with a grid height of 400 and a cell at Y 300, the view is 300 high
                ' and placed at the grid top.
                If rect.Y > grid.Height / 2 Then
                    view.Size = New Size(grid.Width - rect.Left, rect.Y)
                    view.Location = New Point(rect.X + grid.Left, grid.Top)
                Else
                    view.Size = New Size(grid.Width - rect.Left, grid.Height - rect.Bottom + 1)
                    view.Location = New Point(rect.X + DGV.Left, rect.Y + rect.Height - 1 + DGV.Top)
                End If

                view.BringToFront()
                view.Show()
                SHC.DGV.Focus()
                Select Case SHC.DGV.RowCount
                    Case 0
                        SHC.Close() : Loading_Message(MSG_TYPE.EXC, MSG_KEY.NOTFOUND)
                    Case 1 : DoubleClick_KeyPress(sho)
                End Select
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Error_Message, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' EndEdit commits the typed cell value first, so it becomes the lookup filter. On OK, the
    ''' picked value goes into the current row's cell, which again marks the row in Ls.
    ''' </summary>
    Public Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim grid As CustomDataGridView = DGV
            grid.EndEdit()
            Dim row As DataGridViewRow = grid.Rows(grid.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Payment Account ID"
                    Dim SHC As New DIALOG
                    With SHC
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(row.Cells("Payment Account ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            row.Cells("Payment Account ID").Value = r.Cells(0).Value
                        End If
                    End With
                Case "Currency"
                    Dim SHC As New DIALOG
                    With SHC
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(row.Cells("Currency").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            row.Cells("Currency").Value = r.Cells(0).Value
                        End If
                    End With
            End Select
            grid.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Error_Message, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Entering any cell refreshes the attachment indicator for that row's code.
    ''' </summary>
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
            MyAttachFile("POS_PMT_MET" & "\" & NullOK(r.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
#End Region

End Class
