' Maintains the list of currency notes in one editable grid and saves it back to the pos_cur_note
' table. The constructor fills DGV from the database. Saving runs from M_SAVE through
' MyInsert_Detail: a permission check, then the validation in Permission_Save, then a rebuild of
' Ds.Tables(0) from the grid that is written through Da(0) inside a transaction. While a grid cell
' is edited, F5 opens a modal DIALOG and F12 opens a SHOW form placed beside the cell; both write
' the chosen code into the Currency Code cell. The shared CTRL field tells the selection handlers
' which lookup is open.
Imports CustomClass
Public Class POS_CUR_NOTE
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    Private Edited As Boolean
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' Da(0) is the adapter that MyInsert_Detail later uses to insert the rows of
            ' Ds.Tables(0).
            Da = CustomModule.MySqlDataAdapter({"pos_cur_note"}, "POS_CUR_NOTE", New String() {}, Ds)
            CustomModule.GridProperty("POS_CUR_NOTE", "", DGV)
            BTN_GRID = DGV.att_Button
            ' COALESCE turns nulls into '' or 0, so grid cells never receive DBNull. Values are
            ' added by position (name, description, currency, conversion, inactive), so the grid's
            ' column order must match; Permission_Save relies on index 2 being the currency code.
            For Each R As DataRow In CustomModule.GetTable("pos_cur_note T1", "T1.int_id,T1.var_cur,COALESCE(T1.var_name,'') AS var_name,COALESCE(T1.var_desc,'') AS var_desc,COALESCE(T1.dou_conv,0) AS dou_conv,COALESCE(T1.tin_inactive,0) AS tin_inactive", "T1.var_cur,T1.int_id").Rows
                DGV.Rows.Add({R.Item("var_name"), R.Item("var_desc"), R.Item("var_cur"), R.Item("dou_conv"), R.Item("tin_inactive")})
            Next
        Catch ex As Exception : CustomModule.Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Catch_Msg, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when saving must stop, and moves focus to the offending cell. It checks first
    ''' that every currency code exists in ame_mt_cur, then that no two rows repeat the same
    ''' currency and conversion.
    ''' </summary>
    Private Function Permission_Save() As Boolean
        DGV.EndEdit()
        Dim ST = (From R As DataGridViewRow In DGV.Rows Where Not R.IsNewRow Select R.Cells("Currency Code").Value).ToArray
        ' Only the codes used in the grid are fetched. The primary key on the first column lets
        ' Rows.Find look each code up.
        Dim Dt = CustomModule.GetTable("ame_mt_cur", "var_id", , {"var_id", "IN", ST})
        Dt.PrimaryKey = {Dt.Columns(0)}
        Dim DGC As DataGridViewCell = (From R As DataGridViewRow In DGV.Rows Where Not R.IsNewRow And IsNothing(Dt.Rows.Find(R.Cells("Currency Code").Value)) Select R.Cells("Currency Code")).FirstOrDefault
        If Not IsNothing(DGC) Then
            CustomModule.Loading_Message(MSG_TYPE.Warning, MSG_KEY.Not_Exists, {"Currency"})
            DGV.Focus() : DGV.CurrentCell = DGC
            Return True
        End If
        Dim STR = (From R As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable Where Not R.IsNewRow Group R By Name = New With {Key .conv = CustomModule.ToDouble(R.Cells("Notes Conversion").Value, 2), Key .CurrencyId = UCase(R.Cells(2).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.CurrencyId <> "").FirstOrDefault
        If Not IsNothing(STR) Then
            MsgBox("Duplicate Line:'" & STR.Name.CurrencyId & "' - '" & STR.Name.conv & "'", MsgBoxStyle.Exclamation + vbOKOnly, CustomModule.AppMsg)
            ' LastOrDefault puts focus on the conversion cell of the last matching row, so the
            ' later copy is shown.
            DGV.Focus() : DGV.CurrentCell = (From R As DataGridViewRow In DGV.Rows Where UCase(R.Cells("Currency Code").Value) = STR.Name.CurrencyId And CustomModule.ToDouble(R.Cells("Notes Conversion").Value, 2) = STR.Name.conv Select R.Cells("Notes Conversion")).LastOrDefault
            Return True
        End If
        Return False
    End Function
    Public Sub MyInsert_Detail()
        Try
            ' A True result ends the save; DialogResult None keeps the form open.
            If CustomModule.MyPermission(CustomModule.FrmRep.None, CustomModule.Permission.Save, UCase(Me.Name)) Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
            If Permission_Save() Then Exit Sub
            ' Earlier contents are cleared, so repeated saves do not pile up rows.
            Ds.Tables(0).Rows.Clear()
            For Each R As DataGridViewRow In DGV.Rows
                ' The first and fifth values both come from Notes Conversion, so the table's first
                ' column receives the conversion value as well.
                If Not R.IsNewRow Then Ds.Tables(0).Rows.Add({CustomModule.ToDouble(R.Cells("Notes Conversion").Value, 2), R.Cells("Currency Code").Value, R.Cells("Notes Name").Value, R.Cells("Description").Value, CustomModule.ToDouble(R.Cells("Notes Conversion").Value, 2), CustomModule.ToBoolean(R.Cells("Inactive").Value)})
            Next
            ' Every row ends in the Added state, so Update issues one INSERT per grid row.
            Ds.Tables(0).AcceptChanges() : Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            ' The stored rows are removed first because every grid row is inserted again. The
            ' saved list always equals the grid; in one transaction, so a failed insert leaves
            ' the stored list as it was.
            Using Scope As New Transactions.TransactionScope
                CustomModule.DeleteTable("pos_cur_note")
                ' Creating the builder attaches generated insert commands to Da(0); the variable
                ' is not used after this line.
                Dim DT As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Scope.Complete()
            End Using
            CustomModule.Loading_Message(MSG_TYPE.Information, MSG_KEY.Save_Successfully)
        Catch ex As Exception : CustomModule.Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Catch_Msg, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' If Edited is set, Yes triggers the save and the form still closes, whatever the save's
    ''' result. Cancel keeps the form open, and No closes it without saving.
    ''' </summary>
    Public Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + vbYesNoCancel, CustomModule.AppMsg)
                Case vbYes : M_SAVE.PerformClick()
                Case vbCancel : e.Cancel = True : Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' One handler serves both menu items; sender decides whether to save or close.
    ''' </summary>
    Public Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then MyInsert_Detail() Else Me.Close()
    End Sub
    Public Sub POS_CUR_NOTE_Load(sender As Object, e As EventArgs) Handles Me.Load
        CustomModule.MyIcon(Me)
    End Sub

#Region "      DGV TEXTBOX    "

    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

    Public Sub DGV_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The grid reuses its editing TextBox, so the old handler is removed before a new one is
        ' added. Otherwise each edit would stack another KeyDown subscription and fire the lookup
        ' several times. On first use the handle does not exist yet, so the removal is skipped.
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell

    End Sub

#Region "     Function/Sub DGV TEXTBOX      "

    Public Sub OnKeyDownCell(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim _FormCalling As New CustomClass.SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID, .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom}
                Dim _dgv = TryCast(_FormCalling.Controls("dgv"), CustomClass.CustomDataGridView)
                AddHandler _FormCalling.FormClosing, AddressOf Temp_Form_Closing
                AddHandler _dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler _dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                With DGV
                    ' TXT_GRID.Tag names the edited column, and only Currency Code has an F12
                    ' lookup. In any other column, F12 just moves to the first cell of the last
                    ' row.
                    If TXT_GRID.Tag = "Currency Code" Then
                        ' The trimmed typed text and "TRUE" are passed to the procedure.
                        CTRL = CTRL_KEYPRESS.T_CUR : _FormCalling.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR" : _FormCalling.Pro_Param.Add(TXT_GRID.Text.Trim) : _FormCalling.Pro_Param.Add("TRUE")
                    Else
                        If .RowCount > 0 Then .CurrentCell = .Rows.Item(.RowCount - 1).Cells(0) : Exit Sub
                    End If
                    Dim _Showw = _FormCalling
                    Me.Controls.Add(_FormCalling)
                    ' When the cell lies in the lower half of the grid, the popup fills the space
                    ' above it from the grid's top. Otherwise it fills the space below it to the
                    ' grid's bottom. Example: grid height 400, cell Y 300 → 300 > 200, so the
                    ' popup is 300 high and starts at the grid's top. Its width always runs from
                    ' the cell's left edge to the grid's right edge.
                    Dim _Rect1 As Rectangle = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, False) : If _Rect1.Y > .Height / 2 Then : _Showw.Size() = New Size(.Width - _Rect1.Left, _Rect1.Y) : _Showw.Location() = New System.Drawing.Point(_Rect1.X + .Left, .Top) : Else : _Showw.Size() = New System.Drawing.Size(.Width - _Rect1.Left, .Height - _Rect1.Bottom + 1) : _Showw.Location() = New System.Drawing.Point(_Rect1.X + .Left, _Rect1.Y + _Rect1.Height - 1 + .Top) : End If
                    _Showw.BringToFront() : _Showw.Show() : _Showw.DGV.Focus()
                    ' With no result the popup closes with a warning; with exactly one result that
                    ' row is taken at once; with more, the user picks a row.
                    Select Case _Showw.DGV.RowCount
                        Case 0
                            _Showw.Close() : CustomModule.Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Result_Found)
                        Case 1
                            DoubleClick_KeyPress(_dgv)
                    End Select
                End With
            End If
        Catch ex As Exception : Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Catch_Msg, ex.Message)
        End Try
    End Sub
    Public Enum CTRL_KEYPRESS
        T_CUR = 0
    End Enum
    ''' <summary>
    ''' Set before a lookup opens and read by DoubleClick_KeyPress to decide where the selection
    ''' goes.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Whatever CTRL holds, focus goes back to DGV when the popup closes.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case Else
                With DGV : .Focus() : .Select()
                End With
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Header clicks have index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub DoubleClick_KeyPress(sender As Object)
        ' The popup is found by the name "SHOW" among this form's controls, and it is closed after
        ' a selection.
        Dim _Form_Calling As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim _dgv As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If _dgv.SelectedRows.Count > 0 Then
            Dim _Srow = _dgv.SelectedRows.Item(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_CUR
                    With DGV
                        Dim R = .Rows(.CurrentCell.RowIndex)
                        ' The first column of the chosen lookup row becomes the code of the grid's
                        ' current row.
                        R.Cells("Currency Code").Value = _Srow.Cells(0).Value
                    End With
            End Select
            _Form_Calling.Close()
        End If
    End Sub

    Public Sub Temp_GridView_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Public Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' EndEdit commits typed text, so the cell value passed as the filter is current.
            With DGV : .EndEdit() : Dim R = .Rows(.CurrentCell.RowIndex)
                Select Case BTN_GRID.Tag
                    Case "Currency Code"
                        Dim x As New CustomClass.DIALOG With {.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"}
                        x.Pro_Param.Add(R.Cells("Currency Code").Value) : x.Pro_Param.Add("TRUE")
                        ' The first column of the selected row is copied only on OK; the dialog is
                        ' disposed in either case.
                        If x.ShowDialog() = Windows.Forms.DialogResult.OK Then : Dim SRow = x.dgv.SelectedRows.Item(0)
                            R.Cells("Currency Code").Value = SRow.Cells(0).Value
                        End If
                        x.Dispose() : x = Nothing
                End Select : .Focus()
            End With
        Catch ex As Exception : CustomModule.Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Catch_Msg, ex.Message)
        End Try
    End Sub

#End Region

#End Region
End Class
