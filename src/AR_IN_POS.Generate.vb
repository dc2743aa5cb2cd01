' Fills a sales entry form from an existing quotation or sales order, and checks the form before
' it is saved. Both generate methods read one header row by id into the header controls. They then
' call the AME_PRO_LOAD_ORDER procedure with a source code, the id, the current document id and
' the currency, and fill the grid from its second result table. Permission_Save returns True at
' the first failing check to block the save. When negative stock checking is on or the action is a
' repost, it also writes stock rows through the shared Ds table 3 and Da(3) adapter before a final
' check.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads header fields and lines from the quotation whose id is P1, replacing any lines already
    ''' in the grid.
    ''' </summary>
    Public Sub MyGenerateFromQuotation(ByVal P1 As String)
        Try
            ' The grid is cleared before anything is read, so a failure later in the method can
            ' leave it empty or only partly filled.
            DGV.Rows.Clear()
            Dim _Tbl As DataTable
            ' The left joins keep the quotation row even when its customer, employee or class
            ' record is missing, and COALESCE turns those missing names into empty strings. The
            ' date columns have no COALESCE, so a null date reaches the date pickers as it is.
            _Tbl = GetTable("ame_ar_quo T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN ame_mt_cla T4 ON T1.var_claid = T4.var_id", "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR, COALESCE(T1.var_id, '') AS P_SO", Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            ' When no quotation matches, the header controls keep their earlier values, but the
            ' procedure below still runs with whatever T_CUR already holds.
            If _Tbl.Rows.Count > 0 Then
                T_CUS.Text = _Tbl(0)("P_CUS")
                T_CUS_NAME.Text = _Tbl(0)("P_CUS_NAME")
                T_EMP.Text = _Tbl(0)("P_EMP")
                T_EMP_NAME.Text = _Tbl(0)("P_EMP_NAME")
                T_LOC.Text = _Tbl(0)("P_CLA")
                T_LOC_NAME.Text = _Tbl(0)("P_CLA_NAME")
                D_DATE.Value = _Tbl(0)("P_DATE")
                D_FROM.Value = _Tbl(0)("P_DUE")
                T_REF.Text = _Tbl(0)("P_REF")
                T_REM.Text = _Tbl(0)("P_DESC")
                T_CUR.Text = _Tbl(0)("P_CUR")
                T_PRI_COD.Text = _Tbl(0)("P_PRICECODE")
                T_SHIFT.Text = _Tbl(0)("P_TERM")
                T_STA.Text = _Tbl(0)("P_SHIP")
                T_STA_NAME.Text = _Tbl(0)("P_SHIP_ADDR")
                ' T_SALE_MAN receives the quotation's own id, which is aliased P_SO in the query.
                T_SALE_MAN.Text = _Tbl(0)("P_SO")
                ' Runs only after T_CUR has been filled, so it works with the quotation's
                ' currency.
                MyCurrency(False)
                ' The discount and both tax percentages are kept in hidden text boxes. The labels
                ' below show them, for example a tax percentage of 7 shows as "VAT (7%)".
                TXT_HIDE(0).Text = _Tbl(0)("P_DISC_PER")
                TXT_HIDE(1).Text = _Tbl(0)("P_TAX_PER")
                TXT_HIDE(2).Text = _Tbl(0)("P_TAX_PER_1")

                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "SCT (" & TXT_HIDE(2).Text.Trim & "%)"

            End If

            ' The header must be loaded first because P4 sends T_CUR to the procedure. The
            ' "AR-IN-QUO" code tells the procedure which source to read. The id is passed wrapped
            ' in single quotes, and P3 passes this form's own document id.
            Dim _Ds As DataSet = GetProcedure("AME_PRO_LOAD_ORDER", "P1", "AR-IN-QUO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
            ' Only the second result table (index 1) is read. Each row adds one grid line and
            ' copies its item, quantity, price, amount, exchange rate, sales order and quotation
            ' references into the matching columns.
            _Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(Pro)
                                                                   DGV.Rows.Add(1)
                                                                   ' DGV.RowCount - 1 addresses the row that
                                                                   ' Rows.Add(1) just appended at the end of the grid.
                                                                   With DGV.Rows(DGV.RowCount - 1)
                                                                       .Cells(COL_ITE_ID.Index).Value = Pro!ITE_ID
                                                                       .Cells(COL_ITE.Index).Value = Pro!ITE
                                                                       .Cells(COL_NAME.Index).Value = Pro!NAME
                                                                       .Cells(COL_QTY.Index).Value = Pro!QTY
                                                                       .Cells(COL_UOM.Index).Value = Pro!UOM
                                                                       .Cells(COL_PRICE.Index).Value = Pro!PRICE
                                                                       .Cells(COL_AMOUNT.Index).Value = Pro!AMOUNT
                                                                       .Cells(COL_EXCHANGE_RATE.Index).Value = Pro!EXCHANGE_RATE
                                                                       .Cells(COL_SO_ID.Index).Value = Pro!SO_ID
                                                                       .Cells(COL_SO.Index).Value = Pro!SO
                                                                       .Cells(COL_SOD_ID.Index).Value = Pro!SOD_ID
                                                                       .Cells(COL_QUO_ID.Index).Value = Pro!QUOTATION_ID
                                                                       .Cells(COL_QUO.Index).Value = Pro!QUOTATION
                                                                       .Cells(COL_QUOD_ID.Index).Value = Pro!QUOTATION_D_ID
                                                                   End With

                                                               End Sub)

            ' Runs after every line has been added, so both calculations see the full set of
            ' lines. Tax is computed before the master totals.
            Call Calculate_Tax()
            Call Calculate_Master()
        Catch ex As Exception
            ' Any exception from the query, the procedure or a cell assignment ends up here. It
            ' shows an information message and does not re-throw.
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Invalid_Hidden)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as MyGenerateFromQuotation, but the header comes from the sales order table and
    ''' the procedure gets the "AR-IN-SO" source code.
    ''' </summary>
    Public Sub MyGenerateFromSalesOrder(ByVal P1 As String)
        Try
            DGV.Rows.Clear()
            Dim _Tbl As DataTable
            ' The query also selects P_PO, but nothing below reads it. The rest of the column list
            ' matches the quotation query, so both methods fill the same controls.
            _Tbl = GetTable("ame_ar_so T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN ame_mt_cla T4 ON T1.var_claid = T4.var_id", "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR, COALESCE(T1.var_po, '') AS P_PO, COALESCE(T1.var_id, '') AS P_SO", Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            If _Tbl.Rows.Count > 0 Then
                T_CUS.Text = _Tbl(0)("P_CUS")
                T_CUS_NAME.Text = _Tbl(0)("P_CUS_NAME")
                T_EMP.Text = _Tbl(0)("P_EMP")
                T_EMP_NAME.Text = _Tbl(0)("P_EMP_NAME")
                T_LOC.Text = _Tbl(0)("P_CLA")
                T_LOC_NAME.Text = _Tbl(0)("P_CLA_NAME")
                D_DATE.Value = _Tbl(0)("P_DATE")
                D_FROM.Value = _Tbl(0)("P_DUE")
                T_REF.Text = _Tbl(0)("P_REF")
                T_REM.Text = _Tbl(0)("P_DESC")
                T_CUR.Text = _Tbl(0)("P_CUR")
                T_PRI_COD.Text = _Tbl(0)("P_PRICECODE")
                T_SHIFT.Text = _Tbl(0)("P_TERM")
                T_STA.Text = _Tbl(0)("P_SHIP")
                T_STA_NAME.Text = _Tbl(0)("P_SHIP_ADDR")
                T_SALE_MAN.Text = _Tbl(0)("P_SO")
                MyCurrency(False)
                TXT_HIDE(0).Text = _Tbl(0)("P_DISC_PER")
                TXT_HIDE(1).Text = _Tbl(0)("P_TAX_PER")
                TXT_HIDE(2).Text = _Tbl(0)("P_TAX_PER_1")
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "SCT (" & TXT_HIDE(2).Text.Trim & "%)"

            End If

            ' Same call as in the quotation path, with the sales order source code. T_CUR must
            ' already hold the order's currency when this runs.
            Dim _Ds As DataSet = GetProcedure("AME_PRO_LOAD_ORDER", "P1", "AR-IN-SO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
            _Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(Pro)
                                                                   DGV.Rows.Add(1)
                                                                   With DGV.Rows(DGV.RowCount - 1)
                                                                       .Cells(COL_ITE_ID.Index).Value = Pro!ITE_ID
                                                                       .Cells(COL_ITE.Index).Value = Pro!ITE
                                                                       .Cells(COL_NAME.Index).Value = Pro!NAME
                                                                       .Cells(COL_QTY.Index).Value = Pro!QTY
                                                                       .Cells(COL_UOM.Index).Value = Pro!UOM
                                                                       .Cells(COL_PRICE.Index).Value = Pro!PRICE
                                                                       .Cells(COL_AMOUNT.Index).Value = Pro!AMOUNT
                                                                       .Cells(COL_EXCHANGE_RATE.Index).Value = Pro!EXCHANGE_RATE
                                                                       .Cells(COL_SO_ID.Index).Value = Pro!SO_ID
                                                                       .Cells(COL_SO.Index).Value = Pro!SO
                                                                       .Cells(COL_SOD_ID.Index).Value = Pro!SOD_ID
                                                                       .Cells(COL_QUO_ID.Index).Value = Pro!QUOTATION_ID
                                                                       .Cells(COL_QUO.Index).Value = Pro!QUOTATION
                                                                       .Cells(COL_QUOD_ID.Index).Value = Pro!QUOTATION_D_ID
                                                                   End With
                                                               End Sub)
            ' Tax first, then master totals, after all lines are in the grid.
            Call Calculate_Tax()
            Call Calculate_Master()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Invalid_Hidden)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when saving must be stopped and False when every check passes. Each check
    ''' reports its own problem and returns at once, so only the first failing check is shown.
    ''' </summary>
    Public Function Permission_Save(ByVal Action As String) As Boolean
        If T_ID.Text.Trim = "" Then
            MsgBox("Sale ID çan not be black.", vbExclamation, AppMsg)
            T_ID.Focus()
            ' The Boolean result turns 1 into True, so an empty ID blocks the save.
            Return 1
        End If
        ' The number prefix combo is required only when M_SAVE.Tag is empty and the ID still shows
        ' the "***NEW***" placeholder.
        If M_SAVE.Tag = "" Then
            If T_ID.Text = "***NEW***" Then
                If InvalidComboBox(C_PREFIX, "Number Prefix") Then
                    Return True
                End If
            End If
        End If
        ' Each lookup passes only when a matching row exists under the given conditions. Here the
        ' customer must exist and be active (tin_inactive = 0).
        If InvalidTextBoxDatabase(T_CUS, New String() {"Customer"}, "ame_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        ' Checks T_CUS again, this time requiring that customer's var_cur to equal T_CUR. A
        ' customer whose currency differs from the form's fails with the "Currency" label.
        If InvalidTextBoxDatabase(T_CUS, New String() {"Currency"}, "ame_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then Return True
        If InvalidTextBoxDatabase(T_PRI_COD, New String() {"Price Code"}, "ame_mt_pri_cod", "var_id", New Object() {"var_id", "=", T_PRI_COD.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If InvalidTextBoxDatabase(T_EMP, New String() {"Employee"}, "ame_mt_emp", "var_id", New Object() {"var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If InvalidTextBoxDatabase(T_LOC, New String() {"Location"}, "ame_mt_loc", "var_id", New Object() {"var_id", "=", T_LOC.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        ' Checks the grid's line numbers with the Equal operator before the per-line checks below.
        If InvalidLineNumber(DGV, MyOperator.Equal) Then Return True

        ' Commits any cell still being edited, so the per-line checks read committed values.
        DGV.EndEdit()
        DGV.Select()

        Dim Tbl As DataTable
        Dim Col As DataGridViewCell

        Tbl = GetTable("ame_mt_ite", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        Tbl.PrimaryKey = {Tbl.Columns(0)}
        ' Finds the first real grid row whose COL_STA value is 0 and takes its item cell. For
        ' example, if rows 1 and 3 have 0, row 1's item cell is returned.
        Col = (From Row As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)()
               Where Not Row.IsNewRow AndAlso Row.Cells(COL_STA.Index).Value = 0
               Select Row.Cells(COL_ITE.Index)).FirstOrDefault
        If Not IsNothing(Col) Then
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Invalid_Not_Exist, "Item")
            ' Moves the grid's current cell to the failing item, so the user lands on the line to
            ' correct.
            DGV.CurrentCell = Col
            Return True
        End If

        ' Same check for units of measure: the first row whose COL_UOM_STA value is 0 blocks the
        ' save, and its UOM cell becomes current.
        Tbl = GetTable("ame_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
        Tbl.PrimaryKey = {Tbl.Columns(0), Tbl.Columns(1)}
        Col = (From Row As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)()
               Where Not Row.IsNewRow AndAlso Row.Cells(COL_UOM_STA.Index).Value = 0
               Select Row.Cells(COL_UOM.Index)).FirstOrDefault
        If Not IsNothing(Col) Then
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Invalid_Not_Exist, "Unit of Measure")
            DGV.CurrentCell = Col
            Return True
        End If
        ' A value below zero in T_CHA.T_1 blocks the save with the pay amount message. For
        ' example, -5 fails, while 0 passes.
        If ToDouble(T_CHA.T_1.Text.Trim, P_DEC_AMT_FOR) < 0 Then
            MsgBox("Pay amount is not enough!", vbExclamation, vbNullString)
            Return True
        End If
        ' Or does not short-circuit, so SysNegative() is called even when the action is "REPOST".
        If SysNegative() Or Action = "REPOST" Then
            ' Table 3 is emptied first, so only rows built from the current grid are sent to the
            ' adapter.
            Ds.Tables(3).Rows.Clear()
            ' A line is kept when its quantity or its second quantity is non-zero and its sales
            ' order id is "0". For example, a line with quantity 2 and order id "0" is written,
            ' but a line with order id "15" is skipped.
            DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(Row As DataGridViewRow) (CDbl(Row.Cells(COL_QTY.Index).Value) <> 0 Or CDbl(Row.Cells(COL_SQTY.Index).Value) <> 0) AndAlso Row.Cells(COL_SO_ID.Index).Value.ToString.Trim = "0").ToList.ForEach(
                Sub(Row As DataGridViewRow)
                    Ds.Tables(3).Rows.Add(1)
                    With Row
                        With Ds.Tables(3).Rows(Ds.Tables(3).Rows.Count - 1)
                            !tin_stk_type = 1
                            !dat_date = Format(D_DATE.Value, FORMAT_DATE_SAVE)
                            !var_doc = T_ID.Text.Trim
                            !var_ref = Row.Index + 1
                            !var_locid = T_LOC.Text.Trim
                            !var_staid = T_STA.Text.Trim
                            !var_iteid = Row.Cells(COL_ITE_ID.Index).Value
                            !var_uomid = Row.Cells(COL_UOM.Index).Value
                            !dou_qty = CDbl(Row.Cells(COL_QTY.Index).Value)
                            !dou_sqty = Row.Cells(COL_SQTY.Index).Value
                        End With
                    End With
                End Sub)
            ' The command builder attached to Da(3) gives the adapter the insert commands that
            ' Update needs for the newly added rows.
            Dim Cmd As New MySqlCommandBuilder(Da(3))
            ' Sends the rows added to table 3 through Da(3). These rows must be saved before
            ' SysNegativeMsg checks the document.
            Da(3).Update(Ds.Tables(3))
            ' Blocks the save when SysNegativeMsg returns True for this document and action.
            If SysNegativeMsg("POS-AR-IN", T_ID.Text.Trim, Action) Then Return True
        End If
        ' Returns False once every check has passed, which lets the save go ahead.
        Return 0

    End Function

End Class
