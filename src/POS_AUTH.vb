' Shows authorization entries in a paged grid, lets the user change them, and writes the changed
' rows back through the adapter in Da(0). Each cell edit records its row in Ls and sets Edited.
' Saving checks for blank names, rebuilds the dataset table from Ls, marks every row as modified,
' updates the database and logs the changed IDs. Closing with unsaved edits asks whether to save,
' and the close goes ahead only once Edited has been cleared.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Public Class POS_AUTH
    Dim Edited As Boolean
    Dim Da() As MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last save, at most one entry per Authorize ID taken from cell 0.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Sub New()
        InitializeComponent()
        GridHeader(DGV, {"Authorize ID", "Authorize Name", "Authorize Required"}, {0, 80, 20}, {"Authorize Required"}, {ColumnType.CheckBox}, Nothing)
        DGV.Columns("Authorize ID").Visible = False
        GridCellReadOnly(True, DGV, "Authorize Name")
        ' Da(0) is the adapter that saving uses, and its condition matches rows on int_id.
        Da = CustomModule.MySqlDataAdapter({"pos_sys_auth"}, "POS_AUTH", {"int_id = @int_id"}, Ds)
        Call Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub

    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "POS_PRO_DIALOG_AUT"
        Pro_Param.Add("")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub

    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, MS_CLOSE.Click
        If sender Is M_SAVE Then
            Try
                If MyPermission(FrmRep.Authorize, Permission.Save, UCase(Me.Name)) Then Exit Sub
                DGV.EndEdit()
                If Ls.Count > 0 Then
                    ' Picks the name cell of the first non-new row whose name is empty or only
                    ' spaces, so the user is sent to it and nothing is saved.
                    Dim Cell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r As DataGridViewRow) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r As DataGridViewRow) r.Cells(1)).FirstOrDefault
                    If Not IsNothing(Cell) Then
                        Loading_Message(MSG_TYPE.Warning, MSG_KEY.Field_Required)
                        DGV.CurrentCell = Cell
                        DGV.Focus()
                        Exit Sub
                    End If
                    ' The table ends up holding only the edited rows, so two edited rows give two
                    ' row updates.
                    Ds.Tables(0).Rows.Clear()
                    Ls.ForEach(Sub(r As DataGridViewRow)
                                   Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value)
                               End Sub)
                    ' AcceptChanges makes the added rows Unchanged, and SetModified then flags
                    ' them as Modified, so Update sends updates rather than inserts.
                    Ds.Tables(0).AcceptChanges()
                    Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r.SetModified())

                    ' The command builder builds the update command for Da(0) from its select, so
                    ' it must exist before Update runs.
                    Dim cbs As New MySqlCommandBuilder(Da(0))
                    Da(0).Update(Ds.Tables(0))

                    Dim ValueChanged = Ls.Select(Function(r As DataGridViewRow) r.Cells(0).Value).ToArray
                    MyLog(ModuleType.Authorize, ActionType.Edit, String.Join(", ", ValueChanged))
                    Loading_Message(MSG_TYPE.Edit, MSG_KEY.Edit_Successfully, {"POS Authorization", String.Join(", ", ValueChanged)})
                End If
                ' These are not reached when the permission check exits or an exception is caught,
                ' so Edited stays True in both cases.
                Ls.Clear()
                Edited = False
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Error, MSG_KEY.Cannot_Save, {ex.Message})
            End Try
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If

    End Sub

    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' A row already tracked for this ID gets its name and checkbox copied over, so Ls
            ' never holds the same ID twice.
            Dim RowFound = Ls.Find(Function(r As DataGridViewRow) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(RowFound) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim Row As DataGridViewRow = DGV.Rows(e.RowIndex)
                With RowFound
                    .Cells(1).Value = Row.Cells(1).Value
                    .Cells(2).Value = Row.Cells(2).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_N.Click, B_P.Click, B_L.Click
        ' The first parameter is reset to empty before every page move.
        Param(0) = ""
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            ' Next only checks that the page is above zero, and no upper limit is checked here.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    ' PerformClick runs the save at once, so a save that fails or is refused
                    ' leaves Edited True and keeps the form open.
                    If Edited Then e.Cancel = True
            End Select
        End If
    End Sub

    Sub POS_AUTH_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Private Sub T_SORT_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub
    
End Class
