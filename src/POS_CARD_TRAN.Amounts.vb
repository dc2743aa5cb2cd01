' Keeps the card transaction's amount, discount and service-charge boxes in step while the user
' types, and recomputes the two totals. One KeyUp handler serves all five input boxes. The box
' that raised the event decides which value is taken as typed and which counterpart is derived
' from the base amount in T_AMT. T_TOTAL and T_TOTAL_CASH are then set by the transaction kind
' chosen in C_TYPE. No state is kept outside the text boxes, so every keystroke re-reads their
' current text.
Imports CustomClass.CustomModule
Imports System.Data.OleDb
Imports System.Math
Imports MySql.Data.MySqlClient

Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after every key release in any of the five boxes, so derived boxes update as each
    ''' character is typed.
    ''' </summary>
    Private Sub T_DIS_PER_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles T_AMT.KeyUp, T_DIS_PER.KeyUp, T_DIS_DOL.KeyUp, T_SVC_DOL.KeyUp, T_SVC_PER.KeyUp

        ' A typed discount percent sets the discount dollars from the amount. For example, 5 on an
        ' amount of 200 gives 10.00.
        If sender Is T_DIS_PER Then
            Dim P_DBL_AMT As Double = ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_DIS_PER As Double = ToDouble(T_DIS_PER.Text.Trim, P_DEC_PER)
            Dim P_DBL_DIS_DOL As Double = ToDouble(P_DBL_AMT * P_DBL_DIS_PER / 100, P_DEC_AMT_FOR)
            T_DIS_DOL.Text = ToDoubleFormat(P_DBL_DIS_DOL, P_DEC_AMT_FOR)

            ' Service dollars are read as they stand in this branch; the service percent is not
            ' consulted.
            Dim p_dbl_svc_dol As Double = ToDouble(T_SVC_DOL.Text.Trim, P_DEC_AMT_FOR)
            ' Each transaction kind combines the same three figures differently. With amount 200,
            ' discount 10 and service 3, Refill gives total 210 and cash 203. Refund gives total
            ' 193 and cash 200. Transfer gives total 193 and cash 0.
            Select Case C_TYPE.SelectedItem
                Case "Refill Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_DIS_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT + p_dbl_svc_dol, P_DEC_AMT_FOR)
                Case "Refund Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + p_dbl_svc_dol, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
                Case "Transfer Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + p_dbl_svc_dol, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                ' Any other selection, including no selection, shows the plain amount as the
                ' total. T_TOTAL_CASH keeps whatever it held before.
                Case Else
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
            End Select

        ElseIf sender Is T_DIS_DOL Then
            ' Mirror of the percent branch. Typed discount dollars are turned back into a percent
            ' of the amount. For example, 15 on 300 gives 5.
            Dim P_DBL_AMT As Double = ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_DIS_DOL As Double = ToDouble(T_DIS_DOL.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_DIS_PER As Double = ToDouble(P_DBL_DIS_DOL * 100 / P_DBL_AMT, P_DEC_PER)
            T_DIS_PER.Text = ToDoubleFormat(P_DBL_DIS_PER, P_DEC_PER)

            Dim p_dbl_svc_dol As Double = ToDouble(T_SVC_DOL.Text.Trim, P_DEC_AMT_FOR)
            Select Case C_TYPE.SelectedItem
                Case "Refill Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_DIS_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT + p_dbl_svc_dol, P_DEC_AMT_FOR)
                Case "Refund Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + p_dbl_svc_dol, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
                Case "Transfer Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + p_dbl_svc_dol, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                Case Else
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
            End Select
        ElseIf sender Is T_SVC_PER Then
            Dim P_DBL_AMT As Double = ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_DIS_DOL As Double = ToDouble(T_DIS_DOL.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_SVC_PER As Double = ToDouble(T_SVC_PER.Text.Trim, P_DEC_PER)
            ' For example, 3 percent of 200 gives 6.00 service dollars. That value flows straight
            ' into the total and cash figures below, without being re-read from the box.
            Dim P_DBL_SVC_DOL As Double = ToDouble(P_DBL_AMT * P_DBL_SVC_PER / 100, P_DEC_AMT_FOR)
            T_SVC_DOL.Text = ToDoubleFormat(P_DBL_SVC_DOL, P_DEC_AMT_FOR)
            Select Case C_TYPE.SelectedItem
                Case "Refill Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_DIS_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_SVC_DOL, P_DEC_AMT_FOR)
                Case "Refund Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + P_DBL_SVC_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
                Case "Transfer Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + P_DBL_SVC_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                Case Else
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
            End Select

        ElseIf sender Is T_SVC_DOL Then
            ' Typed service dollars are kept as entered, and the percent box is back-filled from
            ' them.
            Dim P_DBL_AMT As Double = ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_DIS_DOL As Double = ToDouble(T_DIS_DOL.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_SVC_DOL As Double = ToDouble(T_SVC_DOL.Text.Trim, P_DEC_AMT_FOR)
            ' For example, 6 on an amount of 200 gives 3 percent.
            Dim P_DBL_SVC_PER As Double = ToDouble(P_DBL_SVC_DOL * 100 / P_DBL_AMT, P_DEC_PER)
            T_SVC_PER.Text = ToDoubleFormat(P_DBL_SVC_PER, P_DEC_PER)
            Select Case C_TYPE.SelectedItem
                Case "Refill Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_DIS_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_SVC_DOL, P_DEC_AMT_FOR)
                Case "Refund Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + P_DBL_SVC_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
                Case "Transfer Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + P_DBL_SVC_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                Case Else
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
            End Select

        ElseIf sender Is T_AMT Then
            ' A new amount keeps both percentages fixed and recomputes both dollar figures from
            ' them, so discount and service scale with the amount.
            Dim P_DBL_AMT As Double = ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FOR)
            Dim P_DBL_DIS_PER As Double = ToDouble(T_DIS_PER.Text.Trim, P_DEC_PER)
            ' For example, changing the amount from 200 to 400 with 5 percent discount moves the
            ' discount from 10.00 to 20.00.
            Dim P_DBL_DIS_DOL As Double = ToDouble(P_DBL_AMT * P_DBL_DIS_PER / 100, P_DEC_AMT_FOR)
            T_DIS_DOL.Text = ToDoubleFormat(P_DBL_DIS_DOL, P_DEC_AMT_FOR)
            ' Service dollars are rebuilt the same way. Any dollar figure typed earlier is
            ' replaced by percent × amount / 100.
            Dim P_DBL_SVC_PER As Double = ToDouble(T_SVC_PER.Text.Trim, P_DEC_PER)
            Dim p_dbl_svc_dol As Double = ToDouble(P_DBL_AMT * P_DBL_SVC_PER / 100, P_DEC_AMT_FOR)
            T_SVC_DOL.Text = ToDoubleFormat(p_dbl_svc_dol, P_DEC_AMT_FOR)
            ' The totals use the freshly derived dollar figures, not the previous box contents.
            Select Case C_TYPE.SelectedItem
                Case "Refill Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT + P_DBL_DIS_DOL, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT + p_dbl_svc_dol, P_DEC_AMT_FOR)
                Case "Refund Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + p_dbl_svc_dol, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
                Case "Transfer Amount"
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT - P_DBL_DIS_DOL + p_dbl_svc_dol, P_DEC_AMT_FOR)
                    T_TOTAL_CASH.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                Case Else
                    T_TOTAL.Text = ToDoubleFormat(P_DBL_AMT, P_DEC_AMT_FOR)
            End Select
        End If
    End Sub

End Class
