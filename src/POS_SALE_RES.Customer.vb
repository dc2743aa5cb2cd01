' Assigns a customer to the current sale, either by picking an existing one or by adding or
' editing one, and also merges dine-in bills and mirrors the net total to a display. A chosen
' customer is written to the module-level TEMP_ fields, to the current bill's in-memory DataRow
' and to the pos_bill table through UpdateTable. ITE then receives the customer's currency and
' price code and REFRESH_PRICE re-prices the items. SALE_STATUS picks the holder: OTL.OTL_SELECTED
' for "Dine In" and TAKE_AWAY.OTL_SELECTED for "Take Away"; any other value skips the bill update.
' The dialog handlers show a POS_BLUR form first and close it in Finally, so it is removed even
' when an error occurs.
Imports CustomClass.CustomModule
Imports CustomClass.CustomModule.Permission
Imports CustomClass.CustomModule.FrmRep
Imports MySql.Data.MySqlClient
Imports DevComponents.DotNetBar
Imports System.ComponentModel.Design
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens POS_DIALOG in customer mode. On OK, the first selected grid row supplies the id, name,
    ''' price code, currency, phone and address. Phone and address pass through NullOK, while the
    ''' other four cells are assigned as they are.
    ''' </summary>
    Private Sub B_CUS_SEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CUS_SEARCH.Click
        Dim FRM_BLUR As New POS_BLUR
        FRM_BLUR.Show()
        Try
            With New POS_DIALOG
                If sender Is B_CUS_SEARCH Then
                    .ACTION = POS_DIALOG.MY_ACTION.CUSTOMER
                    .L_TITLE.Text = "Customer"
                End If

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    If sender Is B_CUS_SEARCH Then
                        ' Choosing a customer drops any card. The same empty card id is written
                        ' below to both the bill row and pos_bill.
                        Me.T_CUS.Text = .DGV.SelectedRows(0).Cells("var_name").Value
                        Me.T_CARD.Text = ""
                        Dim myRow As DataRow = Nothing
                        TEMP_CUS_ID = .DGV.SelectedRows(0).Cells("var_id").Value
                        TEMP_CUS_NAME = .DGV.SelectedRows(0).Cells("var_name").Value
                        TEMP_PRICE_CODE = .DGV.SelectedRows(0).Cells("var_pricecode").Value
                        TEMP_CUR = .DGV.SelectedRows(0).Cells("var_cur").Value
                        TEMP_TEL1 = NullOK(.DGV.SelectedRows(0).Cells("var_tel1").Value)
                        TEMP_ADDR = NullOK(.DGV.SelectedRows(0).Cells("var_addr").Value)

                        ITE.P_CUR = TEMP_CUR
                        ITE.P_PRICE_CODE = TEMP_PRICE_CODE
                        ' Re-pricing happens here already, so the item prices follow the customer
                        ' even when no bill row is found below. In that case only the TEMP_ fields
                        ' and the text boxes change.
                        ITE.REFRESH_PRICE()

                        If SALE_STATUS = "Dine In" Then
                            ' Finds the row in the outlet's first table whose int_billid equals
                            ' BILL_SELECTED. FirstOrDefault yields Nothing when there is no such
                            ' bill, which skips both the row edit and the database write.
                            myRow = (From r1 As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows
                                Where r1!int_billid = OTL.OTL_SELECTED.BILL_SELECTED
                                ).FirstOrDefault
                            If Not IsNothing(myRow) Then
                                myRow!var_cusid = .DGV.SelectedRows(0).Cells("var_id").Value
                                myRow!var_cusname = .DGV.SelectedRows(0).Cells("var_name").Value
                                myRow!var_pricecode = .DGV.SelectedRows(0).Cells("var_pricecode").Value
                                myRow!var_cur = .DGV.SelectedRows(0).Cells("var_cur").Value
                                myRow!var_tel = NullOK(.DGV.SelectedRows(0).Cells("var_tel1").Value)
                                myRow!var_addr = NullOK(.DGV.SelectedRows(0).Cells("var_addr").Value)
                                myRow!var_cardid = ""
                                ' The first array holds the row filter as column, operator and
                                ' value, joined by AND on outlet name and bill id. The second
                                ' array holds alternating column and value pairs taken from the
                                ' row just edited, so memory and database hold the same customer.
                                UpdateTable("pos_bill", {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED}, {"var_cusid", myRow!var_cusid, "var_cusname", myRow!var_cusname, "var_pricecode", myRow!var_pricecode, "var_cur", myRow!var_cur, "var_cardid", "", "var_tel", myRow!var_tel, "var_addr", myRow!var_addr})
                            End If
                        ElseIf SALE_STATUS = "Take Away" Then
                            ' Take Away repeats the Dine In steps against TAKE_AWAY's selected
                            ' outlet and bill. It also sets ITE's currency and price code from the
                            ' updated row.
                            myRow = (From r1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows
                                Where r1!int_billid = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
                                ).FirstOrDefault
                            If Not IsNothing(myRow) Then
                                myRow!var_cusid = .DGV.SelectedRows(0).Cells("var_id").Value
                                myRow!var_cusname = .DGV.SelectedRows(0).Cells("var_name").Value
                                myRow!var_pricecode = .DGV.SelectedRows(0).Cells("var_pricecode").Value
                                myRow!var_cur = .DGV.SelectedRows(0).Cells("var_cur").Value
                                myRow!var_tel = NullOK(.DGV.SelectedRows(0).Cells("var_tel1").Value)
                                myRow!var_addr = NullOK(.DGV.SelectedRows(0).Cells("var_addr").Value)
                                myRow!var_cardid = ""
                                ITE.P_CUR = myRow!var_cur
                                ITE.P_PRICE_CODE = myRow!var_pricecode
                                UpdateTable("pos_bill", {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED}, {"var_cusid", myRow!var_cusid, "var_cusname", myRow!var_cusname, "var_pricecode", myRow!var_pricecode, "var_cur", myRow!var_cur, "var_cardid", "", "var_tel", myRow!var_tel, "var_addr", myRow!var_addr})
                            End If
                        End If
                        ' The second re-price runs after the bill update, whichever mode was
                        ' taken.
                        ITE.REFRESH_PRICE()


                    End If

                End If

            End With
        Catch ex As Exception
            ' Any failure, such as a missing grid column or a failed UpdateTable, is reported
            ' here, and the remaining steps of the handler are skipped.
            MsgBox(ex.Message, vbCritical, "ERROR")
        Finally
            FRM_BLUR.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Serves both the Add and Edit buttons, and sender decides the path. The handler returns
    ''' before opening anything when MyPermission returns True for the matching right on "MT_CUS".
    ''' </summary>
    Private Sub B_CUS_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CUS_ADD.Click, B_CUS_EDIT.Click
        If sender Is B_CUS_ADD Then
            If MyPermission(Rep_List, Add, "MT_CUS") Then Exit Sub
        ElseIf sender Is B_CUS_EDIT Then
            If MyPermission(Rep_List, Edit, "MT_CUS") Then Exit Sub
        End If
        Dim FRM_BLUR As New POS_BLUR
        FRM_BLUR.Show()
        Try
            ' DR stays Nothing when no bill is selected or when SALE_STATUS is neither mode. Add
            ' tolerates this, but Edit does not.
            Dim DR As DataRow = Nothing
            If SALE_STATUS = "Dine In" Then
                DR = (From r1 As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows
                                 Where r1!int_billid = OTL.OTL_SELECTED.BILL_SELECTED
                                 ).FirstOrDefault
            ElseIf SALE_STATUS = "Take Away" Then
                DR = (From r1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows
                                 Where r1!int_billid = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
                                 ).FirstOrDefault
            End If

            With New POS_CUS
                If sender Is B_CUS_ADD Then
                    .ACTION = "ADD"
                    .L_TITLE.Text = "Add Customer"
                    .T_ID.Text = "NEW"
                ElseIf sender Is B_CUS_EDIT Then
                    ' Edit pre-fills the dialog from the bill's customer, so a bill row is
                    ' required. Exit Sub inside Try still runs Finally, which closes the blur
                    ' form.
                    If IsNothing(DR) Then
                        MsgBox("Please Select Item First.", vbExclamation, "WARNING")
                        Exit Sub
                    End If
                    .ACTION = "EDIT"
                    .L_TITLE.Text = "Edit Customer"
                    .T_ID.Text = DR!var_cusid
                    .PRICECODE = DR!var_pricecode
                    .CURRENCY = DR!var_cur
                End If
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    If sender Is B_CUS_ADD Then
                        ' Add with a bill: the new customer replaces the bill's customer in the
                        ' row and in pos_bill, and the card id is cleared.
                        If Not IsNothing(DR) Then
                            DR!var_cusid = .T_ID.Text.Trim
                            DR!var_cusname = .T_NAME.Text.Trim
                            DR!var_pricecode = .PRICECODE
                            DR!var_cur = .CURRENCY
                            DR!var_cardid = ""
                            DR!var_tel = .T_TEL1.Text.Trim
                            DR!var_addr = .T_ADDR.Text.Trim
                            If SALE_STATUS = "Dine In" Then
                                UpdateTable("pos_bill", {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED}, {"var_cusid", DR!var_cusid, "var_cusname", DR!var_cusname, "var_pricecode", DR!var_pricecode, "var_cur", DR!var_cur, "var_cardid", "", "var_tel", DR!var_tel, "var_addr", DR!var_addr})
                            ElseIf SALE_STATUS = "Take Away" Then
                                UpdateTable("pos_bill", {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED}, {"var_cusid", DR!var_cusid, "var_cusname", DR!var_cusname, "var_pricecode", DR!var_pricecode, "var_cur", DR!var_cur, "var_cardid", "", "var_tel", DR!var_tel, "var_addr", DR!var_addr})
                            End If

                        Else
                            ' Add without a bill keeps only the id, name and price code. TEMP_CUR,
                            ' TEMP_TEL1 and TEMP_ADDR keep their previous values.
                            TEMP_CUS_ID = .T_ID.Text.Trim
                            TEMP_CUS_NAME = .T_NAME.Text.Trim
                            TEMP_PRICE_CODE = .PRICECODE
                        End If
                        Me.T_CUS.Text = .T_NAME.Text.Trim
                        ' Only the Add path stores the customer id in T_CUS.Tag.
                        Me.T_CUS.Tag = .T_ID.Text.Trim
                        Me.T_CARD.Text = ""
                    Else
                        ' Edit path. DR is non-null here because of the check above. Unlike Add,
                        ' var_cardid is neither cleared in the row nor included in the update, so
                        ' an existing card stays on the bill.
                        DR!var_cusid = .T_ID.Text.Trim
                        DR!var_cusname = .T_NAME.Text.Trim
                        DR!var_pricecode = .PRICECODE
                        DR!var_cur = .CURRENCY
                        DR!var_tel = .T_TEL1.Text.Trim
                        DR!var_addr = .T_ADDR.Text.Trim
                        Me.T_CUS.Text = DR!var_cusname

                        If SALE_STATUS = "Dine In" Then
                            UpdateTable("pos_bill", {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED}, {"var_cusid", DR!var_cusid, "var_cusname", DR!var_cusname, "var_pricecode", DR!var_pricecode, "var_cur", DR!var_cur, "var_tel", DR!var_tel, "var_addr", DR!var_addr})
                        ElseIf SALE_STATUS = "Take Away" Then
                            UpdateTable("pos_bill", {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED}, {"var_cusid", DR!var_cusid, "var_cusname", DR!var_cusname, "var_pricecode", DR!var_pricecode, "var_cur", DR!var_cur, "var_tel", DR!var_tel, "var_addr", DR!var_addr})
                        End If

                    End If
                    ' Both paths re-price with the currency and price code returned by the dialog,
                    ' even when no bill row was updated.
                    ITE.P_CUR = .CURRENCY
                    ITE.P_PRICE_CODE = .PRICECODE
                    ITE.REFRESH_PRICE()

                End If
            End With


        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "ERROR")
        Finally
            FRM_BLUR.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Guards run in order: Dine In mode only, a selected outlet, and more than one bill row. For
    ''' example, an outlet holding a single bill stops at the third check.
    ''' </summary>
    Private Sub B_MER_BILL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_MER_BILL.Click
        If SALE_STATUS <> "Dine In" Then
            MsgBox("Split bill feature can be used only in Dine In Mode!", vbExclamation, "WARNING")
            Exit Sub
        End If
        If IsNothing(OTL.OTL_SELECTED) Then
            MsgBox("Invalid Outlet!", vbExclamation, "WARNING")
            Exit Sub
        End If
        If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count <= 1 Then
            MsgBox("There's no multiple bills for merging.", vbExclamation, "WARNING")
            Exit Sub
        End If
        If IsChangeItem Then
            ' A pending item change is completed through B_CHA_ITE's click before the merge runs.
            B_CHA_ITE.Performclick()
        End If
        Try
            ' The stored procedure merges the outlet's bills. DS is then reloaded from the
            ' database, so the in-memory bill rows match the merged result before GenerateBill
            ' rebuilds the bill. Reversing the order would rebuild from stale rows.
            ExecuteProcedue("POS_PRO_MERGE_BILL", {"P1", OTL.OTL_SELECTED.Name})
            OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", {"P1", OTL.OTL_SELECTED.Name})
            GenerateBill()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "ERROR")
        End Try
    End Sub

    Private Sub T_NET_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_NET.TextChanged
        SendtextToVFD(ToDoubleFormat(T_NET.Text.Trim, POS_DEC_AMT), ComPort)
    End Sub

End Class
