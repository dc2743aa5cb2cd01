' Routes the receipt form's record navigation buttons, menu items, lookup buttons and Enter
' keypresses in lookup text boxes to their handlers. The navigation buttons move through MOVE_F,
' MOVE_P, MOVE_N or MOVE_L using the form's OFFSET.AR_IN_POS slot, then reload through Pagination.
' Lookup buttons open a modal DIALOG that runs a named procedure, filtered by the box's current
' text, and copy the chosen row's cells back into the form. Pressing Enter instead embeds a SHOW
' grid under the text box and records the active field in CTRL, so the shared popup handlers know
' where a pick belongs. Failures in these paths are reported through Loading_Message rather than
' raised.
Imports CustomClass

Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Condition array handed unchanged to every MOVE_ navigation call, together with the table,
    ''' field and order settings; this file only reads it.
    ''' </summary>
    Dim Cond As Object()

#Region "Pagination"
    ''' <summary>
    ''' One handler serves all four navigation buttons and picks the direction by sender identity,
    ''' so any sender other than B_F, B_P or B_N falls through to MOVE_L.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_L.Click, B_N.Click, B_P.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.AR_IN_POS, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.AR_IN_POS, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.AR_IN_POS, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.AR_IN_POS, Ctr, Cond, 0)
            End If
            ' Runs after whichever move was made and passes the trimmed T_ID and C_TYPE text as
            ' they stand once the move returns.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            ' An exception from either the move or the reload skips the rest and is shown as a
            ' business error.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Biz, ex.Message)
        End Try
    End Sub
#End Region

#Region "Menu"
    ''' <summary>
    ''' Has no Try block, so an exception thrown by any Click_ routine or by the dialogs below
    ''' reaches the caller of the event.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click _
        , M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_ATTACH.Click _
        , M_IMP.Click, M_EXP.Click, M_CLOSE.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog gets the folder key "POS_AR_IN" and the current trimmed id as its
            ' two parameters.
            Dim MT_UPLOAD As New MT.MT_UPLOAD
            With MT_UPLOAD
                .Param.Add("POS_AR_IN")
                .Param.Add(Me.T_ID.Text.Trim)
                .ShowDialog()
            End With
            ' Called after the dialog closes whatever its result, with the same key and id joined
            ' by a backslash and with the M_ATTACH item itself passed in.
            MyAttachFile("POS_AR_IN\" & Me.T_ID.Text.Trim, "", M_ATTACH)
        ElseIf sender Is M_IMP Then
            Dim IE_FORM As IE.SYS_IE
            ' Import and export build the same SYS_IE form and differ only in the IMP_EXP mode
            ' they pass.
            IE_FORM = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.POS_SALE_INVOICE, "POS sales invoicing")
            IE_FORM.Text = "POS Sales Invoicing"
            IE_FORM.ShowDialog()
        ElseIf sender Is M_EXP Then
            Dim IE_FORM As IE.SYS_IE
            IE_FORM = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.POS_SALE_INVOICE, "POS sales invoicing")
            IE_FORM.Text = "POS Sales Invoicing"
            IE_FORM.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Button"
    ''' <summary>
    ''' Each branch builds a DIALOG, names the procedure to run and passes the trimmed text of the
    ''' matching box as the first parameter; every branch except B_ID also passes "TRUE". On OK it
    ''' reads SelectedRows(0), so the dialog is expected to return with a row selected.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click _
        , B_CUS.Click, B_EMP.Click, B_STA.Click, B_LOC.Click, B_SALE_MAN.Click, B_PRI_COD.Click, B_SHIFT.Click
        Try
            If sender Is B_ID Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_AR_IN"
                    .Pro_Param.Add(Me.T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Stores the chosen record's index in this form's ARR_INDEX slot; the B_N
                        ' click then goes through Pagination_Click, so MOVE_N and Pagination load
                        ' the record rather than this code filling fields itself.
                        ARR_INDEX(OFFSET.AR_IN_POS) = INDEX_NUM("pos_ar_in", DR.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
                ' Each dialog is disposed right after use, whether or not OK was chosen.
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_CUS Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(Me.T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_CUS.Text = DR.Cells(0).Value
                        Me.T_CUS_NAME.Text = DR.Cells(1).Value
                        ' Besides the code and name, the customer pick reads cells by column name,
                        ' "Price Code" and "Currency", so the procedure's result must carry
                        ' columns with those exact names.
                        Me.T_PRI_COD.Text = DR.Cells("Price Code").Value
                        Me.T_CUR.Text = DR.Cells("Currency").Value
                        ' Currency is applied before Calculate_Master so the master totals are
                        ' recomputed with the newly chosen customer's currency.
                        MyCurrency(False)
                        Calculate_Master()
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_EMP Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(Me.T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_EMP.Text = DR.Cells(0).Value
                        Me.T_EMP_NAME.Text = DR.Cells(1).Value
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_SALE_MAN Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    ' Reuses the employee lookup procedure, but only the code cell is copied,
                    ' because this field has no name box beside it.
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(Me.T_SALE_MAN.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_SALE_MAN.Text = DR.Cells(0).Value
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_PRI_COD Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_PRI_COD"
                    .Pro_Param.Add(Me.T_PRI_COD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_PRI_COD.Text = DR.Cells(0).Value
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_SHIFT Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    ' The T_SHIFT field is filled from the AME_PRO_DIALOG_MT_PMT_TERM procedure.
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(Me.T_SHIFT.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_SHIFT.Text = DR.Cells(0).Value
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_LOC Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(Me.T_LOC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_LOC.Text = DR.Cells(0).Value
                        Me.T_LOC_NAME.Text = DR.Cells(1).Value
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            ElseIf sender Is B_STA Then
                Dim DLG As DIALOG
                DLG = New DIALOG
                With DLG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_MT_OTL"
                    .Pro_Param.Add(Me.T_STA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_STA.Text = DR.Cells(0).Value
                        Me.T_STA_NAME.Text = DR.Cells(1).Value
                    End If
                End With
                DLG.Dispose() : DLG = Nothing
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Biz, ex.Message)
        End Try
    End Sub
#End Region

#Region "TextBox"
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress, T_EMP.KeyPress, T_STA.KeyPress, T_LOC.KeyPress, T_PRI_COD.KeyPress, T_SHIFT.KeyPress, T_SALE_MAN.KeyPress
        Try
            ' Only Enter (character 13) opens the popup; every other key passes through untouched.
            If e.KeyChar = Chr(13) Then
                Dim L As Integer = sender.Left
                ' These two boxes align their popup with the T_CUS left edge instead of their own.
                ' For example, with T_CUS.Left = 100 and DGV.Right = 700, the popup sits at x =
                ' 100 and is 600 wide.
                If sender Is T_PRI_COD Or sender Is T_SHIFT Then
                    L = Me.T_CUS.Left
                End If
                Dim TEMP_FORM As New SHOW
                With TEMP_FORM
                    ' A form must not be top level before it can be added to another control's
                    ' Controls collection, which happens below.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(L, sender.Bottom - 1)
                    .Width = Me.DGV.Right - L
                    ' TEMP is the popup's inner grid, found by the control name "dgv". The
                    ' closing, double-click and key-down handlers attached here are shared by all
                    ' fields and rely on CTRL to decide which box receives the pick.
                    Dim TEMP As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler TEMP.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler TEMP.KeyDown, AddressOf Temp_GridView_KeyDown
                    If sender Is T_ID Then
                        ' CTRL_KEYPRESS values do not always mirror the box names: T_SHIFT maps to
                        ' T_TERM and T_STA maps to T_SA below.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "POS_PRO_DIALOG_AR_IN"
                        .Pro_Param.Add(Me.T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(Me.T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(Me.T_EMP.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_SALE_MAN Then
                        CTRL = CTRL_KEYPRESS.T_SALE_MAN
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(Me.T_SALE_MAN.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_PRI_COD Then
                        CTRL = CTRL_KEYPRESS.T_PRI_COD
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(Me.T_PRI_COD.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_SHIFT Then
                        CTRL = CTRL_KEYPRESS.T_TERM
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_PMT_TERM"
                        .Pro_Param.Add(Me.T_SHIFT.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_LOC Then
                        CTRL = CTRL_KEYPRESS.T_LOC
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(Me.T_LOC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_STA Then
                        CTRL = CTRL_KEYPRESS.T_SA
                        .Pro_ProcedureName = "POS_PRO_DIALOG_MT_OTL"
                        .Pro_Param.Add(Me.T_STA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    ' The popup is hosted inside this form and brought in front of the other
                    ' controls, so it overlays the fields just under the text box.
                    Me.Controls.Add(TEMP_FORM)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' The row count after loading decides the outcome: with 0 rows the popup
                    ' closes and a not-found message is shown, with 1 row it is picked at once as
                    ' if double-clicked, and with more rows the popup stays open for the user to
                    ' choose.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Msg, MSG_KEY.NRF)
                        Case 1
                            DoubleClick_KeyPress(TEMP)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' An exception anywhere in building or showing the popup is reported as a business
            ' error.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Biz, ex.Message)
        End Try
    End Sub
#End Region

End Class
