' Maintains the outlet group master list (pos_otl_gro) in a paged grid, with text boxes for
' entering one new group and in-grid editing of existing ones. Edited grid rows are collected in
' Ls by the CellValueChanged handler, and saving then either inserts the single record typed into
' the boxes or pushes every row in Ls through the data adapter as an update. The Edited flag is
' shared by the text box, check box, grid and duplicate handlers; the New and Save paths and form
' closing all read it to decide whether to ask about unsaved changes. One click handler serves
' every menu item and branches on the sender.
Imports CustomClass.CustomModule
Public Class POS_OTL_GRO
    ''' <summary>
    ''' True once the user changes a box or grid cell; reset only after a successful save or delete,
    ''' or when changes are discarded.
    ''' </summary>
    Dim Edited As Boolean
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last save, with one entry per outlet group code in column 0; the
    ''' bulk update uses this list.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        With DGV
            ' The grid has five columns, and only "Inactive" is a check box column, so the column
            ' indexes used later are 0 code, 1 name, 2 sort order, 3 remark, 4 inactive.
            Call GridHeader(DGV, {"Outlet Group Code", "Outlet Group Name", "Sort Order", "Remark", "Inactive"},
                            {20, 20, 20, 20, 6}, {"Inactive"},
                            {ColumnType.CHECK_COLUMN}, Nothing)
            Call GridCellReadOnly(True, DGV, {"Outlet Group Code"})
            ' Column 2 (Sort Order) is treated as an integer and shown with the "N0" format.
            .IsNumberIntegerIndex = {2}
            .IsNumberIntegerFormatIndex = {"N0"}
        End With
        ' Da(0) and Ds are bound to pos_otl_gro with var_id as the row key; the bulk update on
        ' save runs through them.
        Da = MySqlDataAdapter({"pos_otl_gro"}, "POS_OTL_GRO", {"var_id = @var_id"}, Ds)
        Call Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "POS_PRO_DIALOG_MT_OTL_GRO"
        ' The code box text is passed as the filter, so pressing Enter in T_ID reloads the grid
        ' for that code.
        Pro_Param.Add(T_ID.Text.Trim) : Pro_Param.Add("FALSE")
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = ChrW(13) Then
            Call Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True to block the save, after focusing the offending box. Checks only run when a new
    ''' code is typed: the code must not already exist, then the name must not already exist and
    ''' must not be blank.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("pos_otl_gro", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Outlet Group Code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
            If Exist("pos_otl_gro", "var_name", {"var_name", "=", T_NAME.Text.Trim}, {"Outlet Group Name", T_NAME.Text.Trim}, True) Then
                T_NAME.Focus()
                Return True
            ElseIf T_NAME.Text.Trim = "" Then
                Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.TextBox_Empty)
                T_NAME.Focus()
                Return True
            End If
        End If
        Return False
    End Function
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click,
        M_SAVE.Click, M_DELETE.Click, MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' As used throughout, a True result from MyPermission means the action is refused.
            If MyPermission(FrmRep.DEFAULT_MODULE_NAME, Permission.New_, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                    Case vbYes : M_SAVE.PerformClick()
                    ' No discards the pending edits: the boxes are cleared and the tracked grid
                    ' rows are forgotten.
                    Case vbNo : Edited = False : Call ClearCtrl({T_ID, T_NAME, T_REMARK, T_SORT, K_INA}, True) : Ls.Clear()
                    Case Else : Exit Sub
                End Select
            Else : Call ClearCtrl({T_ID, T_NAME, T_REMARK, T_SORT, K_INA}, True) : Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A typed code means insert a new record. An empty code means save the grid edits
                ' held in Ls.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.DEFAULT_MODULE_NAME, Permission.New_, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.DEFAULT_MODULE_NAME, Permission.Add, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    Call InsertTable("pos_otl_gro", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_REMARK.Text.Trim, _
                                     "int_sort", ToDouble(T_SORT.Text.Trim, 0), "tin_inactive", If(K_INA.Checked, 1, 0))
                    Call MyLog(ModuleType.POS_OTLGRP, ActionType.New_, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Save_Successfully, {"Outlet Group", T_ID.Text.Trim})
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, ToDouble(T_SORT.Text.Trim, 0), T_REMARK.Text.Trim, K_INA.Checked)
                    ' Selects and scrolls to the appended row so the new record is visible without
                    ' reloading the page.
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' The first tracked-for-save blank name anywhere in the grid stops the
                        ' save, and the cursor is put on that cell.
                        Dim Itm = (From r As DataGridViewRow In DGV.Rows
                                   Where Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = ""
                                   Select r.Cells(1)).FirstOrDefault()
                        If Not IsNothing(Itm) Then
                            Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.TextBox_Empty) : DGV.CurrentCell = Itm : DGV.Focus() : Exit Sub
                        End If
                        ' Groups names case-insensitively, so "Main" and "main" form one group of
                        ' count 2 and trigger the prompt; blank names are ignored.
                        Dim EL = (From r As DataGridViewRow In DGV.Rows.AsEnumerable()
                                  Where Not r.IsNewRow
                                  Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                                  Where NameGroup.Count() > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(EL) Then
                            If MsgBox("The Outlet Group name: '" & EL.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = MsgBoxResult.No Then
                                DGV.Focus() : DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows
                                                                 Where LCase(r.Cells(1).Value) = EL.Name.ItemId
                                                                 Select r.Cells(1)).LastOrDefault() : Exit Sub
                            End If
                        End If
                        ' The table is rebuilt from Ls alone. AcceptChanges followed by
                        ' SetModified marks every row as changed instead of added, so Update
                        ' issues UPDATE statements keyed on the code rather than inserts.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value))
                        Ds.Tables(0).AcceptChanges() : Ds.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.SetModified())
                        ' The command builder generates the adapter's update command from its
                        ' select, and this must happen before Update.
                        Dim cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
                        ' With tracked codes "A" and "B", the log and the success message both
                        ' read "A, B".
                        Dim Logs() = Ls.Select(Function(r) r.Cells(0).Value).ToArray()
                        Call MyLog(ModuleType.POS_OTLGRP, ActionType.Edit, String.Join(", ", Logs))
                        Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Update_Successfully, {"Outlet Group", String.Join(", ", Logs)})
                    End If
                End If
                ' Reached only when nothing exited early. An exception skips this line, so Edited
                ' stays True and a pending form close stays cancelled.
                Call ClearCtrl({T_ID, T_NAME, T_REMARK, T_SORT, K_INA}, True) : Ls.Clear() : Edited = False
            Catch ex As Exception
                Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Save_Error, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.DEFAULT_MODULE_NAME, Permission.New_, UCase(Me.Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(r.Cells(0).Value) : T_NAME.Text = NullOK(r.Cells(1).Value)
                T_SORT.Text = NullOK(r.Cells(2).Value) : T_REMARK.Text = NullOK(r.Cells(3).Value)
                ' Copies the current row into the boxes as a template for a new code; Edited is
                ' set by hand because filling the boxes from code does not count as a focused
                ' edit.
                K_INA.Checked = ToBoolean(r.Cells(4).Value) : T_ID.Focus() : T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r = DGV.Rows(DGV.CurrentCell.RowIndex) : If IsNothing(r) Then Exit Sub
                Dim MyUpload As New MT.MT_UPLOAD
                With MyUpload : .Param.Add("POS_OTL_GRO") : .Param.Add(r.Cells(0).Value) : .ShowDialog()
                    ' Refreshes the attachment state of the menu item for the row's folder after
                    ' the upload dialog closes.
                    MyAttachFile("POS_OTL_GRO\" & NullOK(r.Cells(0).Value), "", M_ATTACH)
                End With
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.DEFAULT_MODULE_NAME, Permission.Delete_, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Only the first selected row's code is used for the in-use check, the delete, the
                ' log and the message.
                Dim Id = CStr((From r As DataGridViewRow In DGV.SelectedRows() Select r.Cells(0).Value).FirstOrDefault())
                If SysInUsed("POS_OTL_GRO", Id) Then Exit Sub
                If Loading_Message(MSG_TYPE.Delete, MSG_KEY.Delete_Confirm, {"Outlet Group", Id}) Then
                    Call DeleteTable("pos_otl_gro", "var_id", "=", Id)
                    Call MyLog(ModuleType.POS_OTLGRP, ActionType.Delete, Id)
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Delete_Successfully, {"Outlet Group", Id})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(r) DGV.Rows.Remove(r))
                    Call ClearCtrl({T_ID, T_NAME, T_REMARK, T_SORT, K_INA}, True) : Ls.Clear() : Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            Dim MyIMP As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.POS_OUTLET_GROUP, "Outlet Group") : MyIMP.Text = "Outlet Group"
            ' The grid is reloaded only when the import dialog returns OK.
            If MyIMP.ShowDialog = Windows.Forms.DialogResult.OK Then Call Loading()
        ElseIf sender Is M_EXPORT Then
            Dim MyEXP As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.POS_OUTLET_GROUP, "Outlet Group") : MyEXP.Text = "Outlet Group"
            MyEXP.ShowDialog()
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' Routes the Delete key through the menu handler so the same permission and in-use checks
        ' apply.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Looks up the edited row by its code in column 0. If the code is new, the row is
            ' added; if it is already tracked, columns 1–4 are refreshed, so each code appears
            ' once in Ls.
            Dim Row = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Row) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim Src = DGV.Rows(e.RowIndex)
                With Row
                    .Cells(1).Value = Src.Cells(1).Value : .Cells(2).Value = Src.Cells(2).Value
                    .Cells(3).Value = Src.Cells(3).Value : .Cells(4).Value = Src.Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_L.Click, B_N.Click, B_F.Click, B_P.Click
        ' Keeps the code filter in step with the box before any page change.
        Param(0) = T_ID.Text.Trim
        If sender Is B_F Then
            ' First page only reloads when not already on page 1. Previous needs a page above 1,
            ' so page 2 becomes 1, and Next needs a page above 0.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else : Call Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_REMARK.TextChanged, T_SORT.TextChanged
        ' Only focused controls count as user edits, so clearing or filling the boxes from code
        ' does not raise Edited.
        If sender.Focused Then Edited = True
    End Sub
    Sub K_INA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    ' The save clears Edited only on success, so a blocked or failed save keeps
                    ' the form open.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

    Sub POS_OTL_GRO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
    End Sub

    Private Sub T_SORT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_SORT.KeyPress
        Call CustomClass.CustomModule.DoubleInput(e, sender)
    End Sub
    Sub DGV_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Row = DGV.Rows(e.RowIndex)
            ' Updates the attach menu item for the current row's code whenever a cell is entered,
            ' using the same folder path as the upload.
            MyAttachFile("POS_OTL_GRO\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
