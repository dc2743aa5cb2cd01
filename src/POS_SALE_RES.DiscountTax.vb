' Lets the cashier change the discount, specific tax, VAT or service charge of the selected bill,
' for dine-in or take-away sales. The handler finds the bill's header row, totals the bill's lines
' into the base for the chosen adjustment, and opens a dialog prefilled with the current percent
' and amount. On OK, a nested calculator shares one BILL_CALC object across two passes over the
' bill's lines, and the results are written back into the header row. The stored header and line
' rows are then cleared with DeleteTable and inserted again inside one transaction, and the grid
' and total fields are refreshed. A blur form covers the screen while the dialog is open and is
' closed in Finally.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all four buttons; comparing sender against each button decides which
    ''' calculator runs and which column pair is read and written. It stops at once when
    ''' IsValid_OTL_or_TAKE_AWAY returns True.
    ''' </summary>
    Private Sub B_DIS_Click(sender As Object, e As EventArgs) Handles B_VAT.Click, B_SVC.Click, B_ST.Click, B_DIS.Click
        ' CHECK CÓ Ô RƠI KHÔNG
        If IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        ' LOAD ROWBILL TƯƠNG ỨNG + GÁN GIÁ TRỊ CHO TOTAL + CHẠY FORM CHANGE NGAY TỪ ĐẦU
        Dim ROWBILL As DataRow = Nothing
        ' CHECK XEM LẤY TABLE Ở OTL HAY TAKEAWAY
        If Me.SALE_STATUS = "Dine In" Then
            ' The header row is matched on int_billid in Tables(0) of the selected order set.
            ' FirstOrDefault gives Nothing when no row matches. A SALE_STATUS other than the two
            ' strings leaves ROWBILL Nothing, and both cases end at the check below.
            ROWBILL = OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)().Where(Function(r1) CInt(r1("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).FirstOrDefault()
        ElseIf Me.SALE_STATUS = "Take Away" Then
            ROWBILL = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)().Where(Function(r1) CInt(r1("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).FirstOrDefault()
        End If
        ' NẾU KHÔNG CÓ ROW BILL TƯƠNG ỨNG => CÒN NUMBER CHUA ĐƯỢC KHỞI TẠO TỨC CHƯA TÍNH TOAN
        If IsNothing(ROWBILL) Then Exit Sub

        ' TOTAL collects the base across the bill's lines through the GET_TOTAL_* callbacks.
        ' TOTAL_DIS_PER is set to zero first, so the later check sees only this bill's sum.
        Dim TOTAL As New TOTAL_CALC
        TOTAL.TOTAL_DIS_PER = 0
        ' These hold the bill's current percent and amount, rounded to POS_DEC_PER and POS_DEC_AMT
        ' places, only to prefill the dialog.
        Dim DIS_PER As Double = 0
        Dim DIS_DOL As Double = 0

        ' The label is passed to the dialog as F.ACTION; each branch below overwrites it to match
        ' the button.
        Dim ACTION As String = "Discount"
        If sender Is B_DIS Then
            ACTION = "Discount"
            If Me.SALE_STATUS = "Dine In" Then
                ' Every line of this bill is passed to the total, the base the amount is spread
                ' over.
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_DISPER)
            ElseIf Me.SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_DISPER)
            End If
            ' A discount prefills from dou_disper and dou_disdol on the header row.
            DIS_PER = ToDouble(ROWBILL("dou_disper"), POS_DEC_PER)
            DIS_DOL = ToDouble(ROWBILL("dou_disdol"), POS_DEC_AMT)

        ElseIf sender Is B_ST Then
            ACTION = "Specific Tax"
            If Me.SALE_STATUS = "Dine In" Then
                ' Specific tax builds its base through GET_TOTAL_TAXPER1 and VAT through
                ' GET_TOTAL_TAXPER, so the Total shown in the dialog can differ by action for the
                ' same bill.
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_TAXPER1)
            ElseIf Me.SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_TAXPER1)
            End If
            ' Specific tax is kept in the "1" columns and VAT in the plain dou_taxper and
            ' dou_taxdol columns.
            DIS_PER = ToDouble(ROWBILL("dou_taxper1"), POS_DEC_PER)
            DIS_DOL = ToDouble(ROWBILL("dou_taxdol1"), POS_DEC_AMT)

        ElseIf sender Is B_VAT Then
            ACTION = "VAT"
            If Me.SALE_STATUS = "Dine In" Then
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_TAXPER)
            ElseIf Me.SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_TAXPER)
            End If
            DIS_PER = ToDouble(ROWBILL("dou_taxper"), POS_DEC_PER)
            DIS_DOL = ToDouble(ROWBILL("dou_taxdol"), POS_DEC_AMT)

        ElseIf sender Is B_SVC Then
            ACTION = "Service Charge"
            If Me.SALE_STATUS = "Dine In" Then
                ' The service charge base comes from GET_TOTAL_SVCPER.
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_SVCPER)
            ElseIf Me.SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(AddressOf TOTAL.GET_TOTAL_SVCPER)
            End If
            DIS_PER = ToDouble(ROWBILL("dou_svcper"), POS_DEC_PER)
            DIS_DOL = ToDouble(ROWBILL("dou_svcdol"), POS_DEC_AMT)
        End If

        ' A zero base means there is nothing to spread the adjustment over, so no dialog is shown.
        If TOTAL.TOTAL_DIS_PER = 0 Then Exit Sub
        ' CHẠY BLUR
        Dim BLUR As New POS_BLUR
        ' The blur is shown before Try so the Finally block can always close it, whatever the
        ' dialog or save does.
        BLUR.Show()

        Try
            ' CHẠY FORM
            Dim F As New POS_CHANGE_DIS_INV
            ' Doubles are assigned to Text through implicit conversion, so they are formatted with
            ' the current culture.
            F.T_DISPER.Text = DIS_PER
            F.T_DISDOL.Text = DIS_DOL
            F.ACTION = ACTION
            F.Total = TOTAL.TOTAL_DIS_PER
            If Me.SALE_STATUS = "Dine In" Then
                ' True when tin_print is set. With no matching row, FirstOrDefault gives
                ' False.
                F.IS_PRINTED = OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)().Where(Function(r1) CInt(r1("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).Select(Function(r2) ToBoolean(r2("tin_print"))).FirstOrDefault()
                F.OTLID = OTL.OTL_SELECTED.Name
            ElseIf Me.SALE_STATUS = "Take Away" Then
                F.IS_PRINTED = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)().Where(Function(r1) CInt(r1("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).Select(Function(r2) ToBoolean(r2("tin_print"))).FirstOrDefault()
                F.OTLID = TAKE_AWAY.OTL_SELECTED.Name
            End If
            ' Only OK recomputes and saves. Any other result leaves the row and database
            ' untouched, and the blur is still closed.
            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' TÍNH TOÁN
                Dim tom As New TOTAL_CALC.BILL_CALC
                tom.TAX_DIS_PER = 0
                Dim TAX_DIS_PER_DIS As Double = 0
                Dim TAX_DIS_DOL_DIS As Double = 0
                Dim AMOUNT_OF_DIS As Double = 0
                tom.TAX_DIS_VALUE_ENTERED = 0
                tom.SUB = 0
                tom.TAXPER_AFDIS = 0
                tom.AFTER_DIS = 0
                tom.TAXPER1 = 0
                Dim NET_OF_DIS As Double = 0
                tom.TAXPER = 0
                Dim TAX_VALUE As Double = 0
                tom.SVCPER = 0
                Dim TOTAL_TAX_VALUE As Double = 0
                tom.TAXDOL1 = 0
                tom.TAX_DIS_VALUE = 0
                tom.TAXDOL = 0
                tom.TOTAL_TAX_DIS_VALUE = 0
                tom.SVCDOL = 0
                tom.SVC_VALUE = 0
                tom.TAXDOL_AFDIS = 0
                tom.NET = 0

                If sender Is B_DIS Then
                    Dim aa As New TOTAL_CALC.BILL_CALC.DISCOUNT_CALC
                    aa.T = tom
                    ' TÍNH TOÁN
                    tom.TAX_DIS_PER = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    TAX_DIS_DOL_DIS = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    aa.TAX_DIS_DOL_DIS = TAX_DIS_DOL_DIS
                    Dim LST As List(Of DataRow) = Nothing
                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    ' Two passes run in this order over the bill's lines, GET_DIS_PER and then
                    ' GET_DIS. The list is rebuilt from the dataset between them, and tom carries
                    ' the running values across both.
                    LST.ForEach(AddressOf aa.GET_DIS_PER)

                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf aa.GET_DIS)
                    ' CAP NHAT VÀO DB
                    ROWBILL("dou_sub") = tom.SUB
                    ' A discount changes the base for every later charge, so this branch also
                    ' rewrites the specific tax, VAT and service columns from tom.
                    ROWBILL("dou_disper") = tom.TAX_DIS_PER
                    ROWBILL("dou_disdol") = TAX_DIS_DOL_DIS
                    ROWBILL("dou_afterdis") = tom.AFTER_DIS
                    ROWBILL("dou_taxdol1") = tom.TAX_DIS_VALUE
                    ' The specific tax percent is derived against the amount after discount, for
                    ' example TAX_DIS_VALUE 10 on AFTER_DIS 200 gives 5. A zero base stores 0
                    ' instead of dividing.
                    ROWBILL("dou_taxper1") = If(tom.AFTER_DIS = 0, 0, ToDouble(100 * tom.TAX_DIS_VALUE / tom.AFTER_DIS, POS_DEC_PER))
                    ROWBILL("dou_taxdol") = tom.TOTAL_TAX_DIS_VALUE
                    ' VAT is taken over the discounted amount plus specific tax. For example, 100
                    ' × 21 / (200 + 10) gives 10. A zero sum stores 0.
                    ROWBILL("dou_taxper") = If(tom.AFTER_DIS + tom.TAX_DIS_VALUE = 0, 0, ToDouble(100 * tom.TOTAL_TAX_DIS_VALUE / (tom.AFTER_DIS + tom.TAX_DIS_VALUE), POS_DEC_PER))
                    ROWBILL("dou_svcdol") = tom.SVC_VALUE
                    ' The service percent is also taken on the discounted amount, so SVC_VALUE 10
                    ' on AFTER_DIS 200 gives 5.
                    ROWBILL("dou_svcper") = If(tom.AFTER_DIS = 0, 0, ToDouble(100 * tom.SVC_VALUE / tom.AFTER_DIS, POS_DEC_PER))
                    ROWBILL("dou_net") = ToDouble(tom.NET, POS_DEC_AMT)
                ElseIf sender Is B_ST Then
                    ' TÍNH TOÁN
                    Dim dd As New TOTAL_CALC.BILL_CALC.TAXPER1_CALC
                    dd.ck = tom
                    ' The entered specific tax values go into tom before the passes, and
                    ' dd.TAXDOL1 gets the same amount for the callbacks.
                    tom.TAXPER1 = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    tom.TAXDOL1 = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    dd.TAXDOL1 = tom.TAXDOL1
                    Dim LST As List(Of DataRow) = Nothing
                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf dd.GET_TAXPER1)

                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf dd.GET_TAXPER1DOL)
                    ' CAP NHAT VÀO DB
                    ROWBILL("dou_taxdol1") = tom.TAXDOL1
                    ' Besides its own pair, specific tax rewrites only dou_taxdol and dou_net. The
                    ' VAT amount changes because VAT is charged on the amount including specific
                    ' tax, as in the discount branch's VAT percent formula.
                    ROWBILL("dou_taxper1") = tom.TAXPER1

                    ROWBILL("dou_taxdol") = tom.TOTAL_TAX_DIS_VALUE
                    ROWBILL("dou_net") = ToDouble(tom.NET, POS_DEC_AMT)
                ElseIf sender Is B_VAT Then
                    ' TÍNH TOÁN
                    Dim cc As New TOTAL_CALC.BILL_CALC.TAXPER_CALC
                    cc.TAOR = tom
                    ' VAT takes the entered percent and amount into tom and cc.TAXDOL before its
                    ' two passes, GET_TAXPER and then GET_TAXPERDOL.
                    tom.TAXPER = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    tom.TAXDOL = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    cc.TAXDOL = tom.TAXDOL
                    Dim LST As List(Of DataRow) = Nothing
                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf cc.GET_TAXPER)

                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf cc.GET_TAXPERDOL)

                    ' CAP NHAT VÀO DB
                    ROWBILL("dou_taxdol") = tom.TAXDOL
                    ' VAT writes back only its own pair and the net, so the discount, specific tax
                    ' and service columns keep their values.
                    ROWBILL("dou_taxper") = tom.TAXPER
                    ROWBILL("dou_net") = ToDouble(tom.NET, POS_DEC_AMT)
                ElseIf sender Is B_SVC Then
                    ' TÍNH TOÁN
                    Dim cc As New TOTAL_CALC.BILL_CALC.SVCPER_CALC
                    cc.TAOR = tom
                    ' The service branch follows the same pattern, with GET_SVCPER and then
                    ' GET_SVCPERDOL, and writes only dou_svcper, dou_svcdol and dou_net.
                    tom.SVCPER = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    tom.SVCDOL = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    cc.SVCDOL = tom.SVCDOL
                    Dim LST As List(Of DataRow) = Nothing
                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf cc.GET_SVCPER)

                    If Me.SALE_STATUS = "Dine In" Then
                        LST = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList()
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        LST = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList()
                    End If
                    LST.ForEach(AddressOf cc.GET_SVCPERDOL)

                    ' CAP NHAT VÀO DB
                    ROWBILL("dou_svcper") = tom.SVCPER
                    ROWBILL("dou_svcdol") = tom.SVCDOL
                    ROWBILL("dou_net") = ToDouble(tom.NET, POS_DEC_AMT)
                End If

                ' CẬP NHẬT VÀO DB
                ' In one transaction, so a failed insert leaves the saved bill as it was.
                Using Scope As New Transactions.TransactionScope
                    If Me.SALE_STATUS = "Dine In" Then
                        ' The stored header for this order and bill is cleared first, so the
                        ' import below goes in as a fresh row rather than an update.
                        DeleteTable("pos_bill", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        DeleteTable("pos_bill", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                    End If
                    ' The staging table gets a single copy of ROWBILL. AcceptChanges leaves the
                    ' row Unchanged, which SetAdded requires, and the Added state makes Update
                    ' issue an INSERT.
                    DS_BILL.Tables(0).Rows.Clear()
                    DS_BILL.Tables(0).ImportRow(ROWBILL)
                    DS_BILL.Tables(0).AcceptChanges()
                    DS_BILL.Tables(0).Rows(0).SetAdded()
                    ' The command builder derives the INSERT command for DA_BILL(0) from that
                    ' adapter's select command.
                    Dim cmd As New MySqlCommandBuilder(DA_BILL(0))
                    DA_BILL(0).Update(DS_BILL.Tables(0))

                    ' The bill's lines follow the same pattern: the staging table is cleared, the
                    ' stored lines are removed with DeleteTable, and the current in-memory lines
                    ' are imported.
                    DS_BILL.Tables(1).Rows.Clear()
                    If Me.SALE_STATUS = "Dine In" Then
                        DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                        OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(Sub(r) DS_BILL.Tables(1).ImportRow(r))
                    ElseIf Me.SALE_STATUS = "Take Away" Then
                        DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r2) CInt(r2("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList().ForEach(Sub(r) DS_BILL.Tables(1).ImportRow(r))
                    End If
                    DS_BILL.Tables(1).AcceptChanges()
                    ' Each imported line is marked Added after AcceptChanges, so DA_BILL(1).Update
                    ' inserts every line of the bill.
                    DS_BILL.Tables(1).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r2) r2.SetAdded())
                    cmd = New MySqlCommandBuilder(DA_BILL(1))
                    DA_BILL(1).Update(DS_BILL.Tables(1))
                    ' Complete marks the scope as successful. If an exception skips this call, the
                    ' scope is disposed without completing.
                    Scope.Complete()
                End Using

                ' LOAD VÀO DATAGRIDVIEW
                LOAD_DATA_TO_DGV()
                ' HIỂN TOTAL LÊN TEXTBOX
                SetTotalToTextbox()
            End If
        Catch ex As Exception
            ' Any failure in the dialog, calculation or save ends up here. ROWBILL was already
            ' changed before the save started, so after a failed save the in-memory header still
            ' holds the new values.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            ' TẮT BLUR
            BLUR.Close()
        End Try
    End Sub

End Class
