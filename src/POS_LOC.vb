' Maintains one location record's default point-of-sale settings: its names, contacts, receipt
' text, number prefixes, class, customer, posting accounts and logo. Picking an ID (modal dialog
' or inline grid) calls Load_Data, which fills every field from the database, or clears them all
' when nothing matches. Saving validates the inputs, updates ame_mt_loc, replaces the location's
' rows in ame_mt_acc_set and copies any staged logo to the configured image folder. Two fields are
' shared between handlers: CTRL records which textbox opened the inline grid, and UploadFile
' records whether a staged image should be copied on save. The prefix combos must be filled by
' Prefix before Load_Data runs, because Load_Data selects their items by value.
Imports CustomClass.CustomModule
Imports CustomClass.DIALOG
Imports CustomClass.SHOW
Imports System.IO
Imports MySql.Data.MySqlClient
Public Class POS_LOC
    ''' <summary>
    ''' Written by TextBox_KeyPress before the inline grid opens. Read by Temp_Form_Closing and
    ''' DoubleClick_KeyPress to send the chosen row and the focus back to the right textbox. Only
    ''' one value is kept, so it always follows the popup that was opened last.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' One member for each textbox that can open the inline lookup grid. T_CLA stands for T_CLA_ID;
    ''' every other member has the same name as its textbox.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_CLA
        T_CASH_ID
        T_SC_ID
        T_TIPS_ID
        T_REV_ID
        T_COGS_ID
        T_DIS_ID
        T_CUS
    End Enum
    ''' <summary>
    ''' Only the prefix combos are filled at load. All other fields stay as the designer left them
    ''' until a location ID is picked or entered.
    ''' </summary>
    Public Sub POS_LOC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        Prefix()
    End Sub
    Sub Prefix()
        ' A single procedure call returns the prefix rows of every type. The three filters below
        ' split that one table into separate combo sources.
        Dim DT As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' The filter compares the "Type" column as an Object against a string. If no row has a
        ' given type, CopyToDataTable throws and the rest of the load stops.
        C_INV_PRE.DataSource = DT.Rows.Cast(Of DataRow)().Where(Function(r) r("Type") = "AR-POS").CopyToDataTable
        C_INV_PRE.DisplayMember = "Format"
        ' "Module Id" is the value stored in ame_mt_loc (var_prefix, var_card_pre,
        ' var_card_tran_pre). Load_Data reselects each item from it, and the Save branch writes it
        ' back from SelectedValue.
        C_INV_PRE.ValueMember = "Module Id"
        C_CARD_PRE.DataSource = DT.Rows.Cast(Of DataRow)().Where(Function(r) r("Type") = "POS-CARD").CopyToDataTable
        C_CARD_PRE.DisplayMember = "Format"
        C_CARD_PRE.ValueMember = "Module Id"
        C_CARD_TRAN_PRE.DataSource = DT.Rows.Cast(Of DataRow)().Where(Function(r) r("Type") = "POS-CARD-TRAN").CopyToDataTable
        C_CARD_TRAN_PRE.DisplayMember = "Format"
        C_CARD_TRAN_PRE.ValueMember = "Module Id"
    End Sub
    ''' <summary>
    ''' Looks up the trimmed T_ID through POS_LOADING_LOC_DEF_SET and copies only the first returned
    ''' row into the form. When the row count is zero, every field is reset instead. Called after an
    ''' ID is chosen from the dialog or from the inline grid.
    ''' </summary>
    Private Sub Load_Data()
        Dim DT As DataTable = GetProcedure("POS_LOADING_LOC_DEF_SET", "P1", T_ID.Text.Trim).Tables(0)
        If DT.Rows.Count > 0 Then
            T_CLA_ID.Text = DT(0)("var_claid")
            T_CLA_NAME.Text = DT(0)("var_cla_name")
            ' Setting Checked raises K_REV_CheckedChanged when the value changes. That keeps the
            ' override account fields enabled or disabled to match the stored flag.
            K_REV.Checked = ToBoolean(DT(0)("tin_over_rev"))
            K_COGS.Checked = ToBoolean(DT(0)("tin_over_cogs"))
            K_DIS.Checked = ToBoolean(DT(0)("tin_over_dis"))
            T_CASH_ID.Text = DT(0)("Cash_ID")
            T_CASH_NAME.Text = DT(0)("Cash_Name")
            T_SC_ID.Text = DT(0)("SVC_ID")
            T_SC_NAME.Text = DT(0)("SVC_Name")
            T_TIPS_ID.Text = DT(0)("TIPS_ID")
            T_TIPS_NAME.Text = DT(0)("TIPS_Name")
            T_REV_ID.Text = DT(0)("REVENUE_ID")
            T_REV_NAME.Text = DT(0)("REVENUE_Name")
            T_COGS_ID.Text = DT(0)("COGS_ID")
            T_COGS_NAME.Text = DT(0)("COGS_Name")
            T_DIS_ID.Text = DT(0)("DIS_ID")
            T_DIS_NAME.Text = DT(0)("DIS_Name")
            T_NAME.Text = DT(0)("var_name")
            T_NAME_KH.Text = DT(0)("var_name_kh")
            T_TEL1.Text = DT(0)("var_tel1")
            T_TEL2.Text = DT(0)("var_tel2")
            T_WIFI.Text = DT(0)("var_wifi")
            ' These item lookups only work because Prefix has already bound the combos, using
            ' "Module Id" as the value member.
            C_INV_PRE.SelectedValue = DT(0)("var_prefix")
            C_CARD_PRE.SelectedValue = DT(0)("var_card_pre")
            C_CARD_TRAN_PRE.SelectedValue = DT(0)("var_card_tran_pre")
            T_ADDR.Text = DT(0)("var_addr")
            T_INV_FOOTER.Text = DT(0)("var_inv_footer")
            T_CUS.Text = DT(0)("var_cusid")
            T_CUS_NAME.Text = DT(0)("var_cusname")
            K_DEF.Checked = ToBoolean(DT(0)("tin_default"))
            K_SERVER.Checked = ToBoolean(DT(0)("tin_server"))
            ' LoadIMG stages the stored logo locally and sets UploadFile. A later save therefore
            ' copies the image back unless it is removed first.
            LoadIMG(DT(0)("var_inv_logo"))
        Else
            T_CLA_ID.Text = ""
            T_CLA_NAME.Text = ""
            K_REV.Checked = False
            K_COGS.Checked = False
            K_DIS.Checked = False
            T_CASH_ID.Text = ""
            T_CASH_NAME.Text = ""
            T_SC_ID.Text = ""
            T_SC_NAME.Text = ""
            T_TIPS_ID.Text = ""
            T_TIPS_NAME.Text = ""
            T_REV_ID.Text = ""
            T_REV_NAME.Text = ""
            T_COGS_ID.Text = ""
            T_COGS_NAME.Text = ""
            T_DIS_ID.Text = ""
            T_DIS_NAME.Text = ""
            T_NAME.Text = ""
            T_NAME_KH.Text = ""
            T_CUS.Text = ""
            T_CUS_NAME.Text = ""
            K_DEF.Checked = False
            K_SERVER.Checked = False
            T_TEL1.Text = ""
            T_TEL2.Text = ""
            T_WIFI.Text = ""
            C_INV_PRE.SelectedIndex = -1
            C_CARD_PRE.SelectedIndex = -1
            C_CARD_TRAN_PRE.SelectedIndex = -1
            T_ADDR.Text = ""
            T_INV_FOOTER.Text = ""
            ' An empty name sends LoadIMG down its clearing branch, which also sets UploadFile to
            ' False.
            LoadIMG("")
        End If
    End Sub
    ''' <summary>
    ''' Each button opens a modal DIALOG with a procedure name and two parameters: the field's
    ''' current trimmed text and the string "TRUE". On OK, cell 0 of the first selected row becomes
    ''' the ID and cell 1 becomes the name. Any exception, such as an OK with no selected row, is
    ''' caught and reported through Loading_Message.
    ''' </summary>
    Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CLA.Click, B_CASH.Click, B_SC.Click, B_TIPS.Click,
                                                                                                    B_REV.Click, B_COGS.Click, B_DIS.Click, B_ID.Click, B_CUS.Click
        Try
            If sender Is B_CLA Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    ' Only an OK result changes the fields; cancelling leaves the current ID and
                    ' name as they were.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_CLA_ID.Text = .Cells(0).Value
                            T_CLA_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_CASH Then
                Dim DIA As New DIALOG
                With DIA
                    ' The six account buttons all use AME_PRO_DIALOG_MT_ACC. They differ only in
                    ' which ID and name pair they read and write.
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_CASH_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_CASH_ID.Text = .Cells(0).Value
                            T_CASH_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_SC Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_SC_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_SC_ID.Text = .Cells(0).Value
                            T_SC_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_TIPS Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_TIPS_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_TIPS_ID.Text = .Cells(0).Value
                            T_TIPS_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_REV Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_REV_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_REV_ID.Text = .Cells(0).Value
                            T_REV_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_COGS Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_COGS_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_COGS_ID.Text = .Cells(0).Value
                            T_COGS_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_DIS Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_DIS_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_DIS_ID.Text = .Cells(0).Value
                            T_DIS_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            ElseIf sender Is B_ID Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            ' Only the ID cell is used here. Load_Data then refills the whole form
                            ' from the database, which discards any unsaved edits.
                            T_ID.Text = .Cells(0).Value
                            Load_Data()
                        End With
                    End If
                End With
            ElseIf sender Is B_CUS Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_CUS.Text = .Cells(0).Value
                            T_CUS_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            ' Errors from any branch end here, so a failed lookup never leaves the form half
            ' closed.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Failed, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Enter (character 13) in a lookup textbox embeds a SHOW form under that textbox as a
    ''' child control, with a grid of matches. The grid's double-click and Enter key both lead to
    ''' DoubleClick_KeyPress, and closing the popup returns focus through Temp_Form_Closing. Other
    ''' keys pass through untouched.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_CLA_ID.KeyPress, T_ID.KeyPress, T_CUS.KeyPress,
                                                                                            T_CASH_ID.KeyPress, T_SC_ID.KeyPress, T_TIPS_ID.KeyPress,
                                                                                            T_REV_ID.KeyPress, T_COGS_ID.KeyPress, T_DIS_ID.KeyPress

        Try
            If e.KeyChar = Chr(13) Then
                ' sender is typed as Object, so Left, Bottom and Text are resolved late bound at
                ' run time.
                Dim LEF As Integer = sender.Left
                Dim SHW As New SHOW
                ' With TopLevel False the form can be placed inside this form's Controls
                ' collection, positioned in this form's coordinates.
                SHW.TopLevel = False
                SHW.Pro_TextBox = sender
                ' The anchor values are distinct bit flags, so adding them gives the same result
                ' as combining them with Or.
                SHW.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                ' Subtracting 1 makes the popup overlap the textbox's bottom border by one pixel.
                SHW.Location = New Point(LEF, sender.Bottom - 1)
                ' The width always runs from the textbox's left edge to T_CLA_NAME's right edge.
                ' For example, with a Left of 120 and a Right of 520, the popup is 400 wide, and
                ' its right edge lines up with T_CLA_NAME whichever field opened it.
                SHW.Width = T_CLA_NAME.Right - LEF

                ' The grid is found by the control name "dgv". Handlers are attached to each new
                ' SHOW instance, so every popup gets exactly one set.
                Dim DGV As CustomDataGridView = SHW.Controls("dgv") : AddHandler SHW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                ' CTRL is set here, before Show. The zero-row path closes the popup immediately,
                ' and its FormClosing handler already needs CTRL to know where focus goes.
                If sender Is T_CASH_ID Then
                    CTRL = CTRL_KEYPRESS.T_CASH_ID
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    SHW.Pro_Param.Add(T_CASH_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_SC_ID Then
                    CTRL = CTRL_KEYPRESS.T_SC_ID
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    SHW.Pro_Param.Add(T_SC_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_TIPS_ID Then
                    CTRL = CTRL_KEYPRESS.T_TIPS_ID
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    SHW.Pro_Param.Add(T_TIPS_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_REV_ID Then
                    CTRL = CTRL_KEYPRESS.T_REV_ID
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    SHW.Pro_Param.Add(T_REV_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_COGS_ID Then
                    CTRL = CTRL_KEYPRESS.T_COGS_ID
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    SHW.Pro_Param.Add(T_COGS_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_DIS_ID Then
                    CTRL = CTRL_KEYPRESS.T_DIS_ID
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    SHW.Pro_Param.Add(T_DIS_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CLA_ID Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                    SHW.Pro_Param.Add(T_CLA_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    SHW.Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                    SHW.Pro_Param.Add(T_ID.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CUS Then
                    CTRL = CTRL_KEYPRESS.T_CUS
                    SHW.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                    SHW.Pro_Param.Add(T_CUS.Text.Trim)
                    SHW.Pro_Param.Add("TRUE")
                End If

                ' The popup is added to Controls before Show. DoubleClick_KeyPress finds it again
                ' by the name "SHOW" in this collection.
                With SHW
                    Me.Controls.Add(SHW)
                    .BringToFront()
                    .Show()
                    .dgv.Focus()
                    ' The row count is read after Show and focus, so it reflects the rows the grid
                    ' holds once displayed. Zero rows close the popup with a "nothing retrieved"
                    ' message. Exactly one row is picked at once, as if it had been
                    ' double-clicked. Two or more rows wait for the user.
                    Select Case .dgv.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Retrieved_No)
                        Case 1
                            ' The single row is picked only if it is also selected; with no
                            ' selected row, DoubleClick_KeyPress does nothing and the popup stays
                            ' open.
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' Failures while building or showing the popup are reported rather than raised.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Failed, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs whenever an inline popup closes, whether after a pick or after an empty result. It puts
    ''' the caret back in the textbox that opened the popup, chosen through CTRL.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA_ID.Focus()
            Case CTRL_KEYPRESS.T_CASH_ID
                T_CASH_ID.Focus()
            Case CTRL_KEYPRESS.T_SC_ID
                T_SC_ID.Focus()
            Case CTRL_KEYPRESS.T_TIPS_ID
                T_TIPS_ID.Focus()
            Case CTRL_KEYPRESS.T_REV_ID
                T_REV_ID.Focus()
            Case CTRL_KEYPRESS.T_COGS_ID
                T_COGS_ID.Focus()
            Case CTRL_KEYPRESS.T_DIS_ID
                T_DIS_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Header clicks report an index of -1, so only double-clicks on data cells make a pick.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Shared by the double-click, the Enter key and the single-row auto-pick. It copies cell 0 and
    ''' cell 1 of the first selected row into the pair chosen by CTRL, then closes the popup, which
    ''' returns focus to the textbox.
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)
        ' Looked up by name instead of kept in a field, because the popup is a new instance each
        ' time.
        Dim SHW As Form = CType(Me.Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = sender

        If DGV.SelectedRows.Count > 0 Then
            With DGV.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_CLA
                        T_CLA_ID.Text = .Cells(0).Value
                        T_CLA_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_CASH_ID
                        T_CASH_ID.Text = .Cells(0).Value
                        T_CASH_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_SC_ID
                        T_SC_ID.Text = .Cells(0).Value
                        T_SC_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_TIPS_ID
                        T_TIPS_ID.Text = .Cells(0).Value
                        T_TIPS_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_REV_ID
                        T_REV_ID.Text = .Cells(0).Value
                        T_REV_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_COGS_ID
                        T_COGS_ID.Text = .Cells(0).Value
                        T_COGS_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_DIS_ID
                        T_DIS_ID.Text = .Cells(0).Value
                        T_DIS_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_CUS
                        T_CUS.Text = .Cells(0).Value
                        T_CUS_NAME.Text = .Cells(1).Value
                        SHW.Close()
                    Case CTRL_KEYPRESS.T_ID
                        T_ID.Text = .Cells(0).Value
                        ' For the location ID, the whole form is reloaded before the popup closes.
                        ' The refocus on T_ID therefore happens with the loaded data already in
                        ' place.
                        Load_Data()
                        SHW.Close()
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Only Enter makes a pick; every other key keeps its normal grid behaviour.
    ''' </summary>
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Each checkbox enables its own override account textbox and button. The Save branch writes
    ''' the matching ame_mt_acc_set row only while the box is checked.
    ''' </summary>
    Private Sub K_REV_CheckedChanged(sender As Object, e As EventArgs) Handles K_REV.CheckedChanged, K_COGS.CheckedChanged, K_DIS.CheckedChanged
        If sender Is K_REV Then
            T_REV_ID.Enabled = K_REV.Checked
            B_REV.Enabled = K_REV.Checked
        ElseIf sender Is K_COGS Then
            T_COGS_ID.Enabled = K_COGS.Checked
            B_COGS.Enabled = K_COGS.Checked
        ElseIf sender Is K_DIS Then
            T_DIS_ID.Enabled = K_DIS.Checked
            B_DIS.Enabled = K_DIS.Checked
        End If
    End Sub
    ''' <summary>
    ''' M_SAVE validates and then writes; MS_CLOSE only closes the form. Every failed check shows a
    ''' warning, moves focus to the offending control and leaves without writing anything.
    ''' </summary>
    Private Sub MS_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MS_CLOSE.Click, M_SAVE.Click
        If sender Is M_SAVE Then
            ' A True result from MyPermission for this form's upper-cased name ends the save
            ' before any check runs.
            If MyPermission(FrmRep.None, Permission.Write, UCase(Name)) = True Then Exit Sub
            ' The location must already exist in ame_mt_loc. This form only updates location rows
            ' and never inserts one.
            If GetTable("ame_mt_loc", "var_id", , {"var_id", "=", T_ID.Text.Trim}).Rows.Count <= 0 Then
                MsgBox("Invalid Location ID!", MsgBoxStyle.Exclamation, "WARNING") : T_ID.Focus() : Exit Sub
            End If
            ' A SelectedIndex of -1 means no prefix item is chosen, for example after Load_Data
            ' cleared the combos. Each of the three combos is required.
            If C_INV_PRE.SelectedIndex < 0 Then
                MsgBox("Invalid Invoice Prefix!", MsgBoxStyle.Exclamation, "WARNING") : C_INV_PRE.Focus() : Exit Sub
            End If
            If C_CARD_PRE.SelectedIndex < 0 Then
                MsgBox("Invalid Card Prefix!", MsgBoxStyle.Exclamation, "WARNING") : C_CARD_PRE.Focus() : Exit Sub
            End If
            If C_CARD_TRAN_PRE.SelectedIndex < 0 Then
                MsgBox("Invalid Card Transaction Prefix!", MsgBoxStyle.Exclamation, "WARNING") : C_CARD_TRAN_PRE.Focus() : Exit Sub
            End If
            ' The class and the three always-written accounts are checked only when filled in, and
            ' only against active rows (tin_inactive = 0). The customer is checked without a blank
            ' test.
            If T_CLA_ID.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_CLA_ID, {"Class"}, "ame_mt_cla", "var_id", {"var_id", "=", T_CLA_ID.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Exit Sub
            If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "ame_mt_cus", "var_id", {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Exit Sub
            If T_CASH_ID.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_CASH_ID, {"Cash Account"}, "ame_mt_acc", "var_id", {"var_id", "=", T_CASH_ID.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Exit Sub
            If T_SC_ID.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_SC_ID, {"Service Charge Account"}, "ame_mt_acc", "var_id", {"var_id", "=", T_SC_ID.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Exit Sub
            If T_TIPS_ID.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_TIPS_ID, {"Tips Account"}, "ame_mt_acc", "var_id", {"var_id", "=", T_TIPS_ID.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Exit Sub
            ' The first array selects the row by ID; the rest are column and value pairs. The logo
            ' column gets the ID plus the staged file's extension. For example, ID "L01" with a
            ' staged image ending in "1.png" stores "L01.png", the same name UploadIMG gives the
            ' copied file. With no image location it stores an empty value.
            UpdateTable("ame_mt_loc", {"var_id", "=", T_ID.Text.Trim},
                        "var_claid", T_CLA_ID.Text.Trim,
                        "tin_over_rev", K_REV.Checked,
                        "tin_over_cogs", K_COGS.Checked,
                        "tin_over_dis", K_DIS.Checked,
                        "var_name", T_NAME.Text.Trim,
                        "var_name_kh", T_NAME_KH.Text.Trim,
                        "var_tel1", T_TEL1.Text.Trim,
                        "var_tel2", T_TEL2.Text.Trim,
                        "var_wifi", T_WIFI.Text.Trim,
                        "var_prefix", C_INV_PRE.SelectedValue.ToString,
                        "var_inv_footer", T_INV_FOOTER.Text.Trim,
                        "var_addr", T_ADDR.Text.Trim,
                        "var_card_pre", C_CARD_PRE.SelectedValue.ToString,
                        "var_card_tran_pre", C_CARD_TRAN_PRE.SelectedValue.ToString,
                        "var_inv_logo", If(NullOK(P_PIC.ImageLocation) = "", "", T_ID.Text.Trim & Path.GetExtension(P_PIC.ImageLocation)),
                        "var_cusid", T_CUS.Text.Trim,
                        "tin_default", K_DEF.Checked,
                        "tin_server", K_SERVER.Checked)
            ' Only the location being saved keeps the default flag once this runs; the same holds
            ' for the server flag on the next line. The other rows are cleared only when this
            ' location's box is checked.
            If K_DEF.Checked = True Then UpdateTable("ame_mt_loc", {"var_id", "<>", T_ID.Text.Trim}, "tin_default", 0)
            If K_SERVER.Checked = True Then UpdateTable("ame_mt_loc", {"var_id", "<>", T_ID.Text.Trim}, "tin_server", 0)
            ' Each account type is replaced by deleting and then inserting the row keyed by type
            ' and location ID, with the subgroup "DEFAULT". The cash, service and tips rows are
            ' rewritten on every save, even with a blank account ID.
            DeleteTable("ame_mt_acc_set", "var_type", "=", "CASH-RCP", "AND", "var_groupid", "=", T_ID.Text.Trim)
            InsertTable("ame_mt_acc_set", "var_type", "CASH-RCP", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_CASH_ID.Text.Trim)
            DeleteTable("ame_mt_acc_set", "var_type", "=", "POS-SVC", "AND", "var_groupid", "=", T_ID.Text.Trim)
            InsertTable("ame_mt_acc_set", "var_type", "POS-SVC", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_SC_ID.Text.Trim)
            DeleteTable("ame_mt_acc_set", "var_type", "=", "POS-TIPS", "AND", "var_groupid", "=", T_ID.Text.Trim)
            InsertTable("ame_mt_acc_set", "var_type", "POS-TIPS", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_TIPS_ID.Text.Trim)
            ' The three override rows are replaced only while their checkbox is ticked. When it is
            ' unticked, any existing row of that type is left unchanged.
            If K_REV.Checked = True Then
                DeleteTable("ame_mt_acc_set", "var_type", "=", "REVENUE", "AND", "var_groupid", "=", T_ID.Text.Trim)
                InsertTable("ame_mt_acc_set", "var_type", "REVENUE", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_REV_ID.Text.Trim)
            End If
            If K_COGS.Checked = True Then
                DeleteTable("ame_mt_acc_set", "var_type", "=", "COGS", "AND", "var_groupid", "=", T_ID.Text.Trim)
                InsertTable("ame_mt_acc_set", "var_type", "COGS", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_COGS_ID.Text.Trim)
            End If
            If K_DIS.Checked = True Then
                DeleteTable("ame_mt_acc_set", "var_type", "=", "DISC-AR-IN", "AND", "var_groupid", "=", T_ID.Text.Trim)
                InsertTable("ame_mt_acc_set", "var_type", "DISC-AR-IN", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "DEFAULT", "var_accid", T_DIS_ID.Text.Trim)
            End If
            ' Runs after the database writes. It copies the staged logo only when UploadFile is
            ' True.
            UploadIMG()
            MsgBox("POS Location Default Setting Saving Success!", MsgBoxStyle.Information, AppMsg)
        ElseIf sender Is MS_CLOSE Then
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the typed class ID without any filter on tin_inactive. A match replaces both boxes
    ''' with the stored ID and name. No match, including a blank ID, clears both, so the name can
    ''' never describe a different ID.
    ''' </summary>
    Private Sub T_CLA_ID_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles T_CLA_ID.Leave
        Dim DT = GetTable("ame_mt_cla", "COALESCE(var_id,'') AS 'var_id',COALESCE(var_name,'') AS 'var_name'", , {"var_id", "=", T_CLA_ID.Text.Trim})
        If DT.Rows.Count > 0 Then
            T_CLA_ID.Text = DT(0)(0)
            T_CLA_NAME.Text = DT(0)(1)
        Else
            T_CLA_ID.Text = ""
            T_CLA_NAME.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' The same normalisation for the six account textboxes: one query against ame_mt_acc using the
    ''' sender's trimmed text, then the result goes to the pair that matches the sender.
    ''' </summary>
    Private Sub T_CASH_ID_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles T_CASH_ID.Leave, T_SC_ID.Leave, T_TIPS_ID.Leave,
                                                                                        T_REV_ID.Leave, T_COGS_ID.Leave, T_DIS_ID.Leave
        ' COALESCE turns null ID and name columns into empty strings before they are assigned to
        ' the textboxes.
        Dim DT = GetTable("ame_mt_acc", "COALESCE(var_id,'') AS 'var_id',COALESCE(var_name,'') AS 'var_name'", , {"var_id", "=", sender.Text.Trim})
        If DT.Rows.Count > 0 Then
            If sender Is T_CASH_ID Then
                T_CASH_ID.Text = DT(0)(0)
                T_CASH_NAME.Text = DT(0)(1)
            ElseIf sender Is T_SC_ID Then
                T_SC_ID.Text = DT(0)(0)
                T_SC_NAME.Text = DT(0)(1)
            ElseIf sender Is T_TIPS_ID Then
                T_TIPS_ID.Text = DT(0)(0)
                T_TIPS_NAME.Text = DT(0)(1)
            ElseIf sender Is T_REV_ID Then
                T_REV_ID.Text = DT(0)(0)
                T_REV_NAME.Text = DT(0)(1)
            ElseIf sender Is T_COGS_ID Then
                T_COGS_ID.Text = DT(0)(0)
                T_COGS_NAME.Text = DT(0)(1)
            ElseIf sender Is T_DIS_ID Then
                T_DIS_ID.Text = DT(0)(0)
                T_DIS_NAME.Text = DT(0)(1)
            End If
        Else
            If sender Is T_CASH_ID Then
                T_CASH_ID.Text = ""
                T_CASH_NAME.Text = ""
            ElseIf sender Is T_SC_ID Then
                T_SC_ID.Text = ""
                T_SC_NAME.Text = ""
            ElseIf sender Is T_TIPS_ID Then
                T_TIPS_ID.Text = ""
                T_TIPS_NAME.Text = ""
            ElseIf sender Is T_REV_ID Then
                T_REV_ID.Text = ""
                T_REV_NAME.Text = ""
            ElseIf sender Is T_COGS_ID Then
                T_COGS_ID.Text = ""
                T_COGS_NAME.Text = ""
            ElseIf sender Is T_DIS_ID Then
                T_DIS_ID.Text = ""
                T_DIS_NAME.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the shared image directory from ame_sys_config (IMG_PATH, first row, first column) and
    ''' continues only if that directory exists. The chosen file is staged locally, not uploaded;
    ''' UploadIMG copies it on save.
    ''' </summary>
    Sub MyAttachCTMS_Click(sender As Object, e As EventArgs) Handles CTMS_ATTACH.Click
        Dim imgpath As String : imgpath = GetTable("ame_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)
        If DirectoryExists(imgpath) = True Then
            Dim ofd As New OpenFileDialog
            ofd.Filter = "(Image Files)|*.jpg;*.jpeg;*.jpe;*.png;*.bmp;*.gif;*.ico|" & _
                          "JPEG |*.jpg;*.jpeg;*.jpe|PNG |*.png|BMP |*.bmp|GIF |*.gif|ICO |*.ico"
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim tmppath = Application.StartupPath & "\File\IMG\MT_LOC"
                ' The staging folder is wiped and recreated, so it holds at most the one image
                ' attached last.
                If DirectoryExists(tmppath) = True Then My.Computer.FileSystem.DeleteDirectory(tmppath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                My.Computer.FileSystem.CreateDirectory(tmppath)

                If Path.GetDirectoryName(ofd.FileName) <> tmppath Then
                    ' The staged copy is always named "1" plus the original extension. For
                    ' example, "logo.png" becomes "...\File\IMG\MT_LOC\1.png".
                    tmppath = tmppath & "\1" & Path.GetExtension(ofd.FileName)
                    My.Computer.FileSystem.CopyFile(ofd.FileName, tmppath, True)
                Else
                    tmppath = tmppath & "\1" & Path.GetExtension(ofd.FileName)
                End If
                ' The target picture box is taken from the control that opened the context menu,
                ' not from P_PIC directly.
                Dim pic As PictureBox : pic = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
                ' The picture now shows the staged file, and UploadFile marks it for copying on
                ' the next save.
                pic.ImageLocation = tmppath : UploadFile = True
            End If
        Else
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        End If
    End Sub
    ''' <summary>
    ''' Opens the current image with the shell's default handler. If the file no longer exists, the
    ''' picture's location is cleared instead. Any exception is silently ignored.
    ''' </summary>
    Sub MyAttachPic_Click(sender As Object, e As EventArgs) Handles P_PIC.Click, CTMS_OPEN.Click
        Try
            If FileExists(P_PIC.ImageLocation) Then
                System.Diagnostics.Process.Start(P_PIC.ImageLocation, False)
            Else
                P_PIC.ImageLocation = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the staging folder and clears the picture. A later save then stores an empty logo
    ''' name and skips the copy. Files already copied into IMG_PATH are not touched.
    ''' </summary>
    Sub MyRemove_Click(sender As Object, e As EventArgs) Handles CTMS_REMOVE.Click
        Dim pic As PictureBox : pic = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
        Dim tmppath = Application.StartupPath & "\File\IMG\MT_LOC"
        If DirectoryExists(tmppath) = True Then My.Computer.FileSystem.DeleteDirectory(tmppath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        ' Image is cleared too: Mono keeps an image loaded from ImageLocation when ImageLocation is cleared.
        pic.ImageLocation = Nothing : pic.Image = Nothing : UploadFile = False
    End Sub
    ''' <summary>
    ''' True when the staging folder holds an image to copy on save. It is set by the attach handler
    ''' and by LoadIMG when a stored logo is found, and cleared by remove and by LoadIMG's empty
    ''' branches.
    ''' </summary>
    Dim UploadFile As Boolean = False
    ''' <summary>
    ''' Copies every file in the staging folder into IMG_PATH\MT_LOC, named with the trimmed
    ''' location ID plus the file's own extension and overwriting any existing file. Because staging
    ''' holds a single "1.ext", the result matches the var_inv_logo value the save just wrote.
    ''' Re-saving an unchanged logo rewrites the same file.
    ''' </summary>
    Sub UploadIMG()
        Dim imgname = Application.StartupPath & "\File\IMG\MT_LOC"
        Dim imgpath As String = GetTable("ame_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)
        ' Both conditions are required: the configured folder must exist and an image must be
        ' marked for upload. Otherwise nothing is copied.
        If DirectoryExists(imgpath) = True And UploadFile = True Then
            imgpath = imgpath & "\MT_LOC"
            If DirectoryExists(imgname) = True Then
                ' The MT_LOC subfolder is created on first use.
                If DirectoryExists(imgpath) = False Then My.Computer.FileSystem.CreateDirectory(imgpath)
                My.Computer.FileSystem.GetFiles(imgname).ToList.ForEach(Sub(P) My.Computer.FileSystem.CopyFile(P, imgpath & "\" & T_ID.Text.Trim & Path.GetExtension(P), True))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes the stored file name, declared without a type so it is an Object. An empty name, or a
    ''' name whose file is missing under IMG_PATH\MT_LOC, clears the picture and UploadFile.
    ''' Otherwise the file is copied into a freshly emptied staging folder as "1" plus its
    ''' extension, and the picture shows that local copy.
    ''' </summary>
    Private Sub LoadIMG(ByVal VAR_IMG)
        If VAR_IMG = "" Then
            P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing : UploadFile = False
        Else
            Dim imgpath As String = GetTable("ame_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)
            ' For example, a stored name of "L01.jpg" resolves to "<IMG_PATH>\MT_LOC\L01.jpg".
            imgpath = imgpath & "\MT_LOC\" & VAR_IMG
            If FileExists(imgpath) Then
                Dim imgname = Application.StartupPath & "\File\IMG\MT_LOC"
                If DirectoryExists(imgname) = True Then My.Computer.FileSystem.DeleteDirectory(imgname, FileIO.DeleteDirectoryOption.DeleteAllContents)
                My.Computer.FileSystem.CreateDirectory(imgname)
                imgname = imgname & "\1" & Path.GetExtension(imgpath)
                My.Computer.FileSystem.CopyFile(imgpath, imgname, True)
                ' UploadFile is set to True here, so saving without changing the image copies the
                ' staged file back under the location's ID.
                P_PIC.ImageLocation = imgname : UploadFile = True
            Else
                ' With the location cleared, a save made afterwards writes an empty var_inv_logo
                ' for this location.
                P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing : UploadFile = False
            End If
        End If
    End Sub
End Class
