' Loads a saved card transaction into this form, sets up currency decimals and the exchange-rate
' label, adapts the layout to the chosen transaction type, and enables menu actions by record
' status. MyPagination drives the load: it calls MyCurrency first, reads the record's stored
' figures, fills the fields by the type in C_TYPE, then calls MyStatus. The P_DEC_* fields are
' shared state: MyCurrency sets them, and the rounding and formatting in MyPagination depend on
' them. That is why MyCurrency has to run before the record's values are converted.
Imports CustomClass.CustomModule

Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

    Sub MyPagination()
        M_SAVE.Tag = "Save"
        MyCurrency(3)
        Dim T1 As DataTable
        ' Selects the row whose var_id matches T_ID. The indexing below expects at least one row.
        T1 = GetTable("pos_card_tran T1", "T1.dou_amt,T1.dou_point,T1.dou_disper,T1.dou_disdol,T1.dou_svcper,T1.dou_svcdol", Nothing, {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
        Dim P_POINT, P_AMT As Double
        Dim P_DIS_PER, P_DIS_DOL, P_SVC_PER, P_SVC_DOL As Double
        ' Points are always rounded to 2 decimals, money to the currency's amount decimals, and
        ' percentages to P_DEC_PER.
        P_POINT = ToDouble(T1(0)("dou_point"), 2)
        P_AMT = ToDouble(T1(0)("dou_amt"), P_DEC_AMT_FOR)
        P_DIS_PER = ToDouble(T1(0)("dou_disper"), P_DEC_PER)
        P_DIS_DOL = ToDouble(T1(0)("dou_disdol"), P_DEC_AMT_FOR)
        P_SVC_PER = ToDouble(T1(0)("dou_svcper"), P_DEC_PER)
        P_SVC_DOL = ToDouble(T1(0)("dou_svcdol"), P_DEC_AMT_FOR)
        'AMOUNT OR POINT
        Select Case C_TYPE.SelectedItem
            Case "Refill Amount"
                T_AMT.Text = ToDoubleFormat(P_AMT, P_DEC_AMT_FOR)
                T_DIS_PER.Text = ToDoubleFormat(P_DIS_PER, P_DEC_PER)
                T_DIS_DOL.Text = ToDoubleFormat(P_DIS_DOL, P_DEC_AMT_FOR)
                T_SVC_PER.Text = ToDoubleFormat(P_SVC_PER, P_DEC_PER)
                ' The service charge is stored as a positive figure and shown negated.
                T_SVC_DOL.Text = ToDoubleFormat(P_SVC_DOL * -1, P_DEC_AMT_FOR)
                ' For a refill, the total adds the discount and cash subtracts the service charge.
                ' With amount 100, discount 10 and service 5, the total is 110 and cash is 95.
                T_TOTAL.Text = ToDoubleFormat(P_AMT + P_DIS_DOL, P_DEC_AMT_FOR)
                T_TOTAL_CASH.Text = ToDoubleFormat(P_AMT - P_SVC_DOL, P_DEC_AMT_FOR)
            Case "Refund Amount"
                T_AMT.Text = ToDoubleFormat(P_AMT * -1, P_DEC_AMT_FOR)
                T_DIS_PER.Text = ToDoubleFormat(P_DIS_PER, P_DEC_PER)
                T_DIS_DOL.Text = ToDoubleFormat(P_DIS_DOL, P_DEC_AMT_FOR)
                T_SVC_PER.Text = ToDoubleFormat(P_SVC_PER, P_DEC_PER)
                T_SVC_DOL.Text = ToDoubleFormat(P_SVC_DOL * -1, P_DEC_AMT_FOR)
                ' A refund is shown as negative amounts. With amount 100, service 5 and discount
                ' 10, the total is -100-5-10 = -115 and cash is -100.
                T_TOTAL.Text = ToDoubleFormat((P_AMT * -1) - P_SVC_DOL - P_DIS_DOL, P_DEC_AMT_FOR)
                T_TOTAL_CASH.Text = ToDoubleFormat(P_AMT * -1, P_DEC_AMT_FOR)
            Case "Transfer Amount"
                ' Transfer Amount uses the same signs and formulas as Refund Amount.
                T_AMT.Text = ToDoubleFormat(P_AMT * -1, P_DEC_AMT_FOR)
                T_DIS_PER.Text = ToDoubleFormat(P_DIS_PER, P_DEC_PER)
                T_DIS_DOL.Text = ToDoubleFormat(P_DIS_DOL, P_DEC_AMT_FOR)
                T_SVC_PER.Text = ToDoubleFormat(P_SVC_PER, P_DEC_PER)
                T_SVC_DOL.Text = ToDoubleFormat(P_SVC_DOL * -1, P_DEC_AMT_FOR)
                T_TOTAL.Text = ToDoubleFormat((P_AMT * -1) - P_SVC_DOL - P_DIS_DOL, P_DEC_AMT_FOR)
                T_TOTAL_CASH.Text = ToDoubleFormat(P_AMT * -1, P_DEC_AMT_FOR)
            Case "Refill Point"
                ' For the point types only T_AMT is filled. It is positive for a refill and
                ' negated for transfers and refunds.
                T_AMT.Text = ToDoubleFormat(P_POINT, 2)
            Case "Transfer Point", "Refund Point"
                T_AMT.Text = ToDoubleFormat(P_POINT * -1, 2)
        End Select
        MyStatus()
        T_ID.Focus()
        ' Attachments are looked up under a folder path built from the record id.
        MyAttachFile("POS_CARD_TRAN\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub

    Sub MyCurrency(ByVal P_ACTION As Integer) 'Add Currency In Tab Pages------------------------
        ' Looks up the currency's decimals and rate for module "POS" on the transaction date. If
        ' no row comes back, nothing on the form changes, B_RATE included.
        Dim T1 As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "POS", "P3", T_DATE.Value.Date.ToString("yyyy-MM-dd"))
        Dim DR As DataRow
        If T1.Tables(0).Rows.Count > 0 Then
            DR = T1.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    'Local
                    P_DEC_QTY_FUN = DR("C_DEC_QTY")
                    P_DEC_COST_FUN = DR("C_DEC_UP")
                    P_DEC_AMT_FUN = DR("C_DEC_AMT")
                    P_DEC_PER = DR("C_DEC_PER")
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = DR("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & DR("C_CUR") & " = 1 " & DR("C_CUR")
                    T_BAL1.T_2.Text = DR("C_CUR")
                    T_BAL2.T_2.Text = DR("C_CUR")
                Case Else
                    'Forign
                    If P_ACTION = 2 Then
                        T_RATE1.Text = DR("C_RATE")
                        T_RATE2.Text = DR("C_VALUE")
                    End If
                    P_DEC_COST_FOR = DR("C_DEC_UP")
                    P_DEC_AMT_FOR = DR("C_DEC_AMT")
                    P_DEC_RATE_FOR = DR("C_DEC_RATE")
                    ' T_BAL1.T_2 holds the home currency set by the local branch. C_TYPE decides
                    ' which side of the label shows the unit.
                    If DR("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_BAL1.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_BAL1.T_2.Text.Trim
                    End If
            End Select
            ' The rate button is disabled whenever C_DEF is true for the currency.
            B_RATE.Enabled = Not DR("C_DEF")
        End If
    End Sub

    Private Sub C_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' With no type selected, the form falls back to amount labels but keeps the discount and
        ' service fields disabled.
        If C_TYPE.SelectedIndex < 0 Then
            GB2.Visible = False
            L_VAL.Text = "Amount"
            GB1.Text = "Card Information"
            T_DIS_PER.Enabled = False
            T_DIS_DOL.Enabled = False
            T_SVC_PER.Enabled = False
            T_SVC_DOL.Enabled = False
            Exit Sub
        End If
        Select Case C_TYPE.SelectedItem
            Case "Refill Amount"
                GB2.Visible = False
                GB1.Text = "Card Information"
                L_VAL.Text = "Amount"
                T_DIS_PER.Enabled = True
                T_DIS_DOL.Enabled = True
                T_SVC_PER.Enabled = True
                T_SVC_DOL.Enabled = True
                L_TOTAL.Visible = True
                T_TOTAL.Visible = True
                L_TOTAL_CASH.Visible = True
                T_TOTAL_CASH.Visible = True
            Case "Refund Amount"
                GB2.Visible = False
                GB1.Text = "Card Information"
                L_VAL.Text = "Amount"
                T_DIS_PER.Enabled = True
                T_DIS_DOL.Enabled = True
                T_SVC_PER.Enabled = True
                T_SVC_DOL.Enabled = True
                L_TOTAL.Visible = True
                T_TOTAL.Visible = True
                L_TOTAL_CASH.Visible = True
                T_TOTAL_CASH.Visible = True
            Case "Transfer Amount"
                ' Only the transfer types show GB2 and relabel GB1 as the source card.
                GB2.Visible = True
                GB1.Text = "From Card Information"
                L_VAL.Text = "Amount"
                T_DIS_PER.Enabled = True
                T_DIS_DOL.Enabled = True
                T_SVC_PER.Enabled = True
                T_SVC_DOL.Enabled = True
                L_TOTAL.Visible = True
                T_TOTAL.Visible = True
                ' Transfer Amount keeps the total but hides cash total.
                L_TOTAL_CASH.Visible = False
                T_TOTAL_CASH.Visible = False
            Case "Refill Point", "Refund Point"
                GB2.Visible = False
                GB1.Text = "Card Information"
                L_VAL.Text = "Point"
                ' Point types disable the discount and service fields and hide both totals,
                ' because MyPagination fills only T_AMT for them.
                T_DIS_PER.Enabled = False
                T_DIS_DOL.Enabled = False
                T_SVC_PER.Enabled = False
                T_SVC_DOL.Enabled = False
                L_TOTAL.Visible = False
                T_TOTAL.Visible = False
                L_TOTAL_CASH.Visible = False
                T_TOTAL_CASH.Visible = False
            Case "Transfer Point"
                GB2.Visible = True
                GB1.Text = "From Card Information"
                L_VAL.Text = "Point"
                T_DIS_PER.Enabled = False
                T_DIS_DOL.Enabled = False
                T_SVC_PER.Enabled = False
                T_SVC_DOL.Enabled = False
                L_TOTAL.Visible = False
                T_TOTAL.Visible = False
                L_TOTAL_CASH.Visible = False
                T_TOTAL_CASH.Visible = False
        End Select
    End Sub

    Private Sub T_POINT1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_POINT1.KeyPress
        ' DoubleInput filters keystrokes in this box.
        DoubleInput(e, sender)
    End Sub

    Sub MyStatus()
        Dim R As Boolean = False
        ' All actions are disabled first, then re-enabled by status, so any status other than OPEN
        ' or POSTED leaves every action off.
        EnableCtrl(R, M_SAVE, M_DELETE, M_DUP, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                ' OPEN allows save and delete but not M_ACTION_2 or view. M_ACTION_1 becomes Post.
                EnableCtrl(True, M_SAVE, M_DELETE, M_DUP, M_ACTION, M_ACTION_1, M_ATTACH)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' POSTED drops save and delete, adds M_ACTION_2 and view, and turns M_ACTION_1
                ' into Repost.
                EnableCtrl(True, M_DUP, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
        ' The prefix is locked in every status.
        C_PREFIX.Enabled = False
    End Sub

    ''' <summary>
    ''' One handler applies DoubleInput to the amount, discount and service boxes.
    ''' </summary>
    Private Sub T_AMT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_AMT.KeyPress, _
        T_DIS_DOL.KeyPress, T_DIS_PER.KeyPress, T_SVC_DOL.KeyPress, T_SVC_PER.KeyPress
        DoubleInput(e, sender)
    End Sub

End Class
