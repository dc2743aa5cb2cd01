' Sets up the card transaction form and checks it before saving. The constructor builds a joined
' query of transactions, source and target cards, their customers and the location, then binds
' each selected column to a control by position and fills the type and prefix lists.
' Permission_Save runs the save checks in order and stops at the first failure. Sys_AC turns an
' additional cost label into its ID.
Imports CustomClass.CustomModule
Imports SYSMAIN.Sysmainfunc

Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' T_RATE1 is created in code and receives the dou_rate column through Ctr.
    ''' </summary>
    Dim TEMP_AMT As New TextBox, T_CUR As New TextBox, T_RATE1 As New TextBox, T_RATE2 As New TextBox
    Dim P_DEC_QTY_FUN As Int32 = 5, P_DEC_COST_FUN As Int32 = 6, P_DEC_AMT_FUN As Double = 2, P_DEC_PER As Object = 5
    Dim P_DEC_QTY As Int32 = 5, P_DEC_COST_FOR As Int32 = 6, P_DEC_AMT_FOR As Double = 2, P_DEC_RATE_FOR As Object = 5

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        MyCurrency(1)
        TableName = "pos_card_tran T1 " _
            & " LEFT JOIN pos_card T2 ON T1.var_cardid = T2.var_id" _
            & " LEFT JOIN ame_mt_cus T3 ON T2.var_cusid = T3.var_id" _
            & " LEFT JOIN ame_mt_loc T4 ON T1.var_locid = T4.var_id " _
            & " LEFT JOIN pos_card T5 ON T1.var_cardid_to = T5.var_id" _
            & " LEFT JOIN ame_mt_cus T6 ON T5.var_cusid = T6.var_id "
        OrderBy = "T1.var_id"
        ' The list holds 23 columns, and each maps by position to the matching entry in Ctr, so
        ' both lists must change together. Each phone column joins tel1 and tel2 with " , ", so
        ' "A" and "B" give "A , B", and an empty tel2 leaves just "A".
        Field = "COALESCE(T1.var_status,''),T1.var_id,COALESCE(T1.var_prefix,''),COALESCE(T1.var_type,''),COALESCE(T1.var_locid,'')" _
            & ",COALESCE(T4.var_name,''),T1.datt_date,COALESCE(T1.var_cardid,''),COALESCE(T2.var_cusid,''),COALESCE(T3.var_name,'')" _
            & ",CONCAT(COALESCE(T3.var_tel1,''),IF(COALESCE(T3.var_tel2,'') = '' ,'' ,CONCAT(' , ',COALESCE(T3.var_tel2,'')))),COALESCE(T2.dou_amt,0) AS 'Card Balance',COALESCE(T2.dou_point,0),COALESCE(T1.var_cardid_to,'')" _
            & ",COALESCE(T5.var_cusid,''),COALESCE(T6.var_name,'')" _
            & ",CONCAT(COALESCE(T6.var_tel1,''),IF(COALESCE(T6.var_tel2,'') = '' ,'' ,CONCAT(' , ',COALESCE(T6.var_tel2,'')))),COALESCE(T5.dou_amt,0),COALESCE(T5.dou_point,0),COALESCE(T1.var_desc,''),COALESCE(T1.dou_rate,0)" _
            & ",COALESCE(T2.var_typeid,''),COALESCE(T5.var_typeid,'')"
        Ctr = New Control() {L_STATUS, T_ID, C_PREFIX, C_TYPE, T_LOC, T_LOC_NAME, T_DATE, T_CARD_ID1, T_CUS_ID1, T_CUS_NAME1, T_TEL1, T_BAL1.T_1, T_POINT1 _
            , T_CARD_ID2, T_CUS_ID2, T_CUS_NAME2, T_TEL2, T_BAL2.T_1, T_POINT2, T_DESC, T_RATE1, T_CARD_TYPE1, T_CARD_TYPE2}

        Cond = Nothing
        ' This fills C_TYPE, whose selected text later decides whether the second card is checked.
        LoadSysType("POS_CARD_TRAN", New ComboBox() {C_TYPE}, New String() {"POS_CARD_TRAN"})
        Call Prefix()
    End Sub

    Sub Prefix()
        Dim _Tbl As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' If no prefix row has module "POS-CARD-TRAN", CopyToDataTable throws on the empty result, so
        ' the form cannot be built.
        C_PREFIX.DataSource = (From p As DataRow In _Tbl.Rows Where p("Type").ToString = "POS-CARD-TRAN" Select p).CopyToDataTable
        ' The list shows the prefix format but keeps its module ID as the value.
        C_PREFIX.DisplayMember = "Format" : C_PREFIX.ValueMember = "Module Id"
    End Sub

    ''' <summary>
    ''' The result is inverted: True means a check failed and the save should stop, and False means
    ''' every check passed.
    ''' </summary>
    Function Permission_Save(Optional ByRef P_ACTION As String = "") As Boolean
        If T_ID.Text.Trim = "" Then
            MsgBox("Card ID can't be blank!", MsgBoxStyle.Exclamation, AppMsg)
            T_ID.Focus()
            Return True
        End If

        ' When M_SAVE.Tag is empty and a concrete ID was typed, a matching pos_card_tran row blocks the
        ' save.
        If M_SAVE.Tag = "" And T_ID.Text.Trim <> "***NEW***" Then
            If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", T_ID.Text.Trim}, New String() {"Card Transaction ID", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
        End If

        ' "***NEW***" skips the duplicate check above, but it needs a chosen prefix instead.
        If M_SAVE.Tag = "" And T_ID.Text.Trim = "***NEW***" Then
            If C_PREFIX.SelectedIndex < 0 Then
                MsgBox("Invalid Preifx Number!", MsgBoxStyle.Exclamation, "WARING")
                C_PREFIX.Focus()
                Return True
            End If
        End If


        If C_TYPE.SelectedIndex < 0 Then
            MsgBox("Invalid Transaction Type!", MsgBoxStyle.Exclamation, "WARING")
            C_TYPE.Focus()
            Return True
        End If

        ' The location must exist and also have tin_inactive = 0.
        If InvalidTextBoxDatabase(T_LOC, New String() {"Location ID"}, "ame_mt_loc", "var_id", New Object() {"var_id", "=", T_LOC.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
            Return True
        End If

        If InvalidTextBoxDatabase(T_CARD_ID1, New String() {"POS CARD ID"}, "pos_card", "var_id", New Object() {"var_id", "=", T_CARD_ID1.Text.Trim}) Then
            Return True
        End If

        ' The target card is checked only for the two transfer types and is ignored for other
        ' types.
        If C_TYPE.SelectedItem = "Transfer Amount" Or C_TYPE.SelectedItem = "Transfer Point" Then
            If InvalidTextBoxDatabase(T_CARD_ID2, New String() {"POS CARD ID"}, "pos_card", "var_id", New Object() {"var_id", "=", T_CARD_ID2.Text.Trim}) Then
                Return True
            End If

        End If

        ' The amount check comes after all the database lookups.
        If ToDouble(T_AMT.Text.Trim, P_DEC_AMT_FUN) = 0 Then
            MsgBox("Zero value is not allowed!", MsgBoxStyle.Exclamation, "WARNING")
            T_AMT.Focus()
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' "Additional COGS: " is removed before the lookup, so "Additional COGS: Freight" searches for
    ''' the name "Freight". The row with the lowest int_line gives the ID. If no row matches, the
    ''' original label comes back unchanged.
    ''' </summary>
    Function Sys_AC(P1 As String) As String
        Dim _Tbl As DataTable = GetTable("ame_sys_add_cost T1", "T1.var_id", "T1.int_line LIMIT 1", New Object() {"var_name", "=", P1.Replace("Additional COGS: ", "")})
        If _Tbl.Rows.Count > 0 Then : Return NullOK(_Tbl(0)(0)) : Else : Return P1 : End If

    End Function


End Class
