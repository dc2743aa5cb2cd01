''' <summary>
''' The closing of shift ID (POS_SHIFT_LIST's edit): the counted cash per POS currency into pos_shift_out_amt,
''' and pos_shift marked Closed with the user, the time and the total out in the default currency.
''' With IS_EDIT the boxes start from the amounts counted before.
''' </summary>
Public Class POS_SHIFT_CLOSE
    Inherits Form
    Public IS_EDIT As Boolean
    Public ID As String
    ''' <summary>
    ''' Filled by the Load handler and read again by B_OK_Click, so OK relies on Load having run;
    ''' each row is one POS currency with var_id, int_amt, dou_rate, dou_value and tin_default.
    ''' </summary>
    Dim DT_CUR As DataTable
    Dim L_TITLE As New Label With {.Name = "L_TITLE", .Text = "Shift Closing", .Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(10, 0, 0, 0),
        .TextAlign = ContentAlignment.MiddleLeft, .BackColor = Color.FromArgb(232, 232, 232), .Font = New Font("Segoe UI", 12)}
    Dim L_ID As New Label With {.Name = "L_ID", .Text = "Shift Transaction ID", .Font = New Font("Segoe UI", 12), .TextAlign = ContentAlignment.MiddleLeft}
    Dim T_ID As New TextBox With {.Name = "T_ID", .ReadOnly = True, .Font = New Font("Segoe UI", 12)}
    Dim L_AMT As New Label With {.Name = "L_AMT", .Text = "Cash Out Amount", .Font = New Font("Segoe UI", 12), .TextAlign = ContentAlignment.MiddleCenter,
        .BackColor = Color.FromArgb(34, 43, 53), .ForeColor = Color.White}
    ''' <summary>
    ''' Starts with RowCount 1: each currency fills row RowCount - 1 and then adds one, so two
    ''' currencies take rows 0 and 1 and leave RowCount at 3.
    ''' </summary>
    Dim TBL As New TableLayoutPanel With {.Name = "TBL", .ColumnCount = 2, .RowCount = 1, .AutoScroll = True}
    Dim WithEvents B_OK As New Button With {.Name = "B_OK", .Text = "OK"}
    ''' <summary>
    ''' With DialogResult Cancel and set as CancelButton, Cancel or Esc closes the dialog without
    ''' writing anything; B_OK has no DialogResult, so only B_OK_Click closes it as OK.
    ''' </summary>
    Dim B_CANCEL As New Button With {.Name = "B_CANCEL", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Sub New()
        Name = "POS_SHIFT_CLOSE"
        Text = "Shift Closing"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        ClientSize = New Size(405, 340)
        L_ID.SetBounds(23, 58, 158, 29)
        T_ID.SetBounds(187, 58, 206, 29)
        L_AMT.SetBounds(23, 100, 370, 35)
        TBL.SetBounds(23, 141, 370, 140)
        TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 210))
        B_OK.SetBounds(237, 295, 75, 32)
        B_CANCEL.SetBounds(318, 295, 75, 32)
        Controls.AddRange({L_ID, T_ID, L_AMT, TBL, B_OK, B_CANCEL, L_TITLE})
        CancelButton = B_CANCEL
    End Sub

    Private Sub POS_SHIFT_CLOSE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Language(Me)
        ' ID and IS_EDIT are read here, so the caller sets them before showing the form.
        T_ID.Text = ID
        ' The POS currencies with today's rates, as the opening uses them.
        DT_CUR = GetProcedure("POS_PRO_LOAD_SHIFT_OPEN").Tables(2)
        Dim DT_OUT As DataTable = GetTable("pos_shift_out_amt", "var_cur,dou_amt", , {"var_id", "=", ID})
        For Each r As DataRow In DT_CUR.Rows
            ' The box is named after the currency id because B_OK_Click finds it again with
            ' TBL.Controls(var_id); the labels beside it have no name.
            Dim tx As New TextBox With {.Name = r("var_id"), .Dock = DockStyle.Fill, .Font = New Font("Segoe UI", 12), .TextAlign = HorizontalAlignment.Right}
            Dim R_OUT As DataRow = DT_OUT.Rows.Cast(Of DataRow).Where(Function(o) o("var_cur") = tx.Name).FirstOrDefault
            ' Without IS_EDIT, or with no earlier amount for this currency, the box starts empty.
            If IS_EDIT And Not IsNothing(R_OUT) Then tx.Text = ToDouble(R_OUT("dou_amt"), r("int_amt"))
            AddHandler tx.KeyPress, Sub(s, k) DoubleInput(k, s)
            TBL.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))
            TBL.Controls.Add(New Label With {.Text = "Cash (" & r("var_id") & ")", .Dock = DockStyle.Fill, .Font = POS_FONT, .TextAlign = ContentAlignment.MiddleLeft}, 0, TBL.RowCount - 1)
            TBL.Controls.Add(tx, 1, TBL.RowCount - 1)
            TBL.RowCount += 1
        Next
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        ' A True result from MyPermission ends the click before anything is deleted or written.
        If MyPermission(FrmRep.POS, Permission.Edit, UCase(Me.Name)) Then Exit Sub
        Dim Row_def_rate As DataRow = DT_CUR.Rows.Cast(Of DataRow).Where(Function(r) ToBoolean(r("tin_default"))).FirstOrDefault
        Dim out_total As Double = 0
        ' The shift's old counted rows go first, so saving again after an edit leaves one row per
        ' currency instead of adding to the old ones.
        DeleteTable("pos_shift_out_amt", "var_id", "=", ID)
        For Each r As DataRow In DT_CUR.Rows
            Dim dou_out_amt As Double = ToDouble(TBL.Controls(r("var_id").ToString).Text, r("int_amt"))
            ' The counted amount times the currency's dou_rate gives its value in the default
            ' currency: 100 counted at a rate of 0.25 adds 25 to out_total.
            Dim dou_out_amt_def As Double = ToDouble(dou_out_amt * r("dou_rate"), Row_def_rate("int_amt"))
            out_total += dou_out_amt_def
            InsertTable("pos_shift_out_amt", "var_id", ID, "var_cur", r("var_id"), "dou_amt", dou_out_amt, "dou_rate", r("dou_rate"), "dou_value", r("dou_value"), "dou_amt_def", dou_out_amt_def)
        Next
        UpdateTable("pos_shift", {"var_id", "=", ID}, "var_uid_out", UID, "dat_out", Now, "dou_out_total", out_total, "var_status", "Closed")
        DialogResult = DialogResult.OK
    End Sub
End Class
