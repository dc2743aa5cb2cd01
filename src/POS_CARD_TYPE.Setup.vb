' Configures a card-type setup form in its constructor. It builds one data adapter over
' pos_card_type and five related tables, and defines the pos_card_type columns to read. Each of
' those columns is paired with an input control on the form. It then lays out four grids for item
' discounts, promotions, point conversion and item point prices.
Imports CustomClass

Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    Dim IsEnter As Boolean = False
    Public Sub New()
        InitializeComponent()
        ' Table names and filter clauses pair by position, so each table is filtered by the clause
        ' at the same index; ame_mt_acc_set alone uses three parameters, and the last four tables
        ' are filtered by var_typeid.
        Da = MySqlDataAdapter({"POS_CARD_TYPE", "ame_mt_acc_set",
                               "pos_card_ite_dis",
                               "pos_card_ite_pmt",
                               "pos_card_point_conv",
                               "pos_card_ite_pri_point"}, "POS_CARD_TYPE",
                             {"var_id = @var_id",
                              "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid",
                              "var_typeid = @var_typeid",
                              "var_typeid = @var_typeid",
                              "var_typeid = @var_typeid",
                              "var_typeid = @var_typeid"}, Ds)
        TableName = "pos_card_type T1"
        OrderBy = "T1.var_id"
        ' COALESCE turns NULL text columns into '' and NULL numeric or flag columns into 0, so
        ' every selected field yields a value.
        Field = "COALESCE(T1.var_id,'') AS var_id," _
            & "COALESCE(T1.var_name,'') AS var_name," _
            & "COALESCE(T1.var_desc,'') AS var_desc," _
            & "COALESCE(T1.dou_disper,0) AS dou_disper," _
            & "COALESCE(T1.dou_amt,0) AS dou_amt," _
            & "COALESCE(T1.dou_point,0) AS dou_point," _
            & "COALESCE(T1.var_dis_type,'') AS var_dis_type," _
            & "COALESCE(T1.var_pmt_type,'') AS var_pmt_type," _
            & "COALESCE(T1.tin_refill,0) AS tin_refill," _
            & "COALESCE(T1.tin_adjust,0) AS tin_adjust," _
            & "COALESCE(T1.tin_transfer,0) AS tin_transfer," _
            & "COALESCE(T1.tin_refund,0) AS tin_refund," _
            & "COALESCE(T1.tin_refill_point,0) AS tin_refill_point," _
            & "COALESCE(T1.tin_adjust_point,0) AS tin_adjust_point," _
            & "COALESCE(T1.tin_transfer_point,0) AS tin_transfer_point," _
            & "COALESCE(T1.tin_refund_point,0) AS tin_refund_point," _
            & "COALESCE(T1.tin_amt_neg,0) AS tin_amt_neg," _
            & "COALESCE(T1.tin_point_neg,0) AS tin_point_neg," _
            & "COALESCE(T1.tin_inactive,0) AS tin_inactive" _
            & ""
        ' The 19 controls follow the 19 Field columns in order, e.g. T_DIS is fourth beside
        ' dou_disper; reordering one list without the other mismatches them.
        Ctr = {T_ID, T_NAME, T_DESC, T_DIS, T_AMT, T_POINT,
               C_DIS_TYPE, C_PMT_TYPE,
               K_REFILL, K_ADJ_AMT, K_TRASFER, K_REFUND,
               K_REFILL_POINT, K_ADJ_PIONT, K_TRASFER_POINT, K_REFUND_POINT,
               K_AMT_NEG, K_POINT_NEG,
               K_INA}
        Cond = Nothing

        GridHeader(DGV_DIS, {"Item ID", "Item Name", "UOM Code"}, {15, 30, 15})
        ' Button indexes are zero-based header positions, so {0, 2} marks Item ID and UOM Code.
        DGV_DIS.ShowButtonIndex = {0, 2}
        DGV_DIS.Columns("Item Name").ReadOnly = True

        GridHeader(DGV_PMT, {"Item ID", "Item Name", "UOM Code"}, {15, 30, 15})
        DGV_PMT.ShowButtonIndex = {0, 2}
        DGV_PMT.Columns("Item Name").ReadOnly = True

        GridHeader(DGV_PC, {"Currency Code", "Amount", "Point"}, {15, 15, 15})
        ' Format strings pair by position with IsNumberDoubleIndex, so Amount (1) and Point (2)
        ' both use N2, two decimals.
        DGV_PC.IsNumberDoubleFormatIndex = {"N2", "N2"}
        DGV_PC.IsNumberDoubleIndex = {1, 2}
        DGV_PC.ShowButtonIndex = {0}

        ' Same layout as DGV_DIS plus Point at index 3, the only numeric column.
        GridHeader(DGV_IPP, {"Item ID", "Item Name", "UOM Code", "Point"}, {15, 30, 15, 15})
        DGV_IPP.IsNumberDoubleFormatIndex = {"N2"}
        DGV_IPP.IsNumberDoubleIndex = {3}
        DGV_IPP.ShowButtonIndex = {0, 2}
        DGV_IPP.Columns("Item Name").ReadOnly = True
    End Sub
End Class
