' Shows the change due on one sale and then prints or previews its invoice. On load, it reads the
' sale matching ID, joined with its currency rates and decimal settings, and lists the full change
' in each currency in the grid. It also builds a suggested mixed-currency payout in label L. When
' the form is shown, it either opens the report for preview or prints it and sends the drawer code
' to the printer. Both handlers read the public fields, so they must be set before the form is
' shown.
Imports CustomClass
Imports Rep1

Public Class POS_CHANGE_AMT
    Public ID As String
    Public PRINT_OPTON As String
    Public PRINTER_NAME As String
    Public NOC As Integer
    ''' <summary>
    ''' Comma-separated decimal character codes; on print this field is replaced by the converted
    ''' character string.
    ''' </summary>
    Public DRAWER_CODE As String
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_OK.Click
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_AMT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LOAD_INV_SUMMARY()
    End Sub

    Private Sub LOAD_INV_SUMMARY()
        DGV.Rows.Clear()
        DGV.Columns(0).Width = 170
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(0).DefaultCellStyle.Font = New Font("Segoe UI", 16)
        DGV.Columns(1).DefaultCellStyle.Font = New Font("Segoe UI", 16)
        DGV.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DGV.Columns(1).DefaultCellStyle.ForeColor = POS_COLOR1
        DGV.Columns(1).DefaultCellStyle.SelectionForeColor = POS_COLOR1
        ' KHR rows get an int_amt of -2 in place of their decimal setting, and that value is
        ' passed as the digit count to every rounding and formatting call for the row.
        Dim TB As DataTable = GetTable("pos_ar_in T1 INNER JOIN pos_ar_in_cur_rate T2 ON T1.var_id = T2.var_salid INNER JOIN ame_mt_cur T3 ON T2.var_cur = T3.var_id INNER JOIN ame_sys_decimal T4 ON T2.var_cur = T4.var_id", "T1.var_id,T1.dou_funchange,T2.var_cur,T2.dou_rate,T2.dou_rate1,T3.var_symbol,IF(T2.var_cur = 'KHR',-2,T4.int_amt) AS int_amt,T4.int_rate", Nothing, {"T1.var_id", "=", ID}, Nothing, Nothing)
        Dim Change As Double = 0
        If TB.Rows.Count > 0 Then
            ' The change amount is read from the first row only, since every row belongs to the
            ' same sale, and is rounded down to POS_DEC_AMT digits.
            Dim RealChangeAMT As Double = ToDoubleRoundDown(TB(0)("dou_funchange"), POS_DEC_AMT)
            Dim RealChangeAMT_B4 As Double = RealChangeAMT
            For Each r As DataRow In TB.Rows
                Dim CurrentRate As Double = ToDouble(r("dou_rate"), r("int_rate"))
                ' This is the whole change in this currency; for example, 12.75 at rate 1 gives
                ' 12.75.
                Dim CurrencyAMT As Double = ToDoubleRoundDown(RealChangeAMT / CurrentRate, r("int_amt"))
                DGV.Rows.Add("Change (" & r("var_cur") & ")", r("var_symbol") & " " & ToDoubleFormat(CurrencyAMT, r("int_amt")))
                ' The suggested mix gives each currency in turn the whole-unit part of the
                ' remaining change and passes the fraction on. Once less than one unit remains,
                ' or at the last row, that row takes all of it. For 12.75 over two rates, the first
                ' gets 12 and the second 0.75.
                Change = If(RealChangeAMT_B4 < 1 OrElse TB.Rows.IndexOf(r) = TB.Rows.Count - 1, RealChangeAMT_B4, Math.Floor(RealChangeAMT_B4))
                RealChangeAMT_B4 = RealChangeAMT_B4 - Change
                ' Only this row's share is converted here, not the whole remaining change.
                CurrencyAMT = ToDoubleRoundDown(Change / CurrentRate, r("int_amt"))
                L.Text = L.Text & r("var_symbol") & " " & ToDoubleFormat(CurrencyAMT, r("int_amt"))
                If TB.Rows.IndexOf(r) < TB.Rows.Count - 1 Then L.Text = L.Text & " + "
            Next
        End If
        DGV.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
    End Sub
    Public Sub Preview_Invoice()
        Try
            Dim FILENAME As String = Application.StartupPath & "\File\RPT\POS_AR_IN.rpt"
            ' When the report file is missing, nothing is printed and the drawer is not opened.
            If FileExists(FILENAME) = False Then
                MsgBox("File not found.", MsgBoxStyle.Exclamation, AppMsg)
                Exit Sub
            End If
            Dim ARCV_MODULE As New CrystalView
            With ARCV_MODULE
                .RepPath = FILENAME
                .Value.Add(ID)
                ' Any value other than "Preview" prints NOC copies to PRINTER_NAME.
                If PRINT_OPTON = "Preview" Then
                    .Show()
                Else
                    .PrintInvoice(PRINTER_NAME, NOC)
                    Dim DC_LIST() As String = DRAWER_CODE.Split(",")
                    DRAWER_CODE = ""
                    For Each DC As String In DC_LIST
                        ' Each part is converted to a character code, so "27,112" yields two
                        ' characters; a non-numeric part throws and is shown by the handler below.
                        DRAWER_CODE = DRAWER_CODE & Chr(DC)
                    Next
                    OpenCashdrawer(DRAWER_CODE, PRINTER_NAME)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Shown fires after Load, so the grid and label are filled before printing starts.
    ''' </summary>
    Private Sub POS_CHANGE_AMT_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Preview_Invoice()
    End Sub
End Class
