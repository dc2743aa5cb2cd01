' Windows form for keeping membership card records in MySQL: it creates, edits, duplicates,
' deletes and browses rows of pos_card, and shows each card's amount and point transactions. The
' navigation buttons load a record into the controls in Ctr through the MOVE_* helpers, and
' MyPagination then loads the PIN, the transaction grids and the balances. M_SAVE.Tag holds the
' mode that all handlers share: empty means the next save inserts a new card, while "SAVE" or
' "Save" means a loaded card is updated. A new card with an opening amount or points also gets
' Refill transactions written to pos_card_tran, each followed by POS_PRO_UPDATE_CARD. Lookup
' buttons, and Enter in the ID, customer, location and type boxes, open pick lists whose chosen
' row fills the related fields.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Public Class POS_CARD
    ''' <summary>
    ''' TableName, Field, OrderBy, Cond and Ctr are set once in the constructor and passed unchanged
    ''' to every MOVE_* call in Pagination_Click.
    ''' </summary>
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    Private Cond() As Object
    ''' <summary>
    ''' Ctr pairs with Field's columns by position: there are 16 controls for 16 columns, so
    ''' TEMP_AMT sits at the dou_amt column and T_BAL.T_2 at var_cur. Add or reorder entries in both
    ''' together.
    ''' </summary>
    Private Ctr() As Control
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' TEMP_AMT is never placed on the form. It only receives the dou_amt column when a record is
    ''' loaded, and MyPagination reads it from there.
    ''' </summary>
    Private TEMP_AMT As New TextBox
    ''' <summary>
    ''' Decimal places. The *_FUN values come from AME_PRO_LOAD_CUR_RATE_DEC in the constructor, and
    ''' P_DEC_AMT_FOR comes from the rate procedure when a new card is saved; until then these
    ''' literals apply. P_DEC_AMT_FOR also sets the N format of the grid columns, so 2 gives N2.
    ''' </summary>
    Private P_DEC_QTY_FUN As Integer = 5
    Private P_DEC_COST_FUN As Integer = 6
    Private P_DEC_AMT_FUN As Double = 2
    Private P_DEC_PER As Object = 5
    Private P_DEC_QTY As Integer = 5
    Private P_DEC_COST_FOR As Integer = 6
    Private P_DEC_AMT_FOR As Double = 2
    Private P_DEC_RATE_FOR As Object = 5
    ''' <summary>
    ''' IncNum goes up by one for each report opened, which gives every report window a distinct
    ''' Tag.
    ''' </summary>
    Private IncNum As Integer = 1


    ''' <summary>
    ''' Builds the query parts used for navigation, then reads the decimal settings and a default
    ''' for T_BAL.T_2, and finally fills the prefix list.
    ''' </summary>
    Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TableName = "pos_card T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_loc T3 ON T1.var_locid = T3.var_id LEFT JOIN pos_card_type T4 ON T1.var_typeid = T4.var_id "
        OrderBy = "T1.var_id"
        Field = "COALESCE(T1.var_id,'') AS var_id,COALESCE(T1.var_cusid,'') AS var_cusid,COALESCE(T2.var_name,'') AS var_cusname,COALESCE(T1.var_locid,'') AS var_locid," _
                & "COALESCE(T3.var_name,'') AS var_locname,COALESCE(T1.var_typeid,'') AS var_typeid,COALESCE(T4.var_name,'') AS var_typename,COALESCE(T1.dou_amt,0) AS dou_amt," _
                & "FORMAT(COALESCE(T1.dou_point,0),2) AS dou_point,COALESCE(T1.dou_disper,0) AS dou_disper," _
                & "IF(T1.tin_limit = 1,'Limited Period','Unlimited Period') AS var_status,T1.dat_sdate,T1.dat_edate,COALESCE(T1.tin_reset,0) AS tin_reset,COALESCE(T1.var_desc,'') AS var_desc," _
                & "COALESCE(T2.var_cur,'') AS var_cur"
        Ctr = {T_ID, T_CUS, T_CUS_NAME, T_LOC, T_LOC_NAME, T_TYPE, T_TYPE_NAME, TEMP_AMT, T_POINT, T_DISPER, C_STATUS, T_START, T_EXPIRE, K_RESET,
               T_REMARK, T_BAL.T_2}
        ' No extra condition is passed to navigation.
        Cond = Nothing
        ' The procedure returns two tables. The first row of table 0 sets the functional decimals
        ' for quantity, price, amount and percent. The first row of table 1, if there is one,
        ' replaces T_BAL.T_2's text with its var_id. When a table has no rows, the defaults stay.
        Dim Ds As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", T_BAL.T_2.Text.Trim) 'FUN
        If Ds.Tables(0).Rows.Count > 0 Then
            P_DEC_QTY_FUN = Ds.Tables(0)(0)("int_qty")
            P_DEC_COST_FUN = Ds.Tables(0)(0)("int_price")
            P_DEC_AMT_FUN = Ds.Tables(0)(0)("int_amt")
            P_DEC_PER = Ds.Tables(0)(0)("int_per")
        End If
        If Ds.Tables(1).Rows.Count > 0 Then
            T_BAL.T_2.Text = Ds.Tables(1)(0)("var_id")
        End If
        Prefix()
    End Sub
    ''' <summary>
    ''' Fills C_PREFIX with only the custom prefix rows of type POS-CARD, showing Format and
    ''' returning Module Id as SelectedValue. CopyToDataTable throws InvalidOperationException when
    ''' no row matches, so at least one POS-CARD prefix must exist for the constructor to finish.
    ''' </summary>
    Sub Prefix()
        Dim DT As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        C_PREFIX.DataSource = DT.Rows.Cast(Of DataRow)().Where(Function(r) r("Type") = "POS-CARD").CopyToDataTable
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
    End Sub
    ''' <summary>
    ''' Checks the form before saving. It returns True to block the save, which makes the caller
    ''' exit, and False when every check passes. Each failed check shows a message, focuses the
    ''' control at fault and returns at once, so only the first problem is reported.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim = "" Then
            MsgBox("Card ID can't be blank!", MsgBoxStyle.Exclamation, AppMsg)
            T_ID.Focus() : Return True : Exit Function
        End If
        ' Runs only for an insert with a typed ID. A placeholder ID is generated later during the
        ' save, and an update keeps its existing ID, so neither case needs this clash check.
        If M_SAVE.Tag = "" And Not T_ID.Text.Trim = "***NEW***" Then
            If Exist("pos_card", "var_id", New Object() {"var_id", "=", T_ID.Text.Trim}, New String() {"Membership Card ID", T_ID.Text.Trim}, True) = True Then
                T_ID.Focus() : Return True : Exit Function
            End If
        End If
        If C_PREFIX.SelectedIndex < 0 Then
            MsgBox("Invalid Prefix!", MsgBoxStyle.Exclamation, AppMsg)
            C_PREFIX.Focus() : Return True : Exit Function
        End If
        ' Expiry and deactivation are checked against the stored row unless Tag is "SAVE". A card
        ' with no stored row, such as a new one, passes because the query finds nothing.
        If Not M_SAVE.Tag = "SAVE" Then
            Dim Tbl As DataTable = GetTable("pos_card T1", "COALESCE(T1.tin_valid,0) AS tin_valid,COALESCE(T1.tin_dismiss,0) AS tin_dismiss", Nothing, New Object() {"T1.var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
            If Tbl.Rows.Count > 0 Then
                ' tin_valid 0 is tested first, so a card that is both expired and dismissed
                ' reports the expiry.
                If Tbl(0)("tin_valid") = 0 Then
                    MsgBox("Card ID: '" & T_ID.Text.Trim & "' has expired! Renew this card to use it again!", MsgBoxStyle.Exclamation, AppMsg) : Return True : Exit Function
                ElseIf Tbl(0)("tin_dismiss") = 1 Then
                    MsgBox("Card ID: '" & T_ID.Text.Trim & "' is deactivated! Reactivate this card to use it again!", MsgBoxStyle.Exclamation, AppMsg) : Return True : Exit Function
                End If
            End If
        End If
        ' Customer, location and type must each exist and have tin_inactive = 0.
        If InvalidTextBoxDatabase(T_CUS, {"Customer ID"}, "ame_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True : Exit Function
        If InvalidTextBoxDatabase(T_LOC, {"Location ID"}, "ame_mt_loc", "var_id", "var_id", "=", T_LOC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True : Exit Function
        If InvalidTextBoxDatabase(T_TYPE, {"Membership Card Type"}, "pos_card_type", "var_id", "var_id", "=", T_TYPE.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True : Exit Function
        If C_STATUS.SelectedIndex < 0 Then
            MsgBox("Invalid Expiry Status!", MsgBoxStyle.Exclamation, AppMsg)
            C_STATUS.Focus() : Return True : Exit Function
        End If
        ' Dates are compared only for index 1, the limited-period choice stored as tin_limit 1. A
        ' start date equal to the expiry date passes.
        If C_STATUS.SelectedIndex = 1 Then
            If T_START.Value.Date > T_EXPIRE.Value.Date Then
                MsgBox("Invalid Expiry Date!", MsgBoxStyle.Exclamation, AppMsg)
                T_EXPIRE.Focus() : Return True : Exit Function
            End If
        End If
        ' The discount is only capped from above, and 100 itself passes.
        If ToDouble(T_DISPER.Text.Trim, 2) > 100 Then
            MsgBox("Discount(%) can't be bigger than 100!", MsgBoxStyle.Exclamation, AppMsg)
            T_DISPER.Focus() : Return True : Exit Function
        End If
        ' An empty PIN with an empty confirmation passes.
        If Not T_PIN.Text.Trim = T_PIN_CONFIRM.Text.Trim Then
            MsgBox("Invalid Comfirm Pin Number!", MsgBoxStyle.Exclamation, AppMsg)
            T_PIN_CONFIRM.Focus() : Return True : Exit Function
        End If
        Return False
    End Function
    ''' <summary>
    ''' Maps a name to a var_id in ame_sys_add_cost after removing the 'Additional COGS: ' text, so
    ''' 'Additional COGS: Freight' looks up 'Freight'. Only one row is read (LIMIT 1). With no
    ''' match, the input comes back unchanged.
    ''' </summary>
    Function Sys_AC(ByVal P1 As String) As String
        Dim Tbl As DataTable = GetTable("ame_sys_add_cost T1", "T1.var_id", "T1.int_line LIMIT 1", New Object() {"var_name", "=", P1.Replace("Additional COGS: ", "")}, Nothing, Nothing)
        If Tbl.Rows.Count > 0 Then
            Return NullOK(Tbl(0)(0))
        Else
            Return P1
        End If
    End Function
    ''' <summary>
    ''' A single handler serves all the menu items, and each branch compares sender to one item.
    ''' M_SAVE.Tag is the state switch: save reads it, while new, duplicate and navigation set it.
    ''' </summary>
    Sub MENU_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click,
        M_DELETE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click, M_AMT_TRAN.Click, M_POINT_TRAN.Click, M_ALL_TRAN.Click
        If sender Is M_NEW Then
            ' In the balance control, T_BAL.T_1 holds the amount and T_BAL.T_2 the currency code
            ' that the customer lookup fills.
            ClearCtrl(New Control() {T_ID, T_CUS, T_CUS_NAME, T_LOC, T_LOC_NAME, T_TYPE, T_TYPE_NAME, T_BAL.T_1, T_POINT, T_DISPER, T_PIN, T_PIN_CONFIRM, T_REMARK, C_STATUS, K_RESET, T_START, T_EXPIRE, T_BAL.T_2}, True)
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            ' Amount and points stay read-only until a card type that allows adjustment is picked
            ' in GetCardTypeDetails.
            T_POINT.ReadOnly = True
            T_BAL.T_1.ReadOnly = True
            T_CUS.Enabled = True
            B_CUS.Enabled = True
            DGV1.DataSource = Nothing
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ' Slot 37 of ARR_INDEX is the one the ID lookups fill before they click B_N; here it
            ' is reset to -1.
            ARR_INDEX(37) = -1
            ' Selecting index 0 relies on Prefix having loaded at least one row. The placeholder
            ' ID set below tells the save to generate the real ID.
            C_PREFIX.SelectedIndex = 0
            T_ID.Text = "***NEW***"
            T_CUS.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                ' An insert needs New permission and an update needs Edit permission; when
                ' MyPermission returns True, the save stops.
                If M_SAVE.Tag = "" Then If MyPermission(FrmRep.FormAccess, Permission.NewPer, UCase(Name)) Then Exit Sub
                If Not M_SAVE.Tag = "" Then If MyPermission(FrmRep.FormAccess, Permission.EditPer, UCase(Name)) Then Exit Sub
                If Permission_Save() = True Then Exit Sub
                Dim Sec As New AMESecurity
                Dim Str As String = ""
                If M_SAVE.Tag = "" Then
                    If Not T_ID.Text = "***NEW***" Then
                        Str = T_ID.Text.Trim
                    Else
                        ' For a placeholder ID, the prefix function is first called with P3 = 0
                        ' and the result is checked for a clash. Only when that ID is free is the
                        ' function called again with P3 = 1, and that second result is the ID that
                        ' gets stored.
                        Str = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "POS-CARD", "P3", 0)
                        If Exist("pos_card", "var_id", New Object() {"var_id", "=", Str}, New String() {"Membership Card", Str}, True) = True Then Exit Sub
                        Str = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "POS-CARD", "P3", 1)
                    End If
                Else
                    ' An update requires the row to still exist. If it is gone, a not-exist
                    ' message is shown and nothing is written.
                    Str = T_ID.Text.Trim
                    If Exist("pos_card", "var_id", New Object() {"var_id", "=", Str}, New String() {"Membership Card", Str}, False) = False Then
                        Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.NotExist, "sales", Str)
                        Exit Sub
                    End If
                End If
                If M_SAVE.Tag = "" Then
                    ' The opening amount and points are read before the insert. The card row
                    ' itself starts at dou_amt 0 and dou_point 0, and the Refill transactions
                    ' below supply the values.
                    Dim ADDCOGS As Double = ToDouble(T_BAL.T_1.Text.Trim, 2)
                    Dim DISCOU As Double = ToDouble(T_POINT.Text.Trim, 2)
                    ' The PIN is stored encrypted through AMESecurity.MyEnc, and MyPagination
                    ' reverses it with MyDec.
                    InsertTable("pos_card", "var_id", Str, "var_prefix", C_PREFIX.SelectedValue, "var_cusid", T_CUS.Text.Trim, "dou_amt", 0, "dou_disper", ToDouble(T_DISPER.Text.Trim, 2), "dat_sdate", T_START.Value.Date, "dat_edate", T_EXPIRE.Value.Date, "tin_reset", If(K_RESET.Checked = True, 1, 0), "tin_limit", C_STATUS.SelectedIndex,
                                "tin_valid", 1, "tin_dismiss", 0, "var_empid", UID, "var_typeid", T_TYPE.Text.Trim, "var_desc", T_REMARK.Text.Trim, "var_pin", Sec.MyEnc(T_PIN.Text.Trim), "dat_create", Now, "dou_point", 0,
                                "var_locid", T_LOC.Text.Trim, "var_cur", T_BAL.T_2.Text.Trim)
                    ' T_ID now holds the final ID, which the transaction rows below reference
                    ' through var_cardid.
                    T_ID.Text = Str
                    ' Transaction IDs use the location's transaction prefix, or DEFAULT when the
                    ' location has none.
                    Dim PREFIX3 As String = GET_CARD_TRAN_PRE()
                    If ADDCOGS > 0 Then
                        ' Each transaction ID is generated and then checked for a clash. A clash
                        ' ends the save at this point, and the card row inserted above stays.
                        Str = GetFunction("AME_FUN_PREFIX_LOOP", "P1", PREFIX3, "P2", "POS-CARD-TRAN")
                        If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", Str}, Nothing, True) = True Then
                            MsgBox("Card Transaction ID: '" & Str & "' already exist!", MsgBoxStyle.Exclamation, AppMsg)
                            Exit Sub
                        End If
                        ' Rates are looked up for the card's currency, the POS module and today's
                        ' date; the first row supplies the amount decimals, the rate and the
                        ' value. Row 0 is read directly, so the procedure has to return a row for
                        ' this currency.
                        Dim DS As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_BAL.T_2.Text.Trim, "P2", "POS", "P3", Now.Date.ToString("yyyy-MM-dd"))
                        P_DEC_AMT_FOR = ToDouble(DS.Tables(0)(0)("C_DEC_AMT"), 2)
                        Dim RATE As Double = ToDouble(DS.Tables(0)(0)("C_RATE"), P_DEC_RATE_FOR)
                        Dim VALUE As Double = ToDouble(DS.Tables(0)(0)("C_VALUE"), 2)
                        Dim AMT As Double = ToDouble(ADDCOGS * RATE, P_DEC_AMT_FUN)
                        ' A Refill Amount row carries the foreign amount in dou_amt along with the
                        ' rate and the functional amount, and its discount and service fields are
                        ' zero.
                        InsertTable("pos_card_tran", "var_id", Str, "var_prefix", PREFIX3, "var_cardid", T_ID.Text.Trim, "datt_date", Now, "var_type", "Refill Amount", "dou_amt", ADDCOGS,
                                    "var_empid", UID, "var_locid", T_LOC.Text.Trim,
                                    "var_status", "Open", "var_desc", "", "var_cur", T_BAL.T_2.Text.Trim, "dou_rate", RATE, "dou_funamt", AMT, "dou_disper", 0, "dou_disdol", 0, "dou_fundisdol", 0,
                                    "dou_svcper", 0, "dou_svcdol", 0, "dou_funsvcdol", 0, "dou_rate1", VALUE)
                        ' POS_PRO_UPDATE_CARD runs once for each inserted transaction and receives
                        ' that transaction's ID.
                        ExecuteProcedue("POS_PRO_UPDATE_CARD", "P1", Str)
                    End If
                    If DISCOU > 0 Then
                        Str = GetFunction("AME_FUN_PREFIX_LOOP", "P1", PREFIX3, "P2", "POS-CARD-TRAN")
                        If Exist("pos_card_tran", "var_id", New Object() {"var_id", "=", Str}, Nothing, True) = True Then
                            MsgBox("Card Transaction ID: '" & Str & "' already exist!", MsgBoxStyle.Exclamation, AppMsg)
                            Exit Sub
                        End If
                        ' A Refill Point row records only dou_point, with no currency or rate
                        ' fields.
                        InsertTable("pos_card_tran", "var_id", Str, "var_prefix", PREFIX3, "var_cardid", T_ID.Text.Trim, "datt_date", Now, "var_type", "Refill Point", "dou_point", DISCOU,
                                    "var_empid", UID, "var_locid", T_LOC.Text.Trim,
                                    "var_status", "Open", "var_desc", "")
                        ExecuteProcedue("POS_PRO_UPDATE_CARD", "P1", Str)
                    End If
                    ' From here the form is in update mode, so another save updates the card
                    ' instead of inserting it.
                    M_SAVE.Tag = "SAVE"
                    EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP)
                    T_BAL.T_1.ReadOnly = True
                    T_POINT.ReadOnly = True
                    MyLog(ModuleType.POS_CARD, ActionType.NewAct, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Save, "membership card", T_ID.Text.Trim)
                Else
                    ' An update rewrites the PIN, type, dates and dou_point from the form and sets
                    ' tin_valid to 1 and tin_dismiss to 0. It does not touch dou_amt or
                    ' var_prefix.
                    UpdateTable("pos_card", New Object() {"var_id", "=", T_ID.Text.Trim}, "var_cusid", T_CUS.Text.Trim, "dat_sdate", T_START.Value.Date, "dat_edate", T_EXPIRE.Value.Date, "tin_reset", If(K_RESET.Checked = True, 1, 0),
                                "tin_limit", C_STATUS.SelectedIndex,
                                "tin_valid", 1, "tin_dismiss", 0, "var_empid", UID, "var_typeid", T_TYPE.Text.Trim, "var_desc", T_REMARK.Text.Trim, "var_pin", Sec.MyEnc(T_PIN.Text.Trim), "dat_create", Now, "dou_point", ToDouble(T_POINT.Text.Trim, 2),
                                "var_locid", T_LOC.Text.Trim, "var_cur", T_BAL.T_2.Text.Trim)
                    MyLog(ModuleType.POS_CARD, ActionType.EditAct, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Edit, "item group", T_ID.Text.Trim)
                End If
                ' After either path, the amount grid is reloaded from the first table of
                ' POS_PRO_LOAD_CARD_TRANS.
                Dim DT As DataTable = GetProcedure("POS_PRO_LOAD_CARD_TRANS", "P1", T_ID.Text.Trim).Tables(0)
                DGV1.DataSource = DT
                Exit Sub
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Exception, MSG_KEY.System, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            ' Duplicating needs New permission. The fields stay filled, and only the ID and the
            ' mode change.
            If MyPermission(FrmRep.FormAccess, Permission.NewPer, UCase(Name)) Then Exit Sub
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            M_SAVE.Tag = ""
            ' For example, 'C001' becomes 'C001_Copy'. Because it is not the placeholder, the save
            ' uses it as typed and Permission_Save checks it for a clash.
            T_ID.Text &= "_Copy"
            ARR_INDEX(37) = -1
            T_ID.Focus()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog is keyed by module name and card ID. After it closes, MyAttachFile
            ' refreshes M_ATTACH for the POS_CARD\ID folder.
            Dim Attachment As New MT.MT_UPLOAD
            With Attachment
                .Param.Add("POS_CARD")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("POS_CARD" & "\" & T_ID.Text.Trim, "", M_ATTACH)
            End With
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.FormAccess, Permission.DelPer, UCase(Name)) Then Exit Sub
            Dim Str As String = T_ID.Text.Trim
            ' SysInUsed blocks deleting a card that is still referenced; otherwise the user must
            ' confirm the delete.
            If SysInUsed("POS_CARD", Str) Then Exit Sub
            If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete, "Membership Card", Str) Then
                DeleteTable("pos_card", "var_id", "=", Str)
                MyLog(ModuleType.POS_CARD, ActionType.DeleteAct, Str)
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Del, "Membership Card", Str)
                ' After a delete, the form resets through the New branch.
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_IMPORT Then
            Dim Frm_IE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.POS_CARD, "Membership Card")
            Frm_IE.Text = "Membership Card"
            Frm_IE.ShowDialog()
        ElseIf sender Is M_EXPORT Then
            Dim Frm_IE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.POS_CARD, "Membership Card")
            Frm_IE.Text = "Membership Card"
            Frm_IE.ShowDialog()
        ElseIf sender Is M_AMT_TRAN Or sender Is M_POINT_TRAN Or sender Is M_ALL_TRAN Then
            ' Reports need an existing card ID and view permission for report M010D003.
            If InvalidTextBoxDatabase(T_ID, {"Membership Card ID"}, "pos_card", "var_id", "var_id", "=", T_ID.Text.Trim) = True Then Exit Sub
            If MyPermission(FrmRep.ReportAccess, Permission.ViewPer, UCase("M010D003")) Then Exit Sub
            Dim lstr As String = "", str2 As String = ""
            If sender Is M_AMT_TRAN Then
                lstr = "M010D003_M1.rpt"
                str2 = "Card Amount Transaction History (Running Balance)"
            ElseIf sender Is M_POINT_TRAN Then
                lstr = "M010D003_M2.rpt"
                str2 = "Card Point Transaction History (Running Balance)"
            ElseIf sender Is M_ALL_TRAN Then
                lstr = "M010D003_M3.rpt"
                str2 = "All Card Transaction History (Running Balance)"
            End If
            ' The three reports share one parameter layout and differ only in their .rpt file and
            ' window title.
            Dim rPath As String = Application.StartupPath & "\File\RPT\" & lstr
            IncNum = IncNum + 1
            If FileExists(rPath) = True Then
                Dim Browse As New Rep1.CrystalView
                With Browse
                    .MdiParent = F
                    .Text = str2
                    .Name = "M010D003"
                    ' The Tag joins the file name, the form name and the counter, for example
                    ' 'M010D003_M1.rpt', the form name and '2'. This gives each report window its
                    ' own open-windows entry.
                    .Tag = lstr & Me.Name & CStr(IncNum)
                    .RepPath = rPath
                    ' ValueDefault and Value are handed to the viewer in this order. The card ID
                    ' is passed twice, and both dates are today.
                    .ValueDefault.Add(UID)
                    .ValueDefault.Add(1)
                    .ValueDefault.Add(T_BAL.T_2.Text)
                    .ValueDefault.Add("")
                    .ValueDefault.Add("")
                    .Value.Add("All")
                    .Value.Add(Date.Now())
                    .Value.Add(Date.Now())
                    .Value.Add(T_ID.Text.Trim)
                    .Value.Add(T_ID.Text.Trim)
                    .Value.Add("All")
                    .Value.Add("All")
                    F.AddToOpenWindows(.Name, .Tag, .Text)
                    .BringToFront()
                    .Show()
                    .CRV.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
                End With
            Else
                MsgBox("File not found.", MsgBoxStyle.Exclamation, AppMsg)
                Exit Sub
            End If
        ElseIf sender Is M_CLOSE Then
            Close()
        End If
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    Sub POS_CARD_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' Each lookup button opens a modal pick list run by the named procedure, passing the current
    ''' text and a flag. A result of 1 (DialogResult.OK) copies cells from the selected row back
    ''' into the form.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click, B_CUS.Click, B_LOC.Click, B_TYPE.Click
        Try
            If sender Is B_ID Then
                Dim DIALOG As New CustomClass.DIALOG
                With DIALOG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog() = 1 Then
                        With .dgv.SelectedRows(0)
                            ' Choosing a card stores its position in ARR_INDEX(37) and clicks B_N,
                            ' which loads that record through the normal navigation path.
                            ARR_INDEX(37) = INDEX_NUM("pos_card", .Cells(0).Value, "")
                            B_N.PerformClick()
                        End With
                    End If
                End With
            ElseIf sender Is B_CUS Then
                Dim DIALOG As New CustomClass.DIALOG
                With DIALOG
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = 1 Then
                        With .dgv.SelectedRows(0)
                            T_CUS.Text = .Cells(0).Value
                            T_CUS_NAME.Text = .Cells(1).Value
                            ' The customer's Currency column sets the card currency in T_BAL.T_2.
                            T_BAL.T_2.Text = .Cells("Currency").Value
                        End With
                    End If
                End With
            ElseIf sender Is B_LOC Then
                Dim DIALOG As New CustomClass.DIALOG
                With DIALOG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_LOC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = 1 Then
                        With .dgv.SelectedRows(0)
                            T_LOC.Text = .Cells(0).Value
                            T_LOC_NAME.Text = .Cells(1).Value
                            ' A newly chosen location also selects its card prefix in C_PREFIX.
                            GET_CARD_PRE()
                        End With
                    End If
                End With
            ElseIf sender Is B_TYPE Then
                Dim DIALOG As New CustomClass.DIALOG
                With DIALOG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TYPE"
                    .Pro_Param.Add(T_TYPE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = 1 Then
                        With .dgv.SelectedRows(0)
                            T_TYPE.Text = .Cells(0).Value
                            T_TYPE_NAME.Text = .Cells(1).Value
                            ' A newly chosen type copies its default discount, amount and points
                            ' into the form.
                            GetCardTypeDetails()
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Exception, MSG_KEY.System, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Selects the location's card prefix in C_PREFIX. When the location row is not found, the
    ''' selection is left as it is.
    ''' </summary>
    Private Sub GET_CARD_PRE()
        Dim Tbl As DataTable = GetTable("ame_mt_loc", "COALESCE(var_card_pre,'') AS var_card_pre", Nothing, New Object() {"var_id", "=", T_LOC.Text.Trim}, Nothing, Nothing)
        If Tbl.Rows.Count > 0 Then
            C_PREFIX.SelectedValue = Tbl(0)(0)
        End If
    End Sub
    ''' <summary>
    ''' Returns the location's card transaction prefix. It falls back to 'DEFAULT' when the location
    ''' is missing or its prefix is null or empty, since COALESCE turns null into ''.
    ''' </summary>
    Private Function GET_CARD_TRAN_PRE() As String
        GET_CARD_TRAN_PRE = ""
        Dim Tbl As DataTable = GetTable("ame_mt_loc", "COALESCE(var_card_tran_pre,'') AS var_card_tran_pre", Nothing, New Object() {"var_id", "=", T_LOC.Text.Trim}, Nothing, Nothing)
        If Tbl.Rows.Count > 0 Then
            GET_CARD_TRAN_PRE = Tbl(0)(0)
        End If
        If GET_CARD_TRAN_PRE = "" Then GET_CARD_TRAN_PRE = "DEFAULT"
    End Function
    ''' <summary>
    ''' Pressing Enter in one of the four lookup boxes embeds a SHOW pick list just below that box,
    ''' stretching to the form's right edge. CTRL records which box opened the list, so the grid
    ''' handlers and the closing handler know where the choice goes.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress, T_LOC.KeyPress, T_TYPE.KeyPress
        Try
            If e.KeyChar = Chr(13) Then
                Dim DIALOG As New CustomClass.SHOW
                With DIALOG
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.ClientSize.Width - sender.Left
                    Dim GRID As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    ' Closing the list returns focus to the box, and a double-click or Enter in
                    ' its grid applies the chosen row.
                    AddHandler .FormClosing, New FormClosingEventHandler(AddressOf Temp_Form_Closing)
                    AddHandler GRID.CellDoubleClick, New DataGridViewCellEventHandler(AddressOf Temp_GridView_CellDoubleClick)
                    AddHandler GRID.KeyDown, New KeyEventHandler(AddressOf Temp_GridView_KeyDown)
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("FALSE")
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_LOC Then
                        CTRL = CTRL_KEYPRESS.T_LOC
                        .Pro_ProcedureName = "POS_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(T_LOC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_TYPE Then
                        CTRL = CTRL_KEYPRESS.T_TYPE
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TYPE"
                        .Pro_Param.Add(T_TYPE.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    Me.Controls.Add(DIALOG)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no match, the list closes and a not-found message appears. With exactly
                    ' one match, that row is applied at once without waiting for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.NotFound)
                        Case 1
                            DoubleClick_KeyPress(GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Exception, MSG_KEY.System, ex.Message)
        End Try



    End Sub
    Enum CTRL_KEYPRESS
        T_ID
        T_CUS
        T_LOC
        T_TYPE
    End Enum
    ''' <summary>
    ''' CTRL is shared between the open pick list and the handlers below, and only TextBox_KeyPress
    ''' sets it.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header cells report index -1, so clicks on them are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_LOC
                T_LOC.Focus()
            Case CTRL_KEYPRESS.T_TYPE
                T_TYPE.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the chosen type's default discount, amount and points into the form. The amount box
    ''' or points box is opened for editing only when the type's tin_adjust or tin_adjust_point is
    ''' 1. An unknown type clears the three boxes and locks both.
    ''' </summary>
    Private Sub GetCardTypeDetails()
        Dim Tbl As DataTable = GetTable("pos_card_type T1", "COALESCE(T1.dou_point,0) AS dou_point,COALESCE(T1.dou_disper,0) AS dou_disper,COALESCE(T1.dou_amt,0) AS dou_amt," _
                                        & "COALESCE(T1.tin_adjust,0) AS tin_adjust,COALESCE(T1.tin_adjust_point,0) AS tin_adjust_point",
                                        Nothing, New Object() {"T1.var_id", "=", T_TYPE.Text.Trim}, Nothing, Nothing)
        If Tbl.Rows.Count > 0 Then
            T_DISPER.Text = ToDouble(Tbl(0)("dou_disper"), 2)
            T_BAL.T_1.Text = ToDouble(Tbl(0)("dou_amt"), 2)
            T_POINT.Text = ToDouble(Tbl(0)("dou_point"), 2)
            T_BAL.T_1.ReadOnly = If(Tbl(0)("tin_adjust") = 1, False, True)
            T_POINT.ReadOnly = If(Tbl(0)("tin_adjust_point") = 1, False, True)
        Else
            T_DISPER.Text = ""
            T_BAL.T_1.Text = ""
            T_POINT.Text = ""
            T_BAL.T_1.ReadOnly = True
            T_POINT.ReadOnly = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the selected row of the embedded pick list to the fields that CTRL names, then
    ''' closes the list, which is found among the form's controls under the name SHOW.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim DIALOG As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim GRID As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If GRID.SelectedRows.Count > 0 Then
            With GRID.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_ID
                        ' Choosing a card navigates to that record instead of copying cells.
                        ARR_INDEX(37) = INDEX_NUM("POS_CARD", .Cells(0).Value, "")
                        B_N.PerformClick()
                        DIALOG.Close()
                    Case CTRL_KEYPRESS.T_CUS
                        T_CUS.Text = .Cells(0).Value
                        T_CUS_NAME.Text = .Cells(1).Value
                        T_BAL.T_2.Text = .Cells("Currency").Value
                    Case CTRL_KEYPRESS.T_LOC
                        T_LOC.Text = .Cells(0).Value
                        T_LOC_NAME.Text = .Cells(1).Value
                        GET_CARD_PRE()
                    Case CTRL_KEYPRESS.T_TYPE
                        T_TYPE.Text = .Cells(0).Value
                        T_TYPE_NAME.Text = .Cells(1).Value
                        GetCardTypeDetails()
                End Select
                DIALOG.Close()
            End With
        End If
    End Sub
    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox
    ''' <summary>
    ''' First, previous, next and last each call the matching MOVE_* helper with the query parts
    ''' from the constructor and the D010M001 offset. MyPagination then finishes loading the record.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_N.Click, B_F.Click, B_L.Click, B_P.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.D010M001, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.D010M001, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.D010M001, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.D010M001, Ctr, Cond, 0)
            End If
            MyPagination()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Exception, MSG_KEY.System, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Completes loading a navigated record and puts the form in update mode. It decrypts the
    ''' stored PIN into both PIN boxes, so saving without changes passes the match check, and it
    ''' reloads the transaction grids. Table 0 of POS_PRO_LOAD_CARD_TRANS feeds the amount grid
    ''' DGV1, and table 1 feeds the point grid DGV2.
    ''' </summary>
    Sub MyPagination()
        M_SAVE.Tag = "Save"
        EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP, M_SAVE)
        T_BAL.T_1.ReadOnly = True
        T_POINT.ReadOnly = True
        ' The PIN boxes are not in Ctr, so they are cleared here and filled from the card row.
        ClearCtrl(New System.Windows.Forms.Control() {T_PIN, T_PIN_CONFIRM}, True)
        Dim TBL As DataTable = GetTable("pos_card T1", "COALESCE(T1.var_pin,'') AS var_pin", Nothing, New Object() {"T1.var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
        If TBL.Rows.Count > 0 Then
            Dim PIN As String = TBL(0)(0)
            If Not PIN = "" Then
                Dim Sec As New AMESecurity
                T_PIN.Text = Sec.MyDec(PIN)
                T_PIN_CONFIRM.Text = T_PIN.Text
            End If
        End If
        T_BAL.T_1.Text = ToDoubleFormat(ToDouble(TEMP_AMT.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        Dim DS As DataSet = GetProcedure("POS_PRO_LOAD_CARD_TRANS", "P1", T_ID.Text.Trim)
        ' The customer can be changed only while the card has no amount transactions.
        T_CUS.Enabled = If(DS.Tables(0).Rows.Count <= 0, True, False)
        B_CUS.Enabled = If(DS.Tables(0).Rows.Count <= 0, True, False)
        DGV1.DataSource = DS.Tables(0)
        ' The column names used here must match the ones the procedure returns.
        DGV1.Columns("Tran. Date").DefaultCellStyle.Format = "dd-MMM-yyyy hh:mm:ss tt"
        DGV1.Columns("Amount").DefaultCellStyle.Format = "N" & P_DEC_AMT_FOR
        DGV1.Columns("Discount").DefaultCellStyle.Format = "N" & P_DEC_AMT_FOR
        DGV1.Columns("Service Charge").DefaultCellStyle.Format = "N" & P_DEC_AMT_FOR
        DGV1.Columns("Balance Amount").DefaultCellStyle.Format = "N" & P_DEC_AMT_FOR
        DGV2.DataSource = DS.Tables(1)
        DGV2.Columns("Tran. Date").DefaultCellStyle.Format = "dd-MMM-yyyy hh:mm:ss tt"
        DGV2.Columns("Point").DefaultCellStyle.Format = "N" & P_DEC_AMT_FOR
        DGV2.Columns("Balance Point").DefaultCellStyle.Format = "N" & P_DEC_AMT_FOR
        ' Each balance shows the running balance from the last grid row, or 0 when there are no
        ' rows. For example, balance rows of 100, 70 and 120 show 120.
        If DGV1.Rows.Count <= 0 Then
            T_BAL.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        Else
            T_BAL.T_1.Text = ToDoubleFormat(DGV1.Rows(DGV1.Rows.Count - 1).Cells("Balance Amount").Value, P_DEC_AMT_FOR)
        End If
        If DGV2.Rows.Count <= 0 Then
            T_POINT.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        Else
            T_POINT.Text = ToDoubleFormat(DGV2.Rows(DGV2.Rows.Count - 1).Cells("Balance Point").Value, P_DEC_AMT_FOR)
        End If
        T_ID.Focus()
        MyAttachFile("POS_CARD" & "\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Index 1 (limited period) enables the date and reset controls; any other choice disables
    ''' them, though their values are still saved.
    ''' </summary>
    Private Sub C_STATUS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_STATUS.SelectedIndexChanged
        If C_STATUS.SelectedIndex = 1 Then
            T_START.Enabled = True
            T_EXPIRE.Enabled = True
            K_RESET.Enabled = True
        Else
            T_START.Enabled = False
            T_EXPIRE.Enabled = False
            K_RESET.Enabled = False
        End If
    End Sub
#Region "INPUT TEXTBOX"
    ''' <summary>
    ''' Input in the points and discount boxes is filtered through DoubleInput.
    ''' </summary>
    Private Sub T_POINT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_POINT.KeyPress, T_DISPER.KeyPress
        DoubleInput(e, sender)
    End Sub
#End Region

    ''' <summary>
    ''' Double-clicking a transaction row in either grid opens the transaction form, reusing one
    ''' that is already open. It then moves that form to the clicked transaction through
    ''' ARR_INDEX(40) and the form's B_N button.
    ''' </summary>
    Private Sub DGV1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick, DGV2.CellDoubleClick
        Dim SenderGrid As CustomClass.CustomDataGridView = DirectCast(sender, CustomClass.CustomDataGridView)
        If e.RowIndex >= 0 Then
            If MyPermission(FrmRep.FormAccess, Permission.ViewPer, "POS_CARD_TRAN") Then Exit Sub
            Dim Child As Form = GetChild("POS_CARD_TRAN", "POS_CARD_TRAN")
            Dim Frm_POS_CARD_TRAN As POS_CARD_TRAN = Nothing
            If IsNothing(Child) Then
                Frm_POS_CARD_TRAN = New POS_CARD_TRAN
            Else
                Frm_POS_CARD_TRAN = Child
            End If
            With Frm_POS_CARD_TRAN
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Cell 0 of the clicked row holds the transaction ID, which is used to look up the
                ' index.
                ARR_INDEX(40) = INDEX_NUM("pos_card_tran", SenderGrid.Rows(e.RowIndex).Cells(0).Value, "")
                .B_N.PerformClick()
            End With
        End If
    End Sub

End Class
