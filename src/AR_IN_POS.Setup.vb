' Prepares the form: the constructor wires the grid, loads type options, builds one data adapter
' over five tables into Ds, reads decimal settings and a default currency, then sets the query
' text and the control list used to show a record. MyCurrency runs when the currency changes. It
' unlocks or locks the exchange rate and relabels every amount box with the currency code.
' GET_POS_CUR caches the currency list in DT_CUR, and BatchLoc returns two values from a batch
' lookup.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports System.Data.OleDb
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

#Region "From Load"
    Public Sub New()
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)
            LoadSysType("AR_IN_POS_TT", {C_TYPE}, {"AR_IN_POS_TT"})
            ' The table names and the where clauses pair up by position, so both arrays must keep
            ' the same length and order.
            Da = CustomClass.CustomModule.MySqlDataAdapter({"pos_ar_in", "pos_ar_in_det", "pos_ar_in_pay_met", "pos_sys_tem_ar_in", "pos_ar_in_cur_rate"}, "AR_IN_POS", {"var_id = @var_id", "var_id = @var_id", "var_salid = @var_salid", "int_line = @int_line", "var_salid = @var_salid"}, Ds)
            Prefix()
            GridProperty("AR-IN-POS", "", DGV)
            SetGridColumns()
            If IsNothing(DGV.Columns("WHT")) = False Then DGV.Columns("WHT").HeaderText = "SCT"
            ' Table 0 holds the decimal places and table 1 holds the currency row. Each is applied
            ' only if it has rows, otherwise the field defaults remain.
            Dim SetDec As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", T_CUR.Text.Trim)
            If SetDec.Tables(0).Rows.Count > 0 Then
                P_DEC_QTY_FUN = SetDec.Tables(0).Rows(0).Item("int_qty")
                P_DEC_COST_FUN = SetDec.Tables(0).Rows(0).Item("int_price")
                P_DEC_AMT_FUN = SetDec.Tables(0).Rows(0).Item("int_amt")
                P_DEC_PER = SetDec.Tables(0).Rows(0).Item("int_per")
            End If
            If SetDec.Tables(1).Rows.Count > 0 Then
                T_CUR.Text = SetDec.Tables(1).Rows(0).Item("var_id")
                ' The loaded currency becomes both sides of the rate. The rate is therefore 1, and
                ' MyCurrency later compares against T_RATE.T_2.
                T_RATE.T_1.Text = 1
                T_RATE.T_2.Text = T_CUR.Text.Trim
                T_TOTAL_FUN.T_2.Text = T_CUR.Text.Trim
                L_RATE.Text = "Exchange Rate 1 " & T_CUR.Text.Trim & " ="
            End If
            TableName = "pos_ar_in T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN ame_mt_loc T4 ON T1.var_locid = T4.var_id"
            OrderBy = "T1.var_id"
            ' The selected columns line up one-to-one with Ctr, 32 on each side. For example,
            ' dou_disper goes to TXT_HIDE(0) and dou_disdol goes to T_DISC.T_1. The literal empty
            ' var_stationname column fills T_STA_NAME.
            Field = "T1.var_id,COALESCE(T1.var_type,''),COALESCE(T1.var_cusid,''),COALESCE(T2.var_name,''),COALESCE(T1.var_empid,''),COALESCE(T3.var_name,''),COALESCE(T1.var_pricecode,''),COALESCE(T1.var_status,''),COALESCE(T1.var_ref,''),COALESCE(T1.var_desc,''),COALESCE(T1.var_cur,''),COALESCE(T1.var_prefix,''),T1.dat_date,COALESCE(T1.dou_disper,0),COALESCE(T1.dou_disdol,0),COALESCE(T1.dou_taxper,0),COALESCE(T1.dou_taxdol,0),COALESCE(T1.dou_taxper1,0),COALESCE(T1.dou_taxdol1,0),COALESCE(T1.dou_svcper,0),COALESCE(T1.dou_svcdol,0),COALESCE(T1.dou_paid,0),COALESCE(T1.dou_change,0),COALESCE(T1.dou_rate,0),COALESCE(T1.var_salmanid,''),COALESCE(T1.var_locid,''),COALESCE(T4.var_name,''),COALESCE(T1.var_otlid,''),'' AS var_stationname,T1.dat_from,T1.dat_to,COALESCE(T1.var_shiftid,'')"
            Ctr = New Control() {T_ID, C_TYPE, T_CUS, T_CUS_NAME, T_EMP, T_EMP_NAME, T_PRI_COD, L_STATUS,
                                 T_REF, T_REM, T_CUR, C_PREFIX, D_DATE, TXT_HIDE(0), T_DISC.T_1, TXT_HIDE(1), T_VAT.T_1,
                                 TXT_HIDE(2), T_WHT.T_1, TXT_HIDE(3), T_SVC.T_1,
                                 T_REC.T_1, T_CHA.T_1, T_RATE.T_1, T_SALE_MAN, T_LOC, T_LOC_NAME, T_STA, T_STA_NAME,
                                 D_FROM, D_TO, T_SHIFT}
            Cond = Nothing

            GET_POS_CUR()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Loading, MSG_KEY.Err, ex.Message)
        End Try
    End Sub
    Public IncNum As Integer = 0
#End Region
#Region "Field"
    ''' <summary>
    ''' These are fallback decimal places used when the procedure returns no settings row.
    ''' </summary>
    Public P_DEC_QTY_FUN As Integer = 5, P_DEC_COST_FUN As Integer = 6, P_DEC_AMT_FUN As Double = 2, P_DEC_PER As Object = 5, P_DEC_QTY As Integer = 5, P_DEC_COST_FOR As Integer = 6, P_DEC_AMT_FOR As Double = 2, P_DEC_RATE_FOR As Object = 5
    Public T_CUR As New TextBox
    ''' <summary>
    ''' These boxes hold the discount, tax, second-tax and service percentages, which have no
    ''' visible control.
    ''' </summary>
    Public TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox}
#End Region

    Public Sub GET_POS_CUR()
        Dim RS As DataSet = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_CUR")
        DT_CUR = RS.Tables(0).Copy
    End Sub

    Public Sub MyCurrency(Optional Pagination As Boolean = False)
        ' The comparison is case-insensitive. When the chosen currency equals the one stored in
        ' T_RATE.T_2, the rate is forced to 1 and locked.
        If T_CUR.Text.Trim.ToUpper = T_RATE.T_2.Text.Trim.ToUpper Then
            T_RATE.T_1.ReadOnly = True
            T_RATE.T_1.Text = 1
        Else
            T_RATE.T_1.ReadOnly = False
            ' The same procedure is called with DEC_FOR. Table 1 gives the decimals for the
            ' foreign currency, and table 0 gives its current rate.
            Dim RS As DataSet = CustomClass.CustomModule.GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FOR", "P2", T_CUR.Text.Trim)
            If RS.Tables(1).Rows.Count > 0 Then
                P_DEC_COST_FOR = RS.Tables(1).Rows(0).Item("int_price")
                P_DEC_AMT_FOR = RS.Tables(1).Rows(0).Item("int_amt")
                P_DEC_RATE_FOR = RS.Tables(1).Rows(0).Item("int_rate")
            End If
            ' With Pagination set, only the decimals are refreshed, so a rate loaded from a stored
            ' record is not overwritten.
            If Pagination = False Then
                If RS.Tables(0).Rows.Count > 0 Then
                    T_RATE.T_1.Text = ToDouble(RS.Tables(0).Rows(0)(0), P_DEC_RATE_FOR)
                Else
                    ' If no rate row is found, the rate falls back to 1.
                    T_RATE.T_1.Text = 1
                End If
            End If
        End If
        L_RATE.Text = "Exchange Rate 1 " & T_CUR.Text.Trim & " ="
        T_SUB.T_2.Text = T_CUR.Text.Trim
        T_DISC.T_2.Text = T_CUR.Text.Trim
        T_VAT.T_2.Text = T_CUR.Text.Trim
        T_WHT.T_2.Text = T_CUR.Text.Trim
        T_TOTAL.T_2.Text = T_CUR.Text.Trim
        T_REC.T_2.Text = T_CUR.Text.Trim
        T_CHA.T_2.Text = T_CUR.Text.Trim
        T_SVC.T_2.Text = T_CUR.Text.Trim
    End Sub

    Public Function BatchLoc(P1 As String) As String()
        Dim Vtable As DataTable = CustomClass.CustomModule.GetProcedure("AME_PRO_LOAD_BATCH", "P1", P1).Tables(0)
        ' Takes the first two columns of the first result row. An empty result raises an error
        ' instead of returning an empty pair.
        Dim V() As String = {Vtable(0)(0), Vtable(0)(1)}
        Return V
    End Function
End Class
