' Shows the shift's payment methods in a grid where the cashier types an amount per method; each
' amount is multiplied by its currency rate, and the rows are summed into received and change
' fields. On load, amounts are prefilled from temp_prev_met and rates from DT_CUR before binding,
' so both tables must be set before the form loads. Editing an Amount cell recomputes that row's
' Total and then the form totals.
Imports CustomClass.CustomModule
Public Class POS_TENDER
    Public dt_pay_met As DataTable
    Public temp_prev_met As DataTable
    Public DT_CUR As DataTable
    Private P_DEC_QTY_FUN As Integer = 5, P_DEC_COST_FUN As Integer = 6, P_DEC_AMT_FUN As Double = 2
    Private P_DEC_PER = 5, P_DEC_QTY As Integer = 5, P_DEC_COST_FOR As Integer = 6, P_DEC_AMT_FOR As Double = 2, P_DEC_RATE_FOR = 8
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Me.Top = 0
        Initialize_Payment_Method()
    End Sub

    Private Sub Initialize_Payment_Method()
        dt_pay_met = GetProcedure("pos_pro_load_shift_pay_met").Tables(0)
        dt_pay_met.Columns.Add("dou_rate", GetType(Double))
        dt_pay_met.Columns.Add("dou_rate1", GetType(Double))
        dt_pay_met.Columns.Add("Amount", GetType(Double))
        dt_pay_met.Columns.Add("Total", GetType(Double))
        For Each r As DataRow In dt_pay_met.Rows
            ' A previous entry matches when its var_setid equals this method's var_id; with no
            ' match, Amount and Total stay empty.
            Dim _row = (From row As DataRow In temp_prev_met.Rows Where row("var_setid") = r("var_id")).FirstOrDefault()
            If Not IsNothing(_row) Then
                r("Amount") = _row("dou_amt")
                r("Total") = _row("dou_total")
            End If
            _row = (From row As DataRow In DT_CUR.Rows Where row("var_id") = r("var_cur")).FirstOrDefault()
            If Not IsNothing(_row) Then
                r("dou_rate") = _row("dou_rate")
                r("dou_rate1") = _row("dou_value")
            Else
                r("dou_rate") = 1
                r("dou_rate1") = 1
            End If
        Next
        DGV.DataSource = dt_pay_met
        DGV.Columns("var_id").Visible = False
        DGV.Columns("int_sort").Visible = False
        DGV.Columns("var_symbol").Visible = False
        DGV.Columns("var_name").Visible = False
        DGV.Columns("dou_rate").Visible = False
        DGV.Columns("dou_rate1").Visible = False
        DGV.Columns("Total").ReadOnly = True
        DGV.Columns("var_name").ReadOnly = True
        DGV.Columns("var_cur").ReadOnly = True
        ' The columns added to the procedure's result come last, so the final two indexes are
        ' Amount and Total.
        DGV.IsNumberDoubleIndex = {DGV.ColumnCount - 2, DGV.ColumnCount - 1}
        DGV.IsNumberDoubleFormatIndex = {"N2", "N2"}
    End Sub

    Public Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click, B_CANCEL.Click
        If sender Is B_OK Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else : Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Public Sub T_CASH_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        Dim textbox = TryCast(sender, TextBox)
        ' A zero value is cleared so typing starts fresh; otherwise the text is reformatted and
        ' selected for overwriting.
        If ToDouble(textbox.Text, 2) = 0 Then
            textbox.Clear()
        Else
            textbox.Text = ToDFNum(textbox.Text)
            textbox.SelectAll()
        End If
    End Sub

    Private Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex = DGV.Columns("Amount").Index Then
            ' For example, an Amount of 100 at rate 1.5 gives a Total of 150.
            DGV.Rows(e.RowIndex).Cells("Total").Value = ToDouble(DGV.Rows(e.RowIndex).Cells("Amount").Value, P_DEC_AMT_FOR) * ToDouble(DGV.Rows(e.RowIndex).Cells("dou_rate").Value, P_DEC_RATE_FOR)
            CalculateTotal()
        End If
    End Sub

    Private Sub CalculateTotal()
        Dim tot As Double = 0
        For Each r As DataGridViewRow In DGV.Rows
            Dim tot_change As Double = ToDouble(r.Cells("Total").Value, P_DEC_AMT_FOR)
            tot += tot_change
        Next
        T_REC.T_1.Text = ToDoubleFormat(tot, P_DEC_AMT_FOR)
        ' Change is received minus grand total: received 150 against 120 gives 30, and a shortfall
        ' shows as negative.
        T_CHA.T_1.Text = ToDoubleFormat(tot - ToDouble(T_GRAND.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

End Class
