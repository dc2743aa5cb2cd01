' Handles the lookups and record loading for the card-type form. Buttons open a modal DIALOG
' filled by a stored procedure. Pressing Enter in a text box instead embeds a SHOW form under that
' box and records the box in CTRL, so DoubleClick_KeyPress can write the chosen row back and
' Temp_Form_Closing can return focus. Choosing a card type stores its index in ARR_INDEX(38) and
' clicks B_N, so Pagination_Click and MyPagination reload the whole record. Leaving an account box
' checks its code against ame_mt_acc, except right after an Enter lookup, which sets IsEnter to
' skip that check once.
Imports CTRL_KEYPRESS = POS.POS_SHIFT.CTRL_KEYPRESS
Imports CustomClass.CustomModule

Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each button opens a modal DIALOG with one procedure and two parameters: the trimmed text of
    ''' its own box, then a flag string, "FALSE" for card type and "TRUE" for the four account
    ''' boxes. On OK the first selected row gives the id in cell 0 and the name in cell 1.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_ID.Click, _
    B_ACC_PAY.Click, B_ACC_POINT.Click, B_ACC_DIS.Click, B_ACC_SVC.Click

        Try

            If sender Is B_ID Then
                Dim DLG As New CustomClass.DIALOG
                With DLG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TYPE"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' A card-type pick does not fill T_ID directly. It stores the row's
                        ' pos_card_type index in slot 38 of ARR_INDEX and clicks B_N, so the
                        ' MOVE_N branch of Pagination_Click and then MyPagination load that
                        ' record.
                        ARR_INDEX(38) = INDEX_NUM("pos_card_type", Row.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With

            ElseIf sender Is B_ACC_PAY Then
                Dim DLG As New CustomClass.DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_PAY.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC_PAY.Text = Row.Cells(0).Value
                        T_ACC_PAY_NAME.Text = Row.Cells(1).Value

                    End If
                End With

            ElseIf sender Is B_ACC_POINT Then
                Dim DLG As New CustomClass.DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_POINT.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC_POINT.Text = Row.Cells(0).Value
                        T_ACC_POINT_NAME.Text = Row.Cells(1).Value

                    End If
                End With

            ElseIf sender Is B_ACC_DIS Then
                Dim DLG As New CustomClass.DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_DIS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC_DIS.Text = Row.Cells(0).Value
                        T_ACC_DIS_NAME.Text = Row.Cells(1).Value

                    End If
                End With

            ElseIf sender Is B_ACC_SVC Then
                Dim DLG As New CustomClass.DIALOG
                With DLG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_SVC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC_SVC.Text = Row.Cells(0).Value
                        T_ACC_SVC_NAME.Text = Row.Cells(1).Value
                    End If
                End With

            End If
        Catch ex As Exception
            ' Any failure, including an empty SelectedRows on OK, is shown through Loading_Message
            ' rather than raised.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.MSG, ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' TC_SelectedIndexChanged sets this to the att_Button of the grid on the selected tab.
    ''' TXT_GRID's Tag is what DoubleClick_KeyPress hands to Grid_Pick for grid-cell lookups.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    T_ID.KeyPress, T_ACC_PAY.KeyPress, T_ACC_POINT.KeyPress, T_ACC_DIS.KeyPress, T_ACC_SVC.KeyPress
        Try
            ' Only Enter opens the popup; every other key passes through untouched.
            If e.KeyChar = Chr(Keys.Enter) Then
                ' Moving focus into the popup grid raises Leave on the account box. This flag
                ' makes T_ACC_PAY_Leave return once instead of querying and overwriting the box.
                IsEnter = True
                Dim FM As New CustomClass.SHOW
                With FM
                    ' With TopLevel off, the SHOW form can be hosted as a child control. It sits
                    ' one pixel into the box's bottom edge and stretches to the form's right edge.
                    ' For example, a box at Left 120 in a 600-wide client gives a 480-wide popup.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.ClientSize.Width - sender.Left

                    ' Handlers are attached to each new popup before it is shown, so single-row
                    ' auto-picks and later picks all reach DoubleClick_KeyPress.
                    Dim _DGVSHOW = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _DGVSHOW.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _DGVSHOW.KeyDown, AddressOf Temp_GridView_KeyDown

                    ' CTRL records which box opened the popup. DoubleClick_KeyPress and
                    ' Temp_Form_Closing both switch on it, so it must be set before the popup is
                    ' shown.
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TYPE"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("FALSE")

                    ElseIf sender Is T_ACC_PAY Then
                        CTRL = CTRL_KEYPRESS.T_ACC_PAY
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_PAY.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    ElseIf sender Is T_ACC_POINT Then
                        CTRL = CTRL_KEYPRESS.T_ACC_POINT
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_POINT.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    ElseIf sender Is T_ACC_DIS Then
                        CTRL = CTRL_KEYPRESS.T_ACC_DIS
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_DIS.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    ElseIf sender Is T_ACC_SVC Then
                        CTRL = CTRL_KEYPRESS.T_ACC_SVC
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_SVC.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    End If
                    ' Rows are counted only after Show. With none, the popup closes with a
                    ' not-found warning; with exactly one, it is picked at once as if
                    ' double-clicked; with more, the list stays open for the user.
                    Me.Controls.Add(FM)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.WARN, MSG_KEY._NOT_FOUND)

                        Case 1
                            DoubleClick_KeyPress(_DGVSHOW)

                    End Select
                End With
            End If


        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.MSG, ex.Message)

        End Try
    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header clicks report index -1, so only clicks on real cells pick a row.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Enter in the popup grid acts the same as a double-click.
    ''' </summary>
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Whichever way the popup closes, focus returns to the box that opened it. For the T_ITE,
    ''' T_UOM_DET and T_CUR cases, it returns to the grid from CurrentGrid.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()

            Case CTRL_KEYPRESS.T_ACC_PAY
                T_ACC_PAY.Focus()

            Case CTRL_KEYPRESS.T_ACC_POINT
                T_ACC_POINT.Focus()

            Case CTRL_KEYPRESS.T_ACC_DIS
                T_ACC_DIS.Focus()

            Case CTRL_KEYPRESS.T_ACC_SVC
                T_ACC_SVC.Focus()

            Case CTRL_KEYPRESS.T_ITE, CTRL_KEYPRESS.T_UOM_DET, CTRL_KEYPRESS.T_CUR
                CurrentGrid().Focus()

        End Select
    End Sub
    ''' <summary>
    ''' Finds the popup by its control name "SHOW" and writes back the first selected row; if no row
    ''' is selected, nothing happens. Account cases fill code and name. The card-type case navigates
    ''' through ARR_INDEX and B_N as in Button_Click. Grid cases pass TXT_GRID.Tag and the row to
    ''' Grid_Pick.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim FM = TryCast(Me.Controls("SHOW"), Form)
        Dim _DGVSHOW = TryCast(sender, CustomClass.CustomDataGridView)
        If _DGVSHOW.SelectedRows.Count > 0 Then
            Dim Row As DataGridViewRow = _DGVSHOW.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ARR_INDEX(38) = INDEX_NUM("pos_card_type", Row.Cells(0).Value, "")
                    B_N.PerformClick()
                    FM.Close()

                Case CTRL_KEYPRESS.T_ACC_PAY
                    T_ACC_PAY.Text = Row.Cells(0).Value
                    T_ACC_PAY_NAME.Text = Row.Cells(1).Value

                Case CTRL_KEYPRESS.T_ACC_POINT
                    T_ACC_POINT.Text = Row.Cells(0).Value
                    T_ACC_POINT_NAME.Text = Row.Cells(1).Value

                Case CTRL_KEYPRESS.T_ACC_DIS
                    T_ACC_DIS.Text = Row.Cells(0).Value
                    T_ACC_DIS_NAME.Text = Row.Cells(1).Value

                Case CTRL_KEYPRESS.T_ACC_SVC
                    T_ACC_SVC.Text = Row.Cells(0).Value
                    T_ACC_SVC_NAME.Text = Row.Cells(1).Value

                Case CTRL_KEYPRESS.T_ITE, CTRL_KEYPRESS.T_UOM_DET, CTRL_KEYPRESS.T_CUR
                    Grid_Pick(TXT_GRID.Tag, Row)

            End Select
            ' Closing after the write-back raises Temp_Form_Closing, which puts focus back
            ' according to CTRL.
            FM.Close()
        End If
    End Sub
    ''' <summary>
    ''' Covers only the four account boxes, not T_ID.
    ''' </summary>
    Private Sub T_ACC_PAY_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_ACC_PAY.Leave, _
    T_ACC_POINT.Leave, T_ACC_DIS.Leave, T_ACC_SVC.Leave

        If IsEnter = True Then
            IsEnter = False
            Exit Sub
        End If
        ' COALESCE returns null columns as empty strings. A match replaces the box with the stored
        ' id (for example, "A1 " becomes "A1") and fills its name. No match clears both code and
        ' name, so an unknown code cannot stay in the box.
        Dim DT As DataTable = GetTable("ame_mt_acc", "COALESCE(var_id,'') AS 'var_id',COALESCE(var_name,'') AS 'var_name'", Nothing, {"var_id", "=", sender.Text.Trim}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            If sender Is T_ACC_POINT Then
                T_ACC_POINT.Text = DT(0)(0) : T_ACC_POINT_NAME.Text = DT(0)(1)

            ElseIf sender Is T_ACC_PAY Then
                T_ACC_PAY.Text = DT(0)(0) : T_ACC_PAY_NAME.Text = DT(0)(1)

            ElseIf sender Is T_ACC_DIS Then
                T_ACC_DIS.Text = DT(0)(0) : T_ACC_DIS_NAME.Text = DT(0)(1)

            ElseIf sender Is T_ACC_SVC Then
                T_ACC_SVC.Text = DT(0)(0) : T_ACC_SVC_NAME.Text = DT(0)(1)

            End If
        Else
            If sender Is T_ACC_POINT Then
                T_ACC_POINT.Text = "" : T_ACC_POINT_NAME.Text = ""

            ElseIf sender Is T_ACC_PAY Then
                T_ACC_PAY.Text = "" : T_ACC_PAY_NAME.Text = ""

            ElseIf sender Is T_ACC_DIS Then
                T_ACC_DIS.Text = "" : T_ACC_DIS_NAME.Text = ""

            ElseIf sender Is T_ACC_SVC Then
                T_ACC_SVC.Text = "" : T_ACC_SVC_NAME.Text = ""

            End If
        End If
    End Sub


    ''' <summary>
    ''' First, previous, next and last all pass the same form-level TableName, Field, OrderBy, Ctr
    ''' and Cond with OFFSET.CARD_TYPE to their MOVE_ helper. MyPagination then rebuilds the account
    ''' and detail data for the id now in T_ID.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_N.Click, B_F.Click, B_P.Click, B_L.Click
        Try

            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.CARD_TYPE, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.CARD_TYPE, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.CARD_TYPE, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.CARD_TYPE, Ctr, Cond, 0)
            End If

            MyPagination()

        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.MSG, ex.Message)

        End Try
    End Sub
    Sub MyPagination()
        ' Sets the Save tag and enables the record menu items. The account boxes are cleared
        ' first, so an account type the record has no row for shows blank instead of the previous
        ' record's value.
        M_SAVE.Tag = "Save"
        EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP, M_SAVE)
        ClearCtrl({T_ACC_PAY, T_ACC_PAY_NAME, T_ACC_POINT, T_ACC_POINT_NAME, _
                   T_ACC_DIS, T_ACC_DIS_NAME, T_ACC_SVC, T_ACC_SVC_NAME}, _
                  True)

        ' Table 0 maps each var_type to one account box pair. Unknown types are ignored, and a
        ' repeated type overwrites the earlier row.
        Dim DTSET As DataSet = GetProcedure("POS_PRO_LOAD_CARD_ITE", {"P1", T_ID.Text.Trim})
        For Each Row As DataRow In DTSET.Tables(0).Rows
            Select Case Row.Item("var_type")
                Case "MEM-CARD-PAY"
                    T_ACC_PAY.Text = Row("var_accid")
                    T_ACC_PAY_NAME.Text = Row("var_name")

                Case "MEM-CARD-POINT"
                    T_ACC_POINT.Text = Row("var_accid")
                    T_ACC_POINT_NAME.Text = Row("var_name")

                Case "MEM-CARD-DIS"
                    T_ACC_DIS.Text = Row("var_accid")
                    T_ACC_DIS_NAME.Text = Row("var_name")

                Case "MEM-CARD-SVC"
                    T_ACC_SVC.Text = Row("var_accid")
                    T_ACC_SVC_NAME.Text = Row("var_name")
            End Select
        Next

        '***** DETAIL *****
        DGV_DIS.Rows.Clear()
        ' All four detail grids are emptied before refilling, so rows from earlier records never
        ' accumulate across navigation.
        DGV_PMT.Rows.Clear()
        DGV_PC.Rows.Clear()
        DGV_IPP.Rows.Clear()
        ' Tables 1 to 4 must supply at least 3, 3, 3 and 4 columns, in the order of the DIS, PMT,
        ' PC and IPP grid columns. Values are added by position.
        DTSET.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach( _
        Sub(R)
            DGV_DIS.Rows.Add(R(0), R(1), R(2))
        End Sub)
        DTSET.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach( _
        Sub(R)
            DGV_PMT.Rows.Add(R(0), R(1), R(2))
        End Sub)
        DTSET.Tables(3).Rows.Cast(Of DataRow).ToList.ForEach( _
        Sub(R)
            DGV_PC.Rows.Add(R(0), R(1), R(2))
        End Sub)
        DTSET.Tables(4).Rows.Cast(Of DataRow).ToList.ForEach( _
        Sub(R)
            DGV_IPP.Rows.Add(R(0), R(1), R(2), R(3))
        End Sub)
        ' Attachments are looked up under the folder key "POS_CARD_TYPE\" followed by the trimmed
        ' id.
        T_NAME.Focus()
        MyAttachFile("POS_CARD_TYPE\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub

    ''' <summary>
    ''' Key filtering for the discount, point and amount boxes is handed to DoubleInput.
    ''' </summary>
    Private Sub T_AMT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    T_DIS.KeyPress, T_POINT.KeyPress, T_AMT.KeyPress
        DoubleInput(e, sender)
    End Sub
    ''' <summary>
    ''' Tabs TP2 to TP5 map to the att_Button of the DIS, PMT, PC and IPP grids in turn; any other
    ''' tab leaves BTN_GRID unchanged.
    ''' </summary>
    Private Sub TC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TC.SelectedIndexChanged
        If TC.SelectedTab Is TP2 Then
            BTN_GRID = DGV_DIS.att_Button

        ElseIf TC.SelectedTab Is TP3 Then
            BTN_GRID = DGV_PMT.att_Button

        ElseIf TC.SelectedTab Is TP4 Then
            BTN_GRID = DGV_PC.att_Button

        ElseIf TC.SelectedTab Is TP5 Then
            BTN_GRID = DGV_IPP.att_Button

        End If
    End Sub

End Class
