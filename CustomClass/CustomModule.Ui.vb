Namespace CustomClass
    Partial Module CustomModule
#Region "Enums"
        ''' <summary>
        ''' The values index ActName, so MyLog writes for example "Delete" for 3. A new value needs
        ''' its own entry in ActName at the same position.
        ''' </summary>
        Public Enum ActionType
            Add = 1 : Add_New = 1 : Insert = 1 : New_ = 1 : NewAct = 1
            Edit = 2 : EditAct = 2 : Update = 2
            Delete = 3 : DeleteAct = 3
            Post = 4
            Repost = 5
            Delete_Post = 6 : DeletePost = 6
        End Enum

        ''' <summary>
        ''' The values 1 to 8 index ActName in MyPermission, so for example View (7) is looked up as
        ''' "View" in ame_user_right.
        ''' </summary>
        Public Enum Permission
            Add = 1 : Add_Permission = 1 : Insert = 1 : New_ = 1 : NewPer = 1
            Edit = 2 : Edit_Permission = 2 : EditPer = 2 : UPDATE = 2 : Save = 2 : Write = 2 : USER = 2
            Delete = 3 : Del = 3 : Delete_ = 3 : Delete_Permission = 3 : DelPer = 3
            POST = 4
            REPOST = 5
            Delete_POST = 6 : Post_Delete = 6
            View = 7 : ViewPer = 7 : allow_access = 7
            Preview = 8
        End Enum

        ' The action names stored in ame_user_right and ame_sys_log, by ActionType / Permission value.
        Private ReadOnly ActName() As String = {"", "Add", "Edit", "Delete", "Post", "Repost", "Delete Post", "View", "Preview"}

        ''' <summary>
        ''' MyLog stores the member's name, not its number, so renaming a member changes the text
        ''' written to new log rows.
        ''' </summary>
        Public Enum ModuleType
            AR_IN_POS = 0 : Authorize = 1 : ITEM_CATEGORY = 2 : POS = 3 : POS_CARD = 4 : POS_CARD_TRAN = 5 : POS_Order = 6
            POS_OTLGRP = 7 : POS_PMT_MET = 8 : Shift = 9
        End Enum

        Public Enum ColumnType
            CheckBox = 0 : CHECK_COLUMN = 0
        End Enum

        ' Also slots of ARR_INDEX (AR_IN_POS.CopyPost.vb:42, :209).
        Public Enum FrmRep
            None = 0 : No = 0
            FormAccess = 1 : ReportAccess = 2 : Rep_List = 3 : DEFAULT_MODULE_NAME = 4 : Authorize = 5 : FRM_ACC_040 = 6
            FRM_MT_010 = 7 : FRM_POS_014 = 8 : MT_GEN_SET = 9 : MULTI_CURRENCY = 10 : POS = 11 : POS_LAYOUT_SET = 12
            POS_PMT_MET = 13 : AR_IN_POS_Rep = 14
            GL_JE = 31
            AR_IN_POS = 33
        End Enum

        ' The ARR_INDEX slot of each navigating form; Other is POS_SHIFT's, which it also sets as MODULE_MEMBERSHIP.CardType.
        Public Enum OFFSET
            AR_IN_POS = 33 : D010M001 = 37 : CARD_TYPE = 38 : Other = 39 : POS_CARD_TRAN = 40
        End Enum

        Public Enum MODULE_MEMBERSHIP
            CardType = 39
        End Enum

        Public Enum MyOperator
            Equal
        End Enum
#End Region

#Region "Controls"
        ' Controls and ToolStripItems alike.
        Public Sub EnableCtrl(Enable As Boolean, ParamArray Ctrl() As Object)
            ' C is an Object and is set late-bound, so anything with an Enabled property works. An
            ' item without one fails at run time.
            For Each C In Ctrl
                C.Enabled = Enable
            Next
        End Sub

        Public Sub VisibleCtrl(Visible As Boolean, ParamArray Ctrl() As Object)
            For Each C In Ctrl
                C.Visible = Visible
            Next
        End Sub

        ' With Flag, date pickers also go back to today.
        Public Sub ClearCtrl(Ctrl As Control(), Optional Flag As Boolean = False)
            ' A DateTimePicker is left as it is unless Flag is set. Any control not matched by the
            ' tests above, a TextBox or a Label for instance, gets empty Text.
            For Each C As Control In Ctrl
                If TypeOf C Is CheckBox Then
                    CType(C, CheckBox).Checked = False
                ElseIf TypeOf C Is ComboBox Then
                    CType(C, ComboBox).SelectedIndex = -1
                ElseIf TypeOf C Is DateTimePicker Then
                    If Flag Then CType(C, DateTimePicker).Value = Date.Now
                ElseIf TypeOf C Is DataGridView Then
                    CType(C, DataGridView).Rows.Clear()
                Else
                    C.Text = ""
                End If
            Next
        End Sub

        ' KeyPress filters: digits and control keys, plus one "." for DoubleInput.
        Public Sub DoubleInput(e As KeyPressEventArgs, sender As Object)
            ' A "." is accepted only while the sender's Text has none. Control characters such as
            ' Backspace always pass, and no minus sign can be typed, so negative numbers can't be
            ' entered this way.
            e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse (e.KeyChar = "."c AndAlso Not sender.Text.Contains(".")))
        End Sub

        Public Sub IntegerInput(e As KeyPressEventArgs, sender As Object)
            e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar))
        End Sub

        ' The main window's icon.
        Public Sub MyIcon(Frm As Form)
            ' When F is Nothing the form keeps its own icon.
            If F IsNot Nothing Then Frm.Icon = F.Icon
        End Sub

        ' An open MDI child of F named FormName, or Nothing.
        Public Function GetChild(FormName As String, FormText As String) As Form
            ' Without F no child can be found. Otherwise the first child whose Name equals
            ' FormName is returned.
            If F Is Nothing Then Return Nothing
            For Each Child As Form In F.MdiChildren
                If Child.Name = FormName Then Return Child
            Next
            Return Nothing
        End Function
#End Region

#Region "Grids"
        ' Widths in % of the grid (0 hides the column); the CheckCols become checkbox columns, the only ColumnType.
        Public Sub GridHeader(Dgv As DataGridView, Headers As String(), WidthsPct As Integer(), Optional CheckCols As String() = Nothing, Optional ColTypes As ColumnType() = Nothing, Optional X As Object = Nothing)
            ' Clearing first means a second call replaces the columns instead of adding to them.
            ' WidthsPct needs an entry for each header.
            Dgv.Columns.Clear()
            For i As Integer = 0 To Headers.Length - 1
                Dim Col As DataGridViewColumn
                ' The header text is also the column's Name, so CheckCols must list header texts.
                If CheckCols IsNot Nothing AndAlso CheckCols.Contains(Headers(i)) Then Col = New DataGridViewCheckBoxColumn Else Col = New DataGridViewTextBoxColumn
                Col.Name = Headers(i)
                Col.HeaderText = Headers(i)
                ' The width comes from the grid's width at the time of the call and is rounded to
                ' an Integer. For example, 33% of 750 px is 247.5, which becomes 248. Later
                ' resizing doesn't change it.
                If WidthsPct(i) = 0 Then Col.Visible = False Else Col.Width = Dgv.Width * WidthsPct(i) / 100
                Dgv.Columns.Add(Col)
            Next
        End Sub

        ''' <summary>
        ''' Columns are found by Name, so a name with no matching column fails.
        ''' </summary>
        Public Sub GridCellReadOnly([ReadOnly] As Boolean, Dgv As DataGridView, ParamArray Cols() As String)
            For Each C In Cols
                Dgv.Columns(C).ReadOnly = [ReadOnly]
            Next
        End Sub

        ' The columns stored for KeyWord in ame_sys_grid; tin_button columns get the grid's lookup button.
        Public Sub GridProperty(KeyWord As String, FormName As String, Dgv As DataGridView)
            Dgv.Columns.Clear()
            Dim Buttons As New List(Of Integer)
            ' Rows come sorted by int_line, so the stored order becomes the column order.
            For Each R As DataRow In GetTable("ame_sys_grid", "var_name,var_header,int_width,tin_check,tin_readonly,tin_button", "int_line", {"var_keyword", "=", KeyWord}).Rows
                ' The count is read before the Add, so it is the index the new column will get.
                If ToBoolean(R("tin_button")) Then Buttons.Add(Dgv.Columns.Count)
                Dim Col As DataGridViewColumn
                If ToBoolean(R("tin_check")) Then Col = New DataGridViewCheckBoxColumn Else Col = New DataGridViewTextBoxColumn
                Col.Name = R("var_name")
                Col.HeaderText = R("var_header")
                ' Here int_width is in pixels, unlike GridHeader's percentages. A width of 0 hides
                ' the column.
                If R("int_width") = 0 Then Col.Visible = False Else Col.Width = R("int_width")
                Col.ReadOnly = ToBoolean(R("tin_readonly"))
                Dgv.Columns.Add(Col)
            Next
            ' Only a CustomDataGridView gets the buttons, and its setter places the button on the
            ' current cell at once. On other grids tin_button has no effect.
            If TypeOf Dgv Is CustomDataGridView Then CType(Dgv, CustomDataGridView).ShowButtonIndex = Buttons.ToArray
        End Sub

        ' Paged procedures take Param as P1..Pn and the 1-based page as P(n+1), and return T0 the page's rows, T1(0)(0) the page count.
        Public Sub Pagination_GridView(Dgv As DataGridView, T_Page As ToolStripTextBox, L_Page As ToolStripMenuItem, Mode As Integer, Page As Integer)
            ' Mode 2 always starts at page 1. Any other mode keeps Page but raises it to at least
            ' 1.
            If Mode = 2 Then Page = 1 Else Page = Math.Max(Page, 1)
            Dim Ds As DataSet = PageSet(Page)
            ' The page count is never below 1, so an empty result still shows page 1 of 1.
            Dim Count As Integer = Math.Max(ToInt(Ds.Tables(1).Rows(0)(0)), 1)
            ' A second fetch happens only when it changes the page: in mode 4, or when Page is
            ' past the end. For example, page 7 of 5 fetches page 5 again, and mode 4 on page 1 of
            ' 3 fetches page 3.
            If (Mode = 4 OrElse Page > Count) AndAlso Page <> Count Then
                Page = Count
                Ds = PageSet(Page)
            End If
            Dgv.Rows.Clear()
            For Each R As DataRow In Ds.Tables(0).Rows
                ' Filled before it joins the grid, so loading raises no CellValueChanged (the screens count those as edits).
                Dim Row As New DataGridViewRow
                Row.CreateCells(Dgv)
                ' Fields are copied by position: field c goes to column c. Extra fields are
                ' ignored, and extra columns stay empty.
                For c As Integer = 0 To Math.Min(R.ItemArray.Length, Dgv.ColumnCount) - 1
                    If TypeOf Dgv.Columns(c) Is DataGridViewCheckBoxColumn Then Row.Cells(c).Value = ToBoolean(R(c)) Else Row.Cells(c).Value = R(c)
                Next
                Dgv.Rows.Add(Row)
            Next
            T_Page.Text = Page
            ' For example, "No record in page 1 of 1" or "12 record in page 2 of 3".
            L_Page.Text = If(Ds.Tables(0).Rows.Count = 0, "No", CStr(Ds.Tables(0).Rows.Count)) & " record in page " & Page & " of " & Count
        End Sub

        Private Function PageSet(Page As Integer) As DataSet
            Dim Args As New List(Of Object)
            ' Param and Pro_ProcedureName must be set before paging. For example, Param "A","B" on
            ' page 3 sends P1="A", P2="B", P3=3.
            For i As Integer = 0 To Param.Count - 1
                Args.Add("P" & (i + 1)) : Args.Add(Param(i))
            Next
            Args.Add("P" & (Param.Count + 1)) : Args.Add(Page)
            Return GetProcedure(Pro_ProcedureName, Args.ToArray)
        End Function

        ' Cmb(i) gets the names listed in ame_sys_type under Keys(i).
        Public Sub LoadSysType(KeyWord As String, Cmb As ComboBox(), Keys As String())
            ' Keys is read in step with Cmb, so it needs at least as many entries. Items follow
            ' int_sort.
            For i As Integer = 0 To Cmb.Length - 1
                Cmb(i).Items.Clear()
                For Each R As DataRow In GetTable("ame_sys_type", "var_name", "int_sort", {"var_type", "=", Keys(i)}).Rows
                    Cmb(i).Items.Add(R(0))
                Next
            Next
        End Sub
#End Region

#Region "Checks"
        ' True, after saying so, when Cond finds no row in TableName.
        Public Function InvalidTextBoxDatabase(Ctrl As Control, Label As String(), TableName As String, Field As String, ParamArray Cond() As Object) As Boolean
            ' The warning shows the first label and the control's trimmed text, then moves the
            ' focus back to the control.
            If Exist(TableName, Field, Cond) Then Return False
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid_Not_Exist, Label(0), Ctrl.Text.Trim)
            Ctrl.Focus()
            Return True
        End Function

        Public Function InvalidComboBox(Cmb As ComboBox, Label As String) As Boolean
            ' Only SelectedIndex counts, so text typed into an editable combo that matches no item
            ' is still treated as missing.
            If Cmb.SelectedIndex >= 0 Then Return False
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Field_Required, Label)
            Cmb.Focus()
            Return True
        End Function

        ' Equal: True when the grid has no lines.
        Public Function InvalidLineNumber(Dgv As DataGridView, Op As MyOperator) As Boolean
            ' The new-row line is not counted, so a grid that shows only that line is treated as
            ' having no lines.
            If Dgv.Rows.Cast(Of DataGridViewRow).Any(Function(r) Not r.IsNewRow) Then Return False
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Field_Required, "lines")
            Dgv.Focus()
            Return True
        End Function
#End Region

#Region "Record navigation"
        ' The slot value from which MOVE_N lands on ID: its 0-based position by var_id (or OrderBy), minus one.
        Public Function INDEX_NUM(TableName As String, ID As Object, Optional OrderBy As String = "") As Integer
            ' The order must match the one MOVE_N uses. Because i - 1 is returned, MOVE_N's + 1
            ' lands on i: for example, an ID at position 3 gives 2, and MOVE_N then reads row 3.
            ' An ID not found gives -1, so MOVE_N goes to the first row.
            Dim DT As DataTable = GetTable(TableName, "var_id", If(OrderBy = "", "var_id", OrderBy))
            For i As Integer = 0 To DT.Rows.Count - 1
                If NullOK(DT.Rows(i)(0)) = NullOK(ID) Then Return i - 1
            Next
            Return -1
        End Function

        Public Sub MOVE_F(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
            MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, 0)
        End Sub

        Public Sub MOVE_P(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
            ' Steps back one row but never below the first.
            MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Math.Max(ARR_INDEX(Slot) - 1, 0))
        End Sub

        Public Sub MOVE_N(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
            ' A step past the last row is pulled back to the last row by MoveTo.
            MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, ARR_INDEX(Slot) + 1)
        End Sub

        Public Sub MOVE_L(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
            ' Integer.MaxValue is never incremented; MoveTo clamps it to the last row.
            MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Integer.MaxValue)
        End Sub

        ' Reads row Index (kept within the rows) into Ctr, column by column, and keeps Index in ARR_INDEX(Slot).
        Private Sub MoveTo(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), Index As Integer)
            ' The count uses the same Cond as the row read. With no rows, the controls and the
            ' slot keep their old values.
            Dim Count As Integer = ToInt(GetTable(TableName, "COUNT(*)", , Cond).Rows(0)(0))
            If Count = 0 Then Exit Sub
            Index = Math.Min(Index, Count - 1)
            ' Field must list the columns in the order of Ctr, because Ctr(i) receives R(i). The
            ' row is picked with a LIMIT offset,1 clause after OrderBy.
            Dim R As DataRow = GetTable(TableName, Field, OrderBy & " LIMIT " & Index & ",1", Cond).Rows(0)
            For i As Integer = 0 To Ctr.Length - 1
                Dim V As Object = R(i)
                If TypeOf Ctr(i) Is DateTimePicker Then
                    ' A null date leaves the picker showing its previous value.
                    If Not IsDBNull(V) Then CType(Ctr(i), DateTimePicker).Value = V
                ElseIf TypeOf Ctr(i) Is CheckBox Then
                    CType(Ctr(i), CheckBox).Checked = ToBoolean(V)
                ElseIf TypeOf Ctr(i) Is ComboBox AndAlso CType(Ctr(i), ComboBox).DataSource IsNot Nothing Then
                    CType(Ctr(i), ComboBox).SelectedValue = V
                Else
                    Ctr(i).Text = NullOK(V)
                End If
            Next
            ' The clamped index is stored, so the next MOVE_P or MOVE_N steps from the row
            ' actually shown.
            ARR_INDEX(Slot) = Index
        End Sub
#End Region

#Region "Security, audit and system rules"
        ' True, after saying so, when UID may not do Perm on FormName: a POS ADMIN may do all, others what ame_user_right lists.
        Public Function MyPermission(Form As FrmRep, Perm As Permission, FormName As String) As Boolean
            ' The result is inverted: False means allowed. A user linked to the POS ADMIN app
            ' passes before any right is checked.
            If Exist("ame_user_app", "var_id", {"var_id", "=", UID, "AND", "var_appid", "=", "POS ADMIN"}) Then Return False
            ' ActName turns the permission into its stored action name, for example Delete (3)
            ' into "Delete".
            If Exist("ame_user_right", "var_id", {"var_id", "=", UID, "AND", "var_form", "=", FormName, "AND", "var_action", "=", ActName(Perm)}) Then Return False
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.MSG, "You have no right to " & ActName(Perm) & " in " & FormName & ".")
            Return True
        End Function

        Public Sub MyLog(Modul As ModuleType, Action As ActionType, Ref As String)
            ' Each call adds one row: the user, the module name, the action name, the reference
            ' and the current local time.
            InsertTable("ame_sys_log", "var_uid", UID, "var_module", Modul.ToString, "var_action", ActName(Action), "var_ref", Ref, "datt_date", Date.Now)
        End Sub

        ' True, after saying so, when ID is still referenced by a table and field that ame_sys_in_used lists for FormKey.
        Public Function SysInUsed(FormKey As String, ID As String) As Boolean
            ' The table and field pairs are checked one by one, and the first one that still holds
            ' ID stops the loop with its warning.
            For Each R As DataRow In GetTable("ame_sys_in_used", "var_table,var_field", , {"var_formkey", "=", FormKey}).Rows
                If Exist(R("var_table"), R("var_field"), {R("var_field"), "=", ID}) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.MSG, ID & " is in use (" & R("var_table") & ") and cannot be deleted.")
                    Return True
                End If
            Next
            Return False
        End Function

        ' The setting SYS_NEGATIVE: stock may not go below zero.
        Public Function SysNegative() As Boolean
            Return ToBoolean(GetTable("ame_sys_config", "var_name", , {"var_id", "=", "SYS_NEGATIVE"}).AsEnumerable.Select(Function(r) r(0)).FirstOrDefault)
        End Function

        ' Checks document ID's stock lines in pos_sys_tem_ar_in against ame_stock_bal, then clears them; True, after
        ' saying so, when SYS_NEGATIVE is on and an item would go below zero at its location.
        Public Function SysNegativeMsg(DocType As String, ID As String, Action As String) As Boolean
            ' Quantities are summed per location and item. MAX takes the single balance that the
            ' join repeats for each line, and a missing balance counts as 0. For example, a
            ' balance of 5 against lines of 3 and 4 gives -2, so that item is listed.
            Dim Lack As DataTable = GetTable("pos_sys_tem_ar_in T1 LEFT JOIN ame_stock_bal T2 ON T1.var_locid = T2.var_locid AND T1.var_iteid = T2.var_iteid",
                                               "T1.var_locid,T1.var_iteid", , {"T1.var_doc", "=", ID}, {"COALESCE(MAX(T2.dou_qty),0) - SUM(T1.dou_qty)", "<", 0}, "T1.var_locid,T1.var_iteid")
            ' The temporary lines are deleted before the setting is read, so they are cleared
            ' whether or not the check passes. Callers must write them again before each check.
            DeleteTable("pos_sys_tem_ar_in", "var_doc", "=", ID)
            ' Shortages are reported only while SYS_NEGATIVE is on.
            If Lack.Rows.Count = 0 OrElse Not SysNegative() Then Return False
            ' Each shortage appears as "item at location", and the action is lower-cased, for
            ' example "Post" becomes "post".
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.MSG, "Not enough stock to " & Action.ToLower & " " & DocType & " " & ID & ": " &
                            String.Join(", ", Lack.AsEnumerable.Select(Function(r) r(1) & " at " & r(0))))
            Return True
        End Function

        ' D plus the days of payment term TermID.
        Public Function SysDueDate(TermID As String, D As Date) As Date
            ' The term's int_day is added as whole days, so a 30-day term gives D plus 30.
            Return D.AddDays(ToInt(GetTable("ame_mt_pmt_term", "int_day", , {"var_id", "=", TermID}).AsEnumerable.Select(Function(r) r(0)).FirstOrDefault))
        End Function
#End Region
    End Module
End Namespace
