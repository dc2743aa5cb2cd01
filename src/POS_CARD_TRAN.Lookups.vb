' Lookup and navigation handlers for the card transaction form, covering two card slots, a
' location and a transaction ID. A lookup can be reached two ways. The B_ buttons open a modal
' DIALOG, while pressing Enter in a textbox embeds a SHOW popup grid inside the form just under
' that box. Both pass a stored procedure name and the trimmed typed text to the lookup, then copy
' the chosen row's cells into the matching fields. The popup path records its origin in CTRL,
' which DoubleClick_KeyPress and Temp_Form_Closing branch on later. Picking a transaction stores a
' value in ARR_INDEX(40) and clicks B_N, so the record is loaded through Pagination_Click.
Imports MySql.Data.MySqlClient
Imports CustomClass
Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

#Region "Pro"
#End Region
    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Public Sub POS_CARD_TRAN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' One handler serves all four lookup buttons and uses sender to decide which procedure to run
    ''' and which fields to fill. Any exception is reported through Loading_Message rather than
    ''' raised.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_CARD_ID1.Click, B_LOC.Click, B_ID.Click, B_CARD_ID2.Click
        Try
            With Me
                If sender Is B_CARD_ID1 Or sender Is B_CARD_ID2 Then
                    Dim DIAG As New DIALOG
                    With DIAG
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                        ' The first parameter is whatever is typed in the matching card box,
                        ' trimmed, so the dialog can start from a partial ID. The second flag is
                        ' "FALSE" here and "TRUE" for the location lookup.
                        .Pro_Param.Add(If(sender Is B_CARD_ID1, T_CARD_ID1, T_CARD_ID2).Text.Trim)
                        .Pro_Param.Add("FALSE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' Only the first selected row is read when the dialog returns OK.
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            If sender Is B_CARD_ID1 Then
                                T_CARD_ID1.Text = r.Cells(0).Value
                                T_CARD_TYPE1.Text = r.Cells("Card Type").Value
                                T_CUS_ID1.Text = r.Cells("Customer ID").Value
                                T_CUS_NAME1.Text = r.Cells("Customer Name").Value
                                ' Phone 2 is appended only when it is not empty. For example,
                                ' "012" and "098" give "012 , 098", and "012" with an empty Phone
                                ' 2 gives "012".
                                T_TEL1.Text = r.Cells("Phone 1").Value & If(r.Cells("Phone 2").Value = "", "", " , " & r.Cells("Phone 2").Value)

                                T_BAL1.T_1.Text = ToDoubleFormat(r.Cells("Card Balance").Value, P_DEC_AMT_FOR)
                                T_POINT1.Text = ToDoubleFormat(r.Cells("Card Point").Value, 2)

                                ' The currency goes both to the shared T_CUR box and to the second
                                ' part of this slot's balance control, and MyCurrency(2) is called
                                ' only after both are set.
                                T_CUR.Text = NullOK(r.Cells("Currency").Value)
                                T_BAL1.T_2.Text = NullOK(r.Cells("Currency").Value)
                                MyCurrency(2)
                            ElseIf sender Is B_CARD_ID2 Then
                                T_CARD_ID2.Text = r.Cells(0).Value
                                T_CARD_TYPE2.Text = r.Cells("Card Type").Value
                                T_CUS_ID2.Text = r.Cells("Customer ID").Value
                                T_CUS_NAME2.Text = r.Cells("Customer Name").Value
                                T_TEL2.Text = r.Cells("Phone 1").Value & If(r.Cells("Phone 2").Value = "", "", " , " & r.Cells("Phone 2").Value)
                                T_BAL2.T_1.Text = ToDoubleFormat(r.Cells("Card Balance").Value, P_DEC_AMT_FOR)
                                T_POINT2.Text = ToDoubleFormat(r.Cells("Card Point").Value, 2)
                                T_CUR.Text = NullOK(r.Cells("Currency").Value)
                                T_BAL2.T_2.Text = NullOK(r.Cells("Currency").Value)
                                MyCurrency(2)
                            End If
                        End If
                    End With
                ElseIf sender Is B_ID Then
                    Dim DIAG As New DIALOG
                    With DIAG
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TRAN"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            ' INDEX_NUM turns the chosen transaction ID into a value kept in
                            ' ARR_INDEX(40). Clicking B_N then runs Pagination_Click, which moves
                            ' the form to that record.
                            ARR_INDEX(40) = INDEX_NUM("pos_card_tran", r.Cells(0).Value, "")
                            B_N.PerformClick()
                        End If
                    End With
                ElseIf sender Is B_LOC Then
                    Dim DIAG As New DIALOG
                    With DIAG
                        .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(T_LOC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then

                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            T_LOC.Text = r.Cells(0).Value
                            T_LOC_NAME.Text = r.Cells(1).Value

                            ' After a location is chosen, its configured transaction prefix is
                            ' applied to C_PREFIX.
                            GET_CARD_PRE()

                        End If

                    End With

                End If

            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Exception, ex.Message)
        End Try

    End Sub
    Private Sub GET_CARD_PRE()
        ' COALESCE turns a NULL prefix into an empty string, so SelectedValue never receives
        ' DBNull. If no location row matches, the current prefix is left as it is.
        Dim T As DataTable = GetTable("ame_mt_loc", "COALESCE(var_card_tran_pre,'') AS var_card_tran_pre", Nothing, New Object() {"var_id", "=", T_LOC.Text.Trim}, Nothing, Nothing)
        If T.Rows.Count > 0 Then
            C_PREFIX.SelectedValue = T.Rows(0)(0)
        End If
    End Sub
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CARD_ID1.KeyPress, T_LOC.KeyPress, T_CARD_ID2.KeyPress
        Try
            With Me
                ' Chr(Keys.Return) is character 13, so only the Enter key opens the popup and
                ' every other keystroke passes through untouched.
                If e.KeyChar = Chr(Keys.Return) Then
                    Dim x, y As Integer
                    x = 0 : y = 0
                    If sender Is T_CARD_ID1 Then
                        ' The card boxes sit inside group boxes, so their Left and Bottom are
                        ' relative to the group. Adding the group's offset places the popup in
                        ' form coordinates; x and y stay 0 for T_LOC and T_ID.
                        y = GB1.Top : x = GB1.Left
                    ElseIf sender Is T_CARD_ID2 Then
                        y = GB1.Top : x = GB2.Left
                    End If
                    Dim SHOW As New SHOW
                    With SHOW
                        ' TopLevel must be False before the form is added to Me.Controls, because
                        ' WinForms refuses to add a top-level form as a child control.
                        .TopLevel = False
                        .Pro_TextBox = sender
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        ' The popup starts one pixel above the box's bottom edge and stretches to
                        ' the form's right edge. For example, a box at Left 10 and Bottom 30 in a
                        ' group at (200, 50) gives location (210, 79), and with a client width of
                        ' 800 the width is 790.
                        .Location = New Point(sender.Left + x, sender.Bottom - 1 + y)
                        .Width = Me.ClientSize.Width - sender.Left
                        Dim cus = TryCast(.Controls("dgv"), CustomDataGridView)
                        ' The handlers are wired here so that closing the popup returns focus, and
                        ' double-click or Enter in the grid funnels into DoubleClick_KeyPress.
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler cus.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler cus.KeyDown, AddressOf Temp_GridView_KeyDown
                        If sender Is T_CARD_ID1 Then
                            ' CTRL records which box opened the popup. DoubleClick_KeyPress and
                            ' Temp_Form_Closing read it later to decide what to fill and where to
                            ' put focus.
                            CTRL = CTRL_KEYPRESS.T_CARD_ID1
                            .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                            .Pro_Param.Add(T_CARD_ID1.Text.Trim)
                            .Pro_Param.Add("FALSE")
                        ElseIf sender Is T_CARD_ID2 Then
                            CTRL = CTRL_KEYPRESS.T_CARD_ID2
                            .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                            .Pro_Param.Add(T_CARD_ID2.Text.Trim)
                            .Pro_Param.Add("FALSE")
                        ElseIf sender Is T_LOC Then
                            CTRL = CTRL_KEYPRESS.T_LOC
                            .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(T_LOC.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ElseIf sender Is T_ID Then
                            CTRL = CTRL_KEYPRESS.T_ID
                            .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TRAN"
                            .Pro_Param.Add(T_ID.Text.Trim)
                        End If
                        Me.Controls.Add(SHOW)
                        .BringToFront()
                        .Show()
                        .DGV.Focus()


                        ' With no rows, the popup closes at once and a no-data message is shown.
                        ' With exactly one row, that row is applied straight away. With more rows,
                        ' the popup stays open until the user chooses one.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Info, MSG_KEY.NoData)
                            Case 1
                                DoubleClick_KeyPress(cus)
                        End Select

                    End With
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub


    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on header cells report index -1, so they are ignored and only data cells select a
        ' row.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter in the popup grid selects the current row, just as a double-click does.
    ''' </summary>
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Runs whenever the popup closes, whether after a selection or from the zero-row case, and
    ''' puts focus back on the box recorded in CTRL.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CARD_ID1
                T_CARD_ID1.Focus()
            Case CTRL_KEYPRESS.T_LOC
                T_LOC.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Fills slot 1's balance and points with the card type's defaults. Each one is editable only
    ''' when its adjust flag is 1: If yields 0 or 1, which converts to ReadOnly False or True. For
    ''' example, tin_adjust = 1 gives 0, so ReadOnly is False and the balance can be edited. When
    ''' the type is not found, both fields are cleared and locked.
    ''' </summary>
    Private Sub GetCardTypeDetails(ID As String)

        Dim Acolumns As String
        Acolumns = "COALESCE(T1.dou_point,0) AS dou_point,COALESCE(T1.dou_disper,0) AS dou_disper,COALESCE(T1.dou_amt,0) AS dou_amt,COALESCE(T1.tin_adjust,0) AS tin_adjust,COALESCE(T1.tin_adjust_point,0) AS tin_adjust_point"

        Dim T1 As DataTable = GetTable("pos_card_type T1", Acolumns, Nothing, New Object() {"T1.var_id", "=", ID}, Nothing, Nothing)
        If T1.Rows.Count > 0 Then
            T_BAL1.T_1.Text = ToDouble(T1.Rows(0)("dou_amt"), P_DEC_AMT_FOR)
            T_POINT1.Text = ToDouble(T1.Rows(0)("dou_point"), 2)
            T_BAL1.T_1.ReadOnly = If(T1.Rows(0)("tin_adjust") = 1, 0, 1)
            T_POINT1.ReadOnly = If(T1.Rows(0)("tin_adjust_point") = 1, 0, 1)
        Else
            T_BAL1.T_1.Text = ""
            T_POINT1.Text = ""
            T_BAL1.T_1.ReadOnly = True
            T_POINT1.ReadOnly = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the selected popup row according to CTRL. It finds the popup among this form's
    ''' controls by the key "SHOW" and closes it at the end, which raises Temp_Form_Closing. Nothing
    ''' happens when no row is selected.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim SHOW As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim cus As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If cus.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = cus.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ARR_INDEX(40) = INDEX_NUM("POS_CARD_TRAN", r.Cells(0).Value, "")
                    B_N.PerformClick()
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_CUS
                    T_BAL1.T_2.Text = r.Cells("Currency").Value
                    MyCurrency(1)
                Case CTRL_KEYPRESS.T_LOC
                    T_LOC.Text = r.Cells(0).Value
                    T_LOC_NAME.Text = r.Cells(1).Value
                Case CTRL_KEYPRESS.T_TYPE
                    GetCardTypeDetails(r.Cells(0).Value)

                Case CTRL_KEYPRESS.T_CARD_ID1
                    T_CARD_ID1.Text = r.Cells(0).Value
                    T_CARD_TYPE1.Text = r.Cells("Card Type").Value
                    T_CUS_ID1.Text = r.Cells("Customer ID").Value
                    T_CUS_NAME1.Text = r.Cells("Customer Name").Value
                    T_TEL1.Text = r.Cells("Phone 1").Value & If(r.Cells("Phone 2").Value = "", "", " , " & r.Cells("Phone 2").Value)

                    T_BAL1.T_1.Text = ToDoubleFormat(r.Cells("Card Balance").Value, P_DEC_AMT_FOR)
                    T_POINT1.Text = ToDoubleFormat(r.Cells("Card Point").Value, 2)

                    T_CUR.Text = NullOK(r.Cells("Currency").Value)
                    T_BAL1.T_2.Text = NullOK(r.Cells("Currency").Value)
                    MyCurrency(2)
                Case CTRL_KEYPRESS.T_CARD_ID2
                    T_CARD_ID2.Text = r.Cells(0).Value
                    T_CARD_TYPE2.Text = r.Cells("Card Type").Value
                    T_CUS_ID2.Text = r.Cells("Customer ID").Value
                    T_CUS_NAME2.Text = r.Cells("Customer Name").Value
                    T_TEL2.Text = r.Cells("Phone 1").Value & If(r.Cells("Phone 2").Value = "", "", " , " & r.Cells("Phone 2").Value)

                    T_BAL2.T_1.Text = ToDoubleFormat(r.Cells("Card Balance").Value, P_DEC_AMT_FOR)
                    T_POINT2.Text = ToDoubleFormat(r.Cells("Card Point").Value, 2)

                    T_CUR.Text = NullOK(r.Cells("Currency").Value)
                    T_BAL2.T_2.Text = NullOK(r.Cells("Currency").Value)
                    MyCurrency(2)
            End Select

            SHOW.Close()
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' First, previous, next and last all pass the same table, field, order, offset slot, counter
    ''' and condition to the matching MOVE_ routine. Any other sender, such as B_L, falls through to
    ''' MOVE_L. MyPagination runs after every move.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_N.Click, B_L.Click, B_F.Click, B_P.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.POS_CARD_TRAN, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.POS_CARD_TRAN, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.POS_CARD_TRAN, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.POS_CARD_TRAN, Ctr, Cond, 0)
            End If
            MyPagination()

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub
End Class
