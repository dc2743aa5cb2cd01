' Maintains POS shift records: each shift has a header row in pos_shift_mt, employee lines in
' pos_shift_mt_det1 and currency/amount lines in pos_shift_mt_det2. Records are browsed through
' the pagination buttons, whose shared query pieces are set up in the constructor, and
' MyPagination refills both grids for the loaded shift. Saving runs Permission_Save first and then
' either inserts or updates the header before Insert_Detail rewrites both detail tables.
' M_SAVE.Tag carries the mode: an empty string means a new shift, and any other value means the
' loaded one is being edited. Lookups open either a DIALOG window or an inline SHOW popup, and the
' CTRL field tells the shared popup handlers which control should receive the chosen row.
Imports CustomClass
Imports CustomClass.CustomModule
Public Class POS_SHIFT
    Dim TableName, Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
    ''' <summary>
    ''' One adapter per table name passed in the constructor, in the same order; Insert_Detail
    ''' relies on index 1 being the employee detail table and index 2 the currency detail table.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Set when Enter opens a lookup popup from a header text box.
    ''' </summary>
    Dim IsEnter As Boolean = False
    ''' <summary>
    ''' Tags the control that opened the current popup. This file sets T_ID, T_ACC_PAY (used for the
    ''' location box), T_ITE (employee grid cell) and T_CUR (currency grid cell).
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ACC_PAY
        T_ACC_POINT
        T_ACC_DIS
        T_PRI_COD
        T_CUR
        T_ID
        T_ITE
        T_UOM_DET
        T_ACC_SVC
    End Enum
    ''' <summary>
    ''' Shared by TextBox_KeyPress, OnKeyDownCell, Temp_Form_Closing and DoubleClick_KeyPress, so
    ''' only one popup target is tracked at a time.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' The three tables are listed as header, employee detail and currency detail, so
        ' Ds.Tables(1)/Da(1) and Ds.Tables(2)/Da(2) refer to the two detail tables.
        Da = MySqlDataAdapter(New String() {"pos_shift_mt", "pos_shift_mt_det1", "pos_shift_mt_det2"}, "POS_SHIFT_MT", New String() {}, Ds)
        ' The left join keeps shifts whose location ID has no matching ame_mt_loc row, and
        ' COALESCE then turns the missing location name into an empty string.
        TableName = "pos_shift_mt T1 LEFT JOIN ame_mt_loc T2 ON T1.var_locid = T2.var_id"
        OrderBy = "T1.var_id"
        Field = "T1.var_id,T1.var_name,T1.var_locid,COALESCE(T2.var_name,'') AS var_locname,T1.dat_from,T1.dat_to,COALESCE(T1.var_desc,'') AS var_desc,COALESCE(T1.tin_inactive,0) AS tin_inactive"
        ' One control per column of Field, in the same order (8 and 8), so a new column needs its
        ' control inserted at the matching position.
        Ctr = {T_ID, T_NAME, T_LOC, T_LOC_NAME, D_FROM, D_TO, T_DESC, K_INA}
        Cond = Nothing
        GridHeader(DGV1, {"Employee ID", "Employee Name"}, {15, 30})
        DGV1.ShowButtonIndex = {0}
        ' The name is filled from the employee lookup rather than typed, which is why the column
        ' is read-only.
        DGV1.Columns("Employee Name").ReadOnly = True

        GridHeader(DGV2, {"Currency Code", "Amount"}, {15, 30})
        DGV2.ShowButtonIndex = {0}
        ' The Amount column (index 1) is shown in the standard N2 format, e.g. 1234.5 appears as
        ' 1,234.50.
        DGV2.IsNumberDoubleFormatIndex = {"N2"}
        DGV2.IsNumberDoubleIndex = {1}

        ' Matches the first tab; TC_SelectedIndexChanged repoints BTN_GRID when the user switches
        ' tabs.
        BTN_GRID = DGV1.att_Button
    End Sub
#Region "Function"
    ''' <summary>
    ''' Returns True when saving must be stopped, and False when every check passes. On each failure
    ''' it shows a message and focuses the offending control or grid cell before returning True.
    ''' </summary>
    Function Permission_Save() As Boolean
        Permission_Save = False
        'Condition Save
        If T_ID.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.W, MSG_KEY.L0016, New String() {})
            T_ID.Focus()
            Return True
        End If
        'Check Exists Code/Primary key
        If M_SAVE.Tag = "" Then 'New Data
            If Exist("pos_shift_mt", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Shift", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
        End If
        If T_NAME.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.W, MSG_KEY.L0016, New String() {})
            T_NAME.Focus()
            Return True
        Else 'check name is exists of variable 1
            ' The name check excludes the current ID, so re-saving a shift under its own name does
            ' not count as a clash. A clash only warns: the Yes/No box defaults to No, and only No
            ' blocks the save.
            If Exist("pos_shift_mt", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"Shift name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The shift name: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this name?", vbQuestion + vbDefaultButton2 + vbYesNo, AppMsg) = vbNo Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
        End If
        ' The location must exist in ame_mt_loc and be active (tin_inactive = 0).
        If InvalidTextBoxDatabase(T_LOC, {"Location ID"}, "ame_mt_loc", "var_id", {"var_id", "=", T_LOC.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        'Check Grid Details Empty Or Not
        With DGV1
            ' EndEdit commits the cell being typed in, so the value still in the editor is
            ' included in the checks.
            .EndEdit()
            Dim arr() As Object = .Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value).ToArray
            ' Fetches every entered employee ID in a single IN query. Making column 0 the primary
            ' key lets Rows.Find look up each grid value in that result.
            Dim DT As DataTable = GetTable("ame_mt_emp", "var_id", Nothing, {"var_id", "IN", arr}, Nothing, Nothing)
            DT.PrimaryKey = {DT.Columns(0)}
            ' The first grid row whose ID was not found in ame_mt_emp is selected and reported.
            Dim Cell As DataGridViewCell = .Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And IsNothing(DT.Rows.Find(r.Cells(0).Value))).Select(Function(r) r.Cells(0)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.E, MSG_KEY.L0011, {"Employee"})
                TC.SelectedTab = TP1
                DGV1.Focus()
                DGV1.CurrentCell = Cell
                Return True
            End If
            'Check Duplicate Item ID
            Dim list = (From r In .Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow
                        Group r By Name = New With {Key .ItemId = LCase(r.Cells(0).Value)} Into NameGroup = Group).Where(Function(c) c.NameGroup.Count > 1 And c.Name.ItemId <> "").FirstOrDefault
            If Not IsNothing(list) Then
                MsgBox("Duplicate Employee ID: '" & list.Name.ItemId & "'", vbExclamation, AppMsg)
                TC.SelectedTab = TP1
                DGV1.Focus()
                ' Selects the last row holding the duplicated ID, i.e. the later copy.
                .CurrentCell = .Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(0).Value) = list.Name.ItemId).Select(Function(r) r.Cells(0)).LastOrDefault
                Return True
            End If
        End With
        ' Same existence and duplicate checks as the employee grid, run against ame_mt_cur for the
        ' currency lines.
        With DGV2
            .EndEdit()
            Dim arr() As Object = .Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value).ToArray
            Dim DT As DataTable = GetTable("ame_mt_cur", "var_id", Nothing, {"var_id", "IN", arr}, Nothing, Nothing)
            DT.PrimaryKey = {DT.Columns(0)}
            Dim Cell As DataGridViewCell = .Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And IsNothing(DT.Rows.Find(r.Cells(0).Value))).Select(Function(r) r.Cells(0)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.E, MSG_KEY.L0011, {"Currency"})
                TC.SelectedTab = TP2
                DGV2.Focus()
                DGV2.CurrentCell = Cell
                Return True
            End If
            'Check Duplicate Item ID
            Dim list = (From r In .Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow
                        Group r By Name = New With {Key .ItemId = LCase(r.Cells(0).Value)} Into NameGroup = Group).Where(Function(c) c.NameGroup.Count > 1 And c.Name.ItemId <> "").FirstOrDefault
            If Not IsNothing(list) Then
                MsgBox("Duplicate Currency ID: '" & list.Name.ItemId & "'", vbExclamation, AppMsg)
                TC.SelectedTab = TP2
                DGV2.Focus()
                .CurrentCell = .Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(0).Value) = list.Name.ItemId).Select(Function(r) r.Cells(0)).LastOrDefault
                Return True
            End If
        End With
    End Function
    ''' <summary>
    ''' Replaces all detail lines of shift Num with the current grid contents. The rows are first
    ''' staged as added rows in Ds, then the existing rows for Num are deleted, and finally each
    ''' adapter inserts the staged rows.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                Dim Ds_Item As DataRowCollection = Me.Ds.Tables(1).Rows
                                                                                                Ds_Item.Add(Num, r.Cells(0).Value)
                                                                                            End Sub)
        DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                Dim Ds_Item As DataRowCollection = Me.Ds.Tables(2).Rows
                                                                                                Ds_Item.Add(Num, r.Cells(0).Value, ToDouble(r.Cells(1).Value, 2))
                                                                                            End Sub)
        ' The delete must run before Update; otherwise the old lines would remain alongside the
        ' newly inserted ones.
        DeleteTable("pos_shift_mt_det1", {"var_id", "=", Num})
        Dim AD_MT_DOCUMENT_TYPE_DET As MySql.Data.MySqlClient.MySqlCommandBuilder
        ' Creating the command builder attaches it to the adapter, which gives Update the INSERT
        ' command for the added rows. The variable itself is not used again.
        AD_MT_DOCUMENT_TYPE_DET = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
        Da(1).Update(Me.Ds.Tables(1))
        DeleteTable("pos_shift_mt_det2", {"var_id", "=", Num})
        AD_MT_DOCUMENT_TYPE_DET = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(2))
        Da(2).Update(Me.Ds.Tables(2))
    End Sub
#End Region
#Region "Event Handles"
    ''' <summary>
    ''' Single handler for the toolbar. MyPermission returning True means the action is denied, so
    ''' the branch exits without doing anything.
    ''' </summary>
    Sub MENU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_DUP.Click, M_ATTACH.Click, M_IMPORT.Click, M_EXPORT.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.POS, Permission.Add, UCase(Me.Name)) Then Exit Sub
            ' Resets the header fields and both grids and sets the Tag to empty, which puts the
            ' form into new-shift mode. Delete, attach and duplicate stay disabled until the shift
            ' has been saved.
            ClearCtrl({T_ID, T_NAME, T_DESC, K_INA, T_LOC, T_LOC_NAME}, True)
            D_FROM.Value = Now
            D_TO.Value = Now
            EnableCtrl(False, {M_DELETE, M_ATTACH, M_DUP})
            EnableCtrl(True, {M_SAVE})
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ' Clears the record index slot that the lookups fill through INDEX_NUM before
            ' navigating with B_N.
            ARR_INDEX(MODULE_MEMBERSHIP.CardType) = -1
            DGV2.Rows.Clear()
            DGV1.Rows.Clear()
            TC.SelectedTab = TP1
            T_ID.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                ' An empty Tag requires Add permission; any other Tag is an edit and requires Edit
                ' permission.
                If M_SAVE.Tag = "" Then
                    If MyPermission(FrmRep.POS, Permission.Add, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.POS, Permission.Edit, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() = True Then Exit Sub
                If M_SAVE.Tag = "" Then
                    If Exist("pos_shift_mt", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Shift ID", T_ID.Text.Trim}, True) Then T_ID.Focus()
                    ' Dates are stored straight from the pickers; the creator is recorded with Now
                    ' and UID.
                    InsertTable("pos_shift_mt", {"var_id", T_ID.Text.Trim, _
                                           "var_name", T_NAME.Text.Trim, _
                                           "var_locid", T_LOC.Text.Trim, _
                                           "dat_from", D_FROM.Value, _
                                           "dat_to", D_TO.Value, _
                                           "var_desc", T_DESC.Text.Trim, _
                                           "tin_inactive", IIf(K_INA.Checked, 1, 0), _
                                           "dat_create", Now, _
                                           "var_create", UID})
                    ' The header is written first and the details after it, all under the same
                    ' trimmed ID.
                    Insert_Detail(T_ID.Text.Trim)
                    ' After the first insert the Tag leaves new mode, so the next save on this
                    ' form updates the record instead.
                    M_SAVE.Tag = "SAVE"
                    EnableCtrl(True, {M_DELETE, M_ATTACH, M_DUP})
                    MyLog(ModuleType.Shift, ActionType.Insert, T_ID.Text.Trim())
                    Loading_Message(MSG_TYPE.I, MSG_KEY.L0000, {"Shift", T_ID.Text.Trim})
                Else
                    ' The ID is the key and is not changed by an update; only the other header
                    ' columns and the modify stamp are written.
                    UpdateTable("pos_shift_mt", {"var_id", "=", T_ID.Text.Trim}, _
                                       {"var_name", T_NAME.Text.Trim, _
                                           "var_locid", T_LOC.Text.Trim, _
                                           "dat_from", D_FROM.Value, _
                                           "dat_to", D_TO.Value, _
                                           "var_desc", T_DESC.Text.Trim, _
                                           "tin_inactive", IIf(K_INA.Checked, 1, 0), _
                                           "dat_modify", Now, _
                                           "var_modify", UID})
                    Insert_Detail(T_ID.Text.Trim)
                    MyLog(ModuleType.Shift, ActionType.Update, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.I, MSG_KEY.L0002, {"Shift", T_ID.Text.Trim})
                End If
            Catch ex As Exception
                Loading_Message(MSG_TYPE.E, MSG_KEY.L0009, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.POS, Permission.Add, UCase(Me.Name)) Then Exit Sub
            EnableCtrl(False, {M_DELETE, M_ATTACH, M_DUP})
            EnableCtrl(True, {M_SAVE})
            M_SAVE.Tag = ""
            ' Keeps every field and grid line but turns the form back into new-shift mode, e.g. ID
            ' "S1" becomes "S1_Copy". The next save then inserts a new header together with copies
            ' of the detail lines.
            T_ID.Text &= "_Copy"
            ARR_INDEX(MODULE_MEMBERSHIP.CardType) = -1
            T_ID.Focus()
        ElseIf sender Is M_ATTACH Then
            Dim _MT_UPLOAD As New MT.MT_UPLOAD
            With _MT_UPLOAD
                .Param.Add("POS_SHIFT")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' Refreshes the attach button from the folder POS_SHIFT\<id> once the upload
                ' dialog has closed.
                MyAttachFile(("POS_SHIFT" & "\" & T_ID.Text.Trim), "", M_ATTACH)
            End With
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.POS, Permission.Del, UCase(Me.Name)) Then Exit Sub
            ' The local variable shadows the T_ID text box for the rest of this branch, so Me.T_ID
            ' is used to read the box itself.
            Dim T_ID As String = Me.T_ID.Text.Trim
            If Loading_Message(MSG_TYPE.Q, MSG_KEY.L0005, {"Shift", T_ID}) Then
                ' The header and both detail tables are deleted by ID, and M_NEW then clears the
                ' form.
                DeleteTable("pos_shift_mt", {"var_id", "=", T_ID})
                DeleteTable("pos_shift_mt_det1", {"var_id", "=", T_ID})
                DeleteTable("pos_shift_mt_det2", {"var_id", "=", T_ID})
                MyLog(ModuleType.Shift, ActionType.Delete, T_ID)
                Loading_Message(MSG_TYPE.I, MSG_KEY.L0001, {"Shift", T_ID})
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_IMPORT Then
            Dim SYS_IE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.Shift, "Shift")
            SYS_IE.Text = "Shift"
            SYS_IE.ShowDialog()
        ElseIf sender Is M_EXPORT Then
            Dim SYS_IE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.Shift, "Shift")
            SYS_IE.Text = "Shift"
            SYS_IE.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    Private Sub POS_SHIFT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' B_ID picks a shift and loads it through B_N navigation. B_LOC copies the chosen location's
    ''' ID (column 0) and name (column 1) into the form.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_LOC.Click, B_ID.Click
        Try
            If sender Is B_ID Then
                Dim dia As New DIALOG
                With dia
                    .Pro_ProcedureName = "POS_PRO_DIALOG_MT_SHIFT"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim dr = .dgv.SelectedRows(0)
                        ' The selected shift ID is converted into a record index, which B_N's
                        ' pagination then uses to display that shift.
                        ARR_INDEX(MODULE_MEMBERSHIP.CardType) = INDEX_NUM("pos_shift_mt", dr.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_LOC Then
                Dim dia As New DIALOG
                With dia
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_LOC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim dr = .dgv.SelectedRows(0)
                        T_LOC.Text = dr.Cells(0).Value
                        T_LOC_NAME.Text = dr.Cells(1).Value
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.E, MSG_KEY.L0009, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' When Enter is pressed in T_ID or T_LOC, a SHOW popup is embedded just under the box and
    ''' extended to the form's right edge. It is filled by the named procedure, using the typed text
    ''' as its filter.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
 Handles T_ID.KeyPress, T_LOC.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                IsEnter = True
                Dim Temp_Form As New SHOW
                Temp_Form.TopLevel = False
                Temp_Form.Pro_TextBox = sender
                Temp_Form.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
                Temp_Form.Location = New Point(sender.Left, sender.Bottom - 1)
                Temp_Form.Width = Me.ClientSize.Width - sender.Left
                Dim Temp_Dgv As CustomDataGridView = Temp_Form.Controls("dgv")
                ' These handlers are shared with the grid popups, which is why CTRL is set below
                ' to tell them which control opened this popup.
                AddHandler Temp_Form.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_Dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_Dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    Temp_Form.Pro_ProcedureName = "POS_PRO_DIALOG_MT_SHIFT"
                    Temp_Form.Pro_Param.Add(T_ID.Text.Trim)
                    Temp_Form.Pro_Param.Add("FALSE")
                ElseIf sender Is T_LOC Then
                    CTRL = CTRL_KEYPRESS.T_ACC_PAY
                    Temp_Form.Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                    Temp_Form.Pro_Param.Add(T_LOC.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                End If
                With Temp_Form
                    Me.Controls.Add(Temp_Form)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' If the search returns no rows, the popup is closed and a warning is shown;
                    ' if it returns exactly one row, that row is chosen automatically without user
                    ' input.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.W, MSG_KEY.L0012, New String() {})
                        Case 1
                            DoubleClick_KeyPress(Temp_Dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.E, MSG_KEY.L0009, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' A row index or column index of -1 means a header was clicked, and those clicks are ignored.
    ''' </summary>
    Private Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Private Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns the focus to the header box that opened the popup; other CTRL values leave the focus
    ''' unchanged.
    ''' </summary>
    Private Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC_PAY
                T_LOC.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Applies the popup's selected row to the target recorded in CTRL and then closes the popup.
    ''' The popup is found by the control name "SHOW" in the form's Controls collection.
    ''' </summary>
    Private Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim Temp_Form As Form = Me.Controls("SHOW")
        Dim dt As CustomDataGridView = sender
        If dt.SelectedRows.Count > 0 Then
            Dim dr As DataGridViewRow = dt.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Same path as the B_ID dialog: the ID is converted to an index and B_N loads
                    ' that shift.
                    ARR_INDEX(MODULE_MEMBERSHIP.CardType) = INDEX_NUM("pos_shift_mt", dr.Cells(0).Value, "")
                    B_N.PerformClick()
                    Temp_Form.Close()
                Case CTRL_KEYPRESS.T_ACC_PAY
                    T_LOC.Text = dr.Cells(0).Value
                    T_LOC_NAME.Text = dr.Cells(1).Value
                Case CTRL_KEYPRESS.T_ITE
                    ' The row index is taken before EndEdit commits the ID, so the employee name
                    ' is then written to the same row.
                    Dim i As Integer = DGV1.CurrentCell.RowIndex
                    TXT_GRID.Text = dr.Cells(0).Value
                    DGV1.EndEdit()
                    DGV1.Rows(i).Cells("Employee Name").Value = dr.Cells(1).Value
                Case CTRL_KEYPRESS.T_CUR
                    TXT_GRID.Text = dr.Cells(0).Value
                    DGV2.EndEdit()
            End Select
            Temp_Form.Close()
        End If
    End Sub

    ''' <summary>
    ''' Declared WithEvents, so reassigning BTN_GRID on a tab switch automatically moves the Handles
    ''' BTN_GRID.Click subscription to the active grid's button.
    ''' </summary>
    Dim WithEvents BTN_GRID As Button
    Dim WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' All four buttons pass the same query pieces from the constructor; MyPagination then
    ''' refreshes the grids and buttons for whichever shift was loaded.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.Other, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.Other, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.Other, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.Other, Ctr, Cond, 0)
            End If
            MyPagination()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.E, MSG_KEY.L0009, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Puts the form in edit mode (non-empty Tag) and reloads both grids from AME_PRO_LOAD_DETAIL
    ''' for the current ID. Table 0 fills the employee ID/name rows and table 1 fills the currency
    ''' code/amount rows.
    ''' </summary>
    Sub MyPagination()
        M_SAVE.Tag = "Save"
        EnableCtrl(True, {M_DELETE, M_ATTACH, M_DUP, M_SAVE})
        Dim DS_Detail As DataSet = GetProcedure("AME_PRO_LOAD_DETAIL", New Object() {"P1", "POS_SHIFT", "P2", "", "P3", T_ID.Text.Trim})
        DGV1.Rows.Clear()
        DGV2.Rows.Clear()
        DS_Detail.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                     DGV1.Rows.Add(New Object() {r(0), r(1)})
                                                                 End Sub)
        DS_Detail.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                     DGV2.Rows.Add(New Object() {r(0), r(1)})
                                                                 End Sub)
        T_NAME.Focus()
        MyAttachFile(("POS_SHIFT" & "\" & T_ID.Text.Trim), "", M_ATTACH)
    End Sub
    Private Sub T_AMT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub

    Private Sub TC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TC.SelectedIndexChanged
        If TC.SelectedTab Is TP1 Then
            BTN_GRID = DGV1.att_Button
        ElseIf TC.SelectedTab Is TP2 Then
            BTN_GRID = DGV2.att_Button
        End If
    End Sub
    ''' <summary>
    ''' Shared lookup for the active grid's button. The button's Tag, which holds a column header
    ''' text, decides which list is opened.
    ''' </summary>
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim dgv As CustomClass.CustomDataGridView = Nothing
            If TC.SelectedTab Is TP1 Then
                dgv = DGV1
            ElseIf TC.SelectedTab Is TP2 Then
                dgv = DGV2
            End If
            ' EndEdit commits any pending typing before the current cell is read and passed to the
            ' dialog as the filter.
            dgv.EndEdit()
            dgv.Select()
            Dim dr As DataGridViewRow = dgv.Rows(dgv.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Dim dia As New DIALOG
                    With dia
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(dr.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The row is read again after Auto_NewRow, so the chosen values go
                            ' into whichever row is current at that point.
                            dgv.Auto_NewRow()
                            Dim dr_m = .dgv.SelectedRows(0)
                            dr = dgv.Rows(dgv.CurrentCell.RowIndex)
                            dr.Cells("Employee ID").Value = dr_m.Cells(0).Value
                            dr.Cells("Employee Name").Value = dr_m.Cells(1).Value
                        End If
                    End With
                Case "Currency Code"
                    Dim dia As New DIALOG
                    With dia
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(dr.Cells("Currency Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            dgv.Auto_NewRow()
                            Dim dr_m = .dgv.SelectedRows(0)
                            dr = dgv.Rows(dgv.CurrentCell.RowIndex)
                            dr.Cells("Currency Code").Value = dr_m.Cells(0).Value
                        End If
                    End With
            End Select
            dgv.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.E, MSG_KEY.L0009, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Each grid reuses its editing TextBox across cells. The handler is removed before it is added
    ''' so repeated edits do not stack several OnKeyDownCell subscriptions.
    ''' </summary>
    Sub DGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV1.EditingControlShowing, DGV2.EditingControlShowing
        TXT_GRID = CType(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf Me.OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf Me.OnKeyDownCell
    End Sub
    ''' <summary>
    ''' F5 acts like the grid's lookup button. F12 opens an inline SHOW popup over the grid,
    ''' filtered by the text in the cell being edited.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim Temp_Form As New SHOW
                Temp_Form.TopLevel = False
                Temp_Form.Pro_TextBox = TXT_GRID
                Temp_Form.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
                Dim Temp_Dgv As CustomDataGridView = Temp_Form.Controls("dgv")
                AddHandler Temp_Form.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_Dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_Dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                Dim dgv As CustomClass.CustomDataGridView = Nothing
                If TC.SelectedTab Is TP1 Then
                    dgv = DGV1
                ElseIf TC.SelectedTab Is TP2 Then
                    dgv = DGV2
                End If
                Select Case TXT_GRID.Tag
                    Case "Employee ID"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        Temp_Form.Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                        Temp_Form.Pro_Param.Add(TXT_GRID.Text.Trim)
                        Temp_Form.Pro_Param.Add("TRUE")
                    Case "Currency Code"
                        CTRL = CTRL_KEYPRESS.T_CUR
                        Temp_Form.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUR"
                        Temp_Form.Pro_Param.Add(TXT_GRID.Text.Trim)
                        Temp_Form.Pro_Param.Add("TRUE")
                    ' In any other column (e.g. Amount), F12 only moves the current cell to the
                    ' first column of the last row, and no popup is shown.
                    Case Else
                        If dgv.RowCount > 0 Then
                            dgv.CurrentCell = dgv.Rows(dgv.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                With Temp_Form
                    Me.Controls.Add(Temp_Form)
                    'Location Of Dialog From RowHeader To Top
                    Dim rect As Rectangle = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, False)
                    If rect.Y > dgv.Height / 2 Then
                        .Size = New Size(dgv.Width - rect.Left, rect.Y)
                        ' The grid, tab control and selected tab offsets are added to turn the
                        ' cell's grid coordinates into form coordinates, because the popup is
                        ' added to the form's own Controls collection.
                        .Location = New Point(rect.X + dgv.Left + TC.Left + 3, dgv.Top + TC.Top + TC.SelectedTab.Top)
                    Else
                        'Location Of Dialog From RowHeader To Bottom
                        .Size = New Size(dgv.Width - rect.Left, dgv.Height - rect.Bottom + 1)
                        .Location = New Point(rect.X + dgv.Left + TC.Left + 3, rect.Y + rect.Height - 1 + dgv.Top + TC.Top + TC.SelectedTab.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' Same empty and single-row handling as the header popups: no rows closes the
                    ' popup with a warning, and one row is chosen automatically.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.W, MSG_KEY.L0012, New String() {})
                        Case 1
                            DoubleClick_KeyPress(Temp_Dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.E, MSG_KEY.L0009, {ex.Message})
        End Try
    End Sub
#End Region
End Class
