' Handles the sale screen's ordering, billing, tendering, cash-drawer and invoice-list buttons.
' Every path acts on the current bill of OTL.OTL_SELECTED or TAKE_AWAY.OTL_SELECTED, chosen by
' SALE_STATUS, and most begin with IsValid_OTL_or_TAKE_AWAY and an optional B_CHA_ITE click.
' Ordering prints kitchen tickets through SENT_ORDER and then marks the cached lines as sent. It
' repaints DGV through DGV_RowEnter, which also sets the shared IS_ENTER flag. Tendering loads the
' bill, runs POS_TENDER_RES and then POS_CHANGE_AMT, and finally deletes the bill and reloads the
' table or take-away.
Imports DevComponents.DotNetBar
Imports CustomClass
Imports System.Drawing.Drawing2D
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the unsent lines of the current bill to the kitchen, syncs the cached rows with that,
    ''' and repaints the grid.
    ''' </summary>
    Private Sub LBL_ORDER_Click(sender As System.Object, e As System.EventArgs) Handles LBL_ORDER.Click
        ' A True result stops the handler, so True here means the order must not go out.
        Dim IsValid As Boolean = IsValid_OTL_or_TAKE_AWAY()
        If IsValid Then
            Exit Sub
        End If

        ' When IsChangeItem is set, the B_CHA_ITE handler runs before the bill is read, so its
        ' result is part of what gets sent.
        If IsChangeItem Then B_CHA_ITE.Performclick()

        ' Any SALE_STATUS other than "Dine In" takes the TAKE_AWAY selection for both the name and
        ' the bill.
        SENT_ORDER(If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name), If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.BILL_SELECTED, TAKE_AWAY.OTL_SELECTED.BILL_SELECTED))

        If SALE_STATUS = "Dine In" Then
            ' Brings the cached lines to the sent state, e.g. dou_print 3 with dou_qty 5 becomes 5
            ' and 5, so the grid no longer treats them as pending.
            OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("dou_print") <> x("dou_qty")).ToList.ForEach(Sub(x)
                                                                                                                                          x("dou_print") = x("dou_qty")
                                                                                                                                      End Sub)

        ElseIf SALE_STATUS = "Take Away" Then
            ' Same sync as the Dine In branch, on the take-away's cached lines.
            TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("dou_print") <> x("dou_qty")).ToList.ForEach(Sub(x)
                                                                                                                                               x("dou_print") = x("dou_qty")
                                                                                                                                           End Sub)
        End If

        ' DGV_RowEnter only paints FREE and CHANGE rows and never clears a colour, so every BG
        ' cell is first reset to white.
        DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(x) x.Cells("BG").Style.BackColor = Color.White)
        ' Falls back to row 0 when nothing is selected.
        Dim Rw As Integer = If(DGV.SelectedRows.Count > 0, DGV.SelectedRows(0).Index, 0)
        ' Calls the RowEnter handler directly to repaint the FREE/CHANGE colours and reload the
        ' add-ons of the current row.
        DGV_RowEnter(DGV, New DataGridViewCellEventArgs(DGV.Columns("int_line_dgv").Index, Rw))
        ' Cleared after the call because DGV_RowEnter sets IS_ENTER to True for a row whose IMG
        ' cell is empty.
        IS_ENTER = False
    End Sub
    ''' <summary>
    ''' Builds kitchen tickets for one bill of the given OTL_ID, then records the bill as sent on
    ''' the server.
    ''' </summary>
    Sub SENT_ORDER(ByVal OTL_ID As String, ByVal BILL_ID As Integer)
        ' Tables(0) holds the lines and Tables(1) the printer groups, as the KitchenPrintScope
        ' comment below relies on.
        Dim DS As DataSet = CustomClass.CustomModule.GetProcedure("POS_PRO_LOAD_PRINT_KITCHEN", "P1", OTL_ID, "P2", BILL_ID)

        ' Cuts each row down to the part not yet sent: dou_qty 5 with dou_print 3 leaves 2.
        DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(x)
                                                              x("dou_qty") = x("dou_qty") - x("dou_print")
                                                          End Sub)
        ' The tickets of each printer group of Tables(1), from the unsent lines in Tables(0).
        Dim KITCHEN As New KitchenPrintScope With {.SaleDS = DS, .SaleNo = OTL_ID, .BillId = BILL_ID}
        ' Each row of Tables(1) is handed to otlitem in turn, with DS, OTL_ID and BILL_ID shared
        ' through the scope object.
        DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf KITCHEN.otlitem)

        ' Runs only after every ticket is built, so an exception while printing skips it and the
        ' lines stay unsent for the next order.
        CustomClass.CustomModule.ExecuteProcedue("POS_PRO_UPDATE_SEND_QTY", "P1", OTL_ID, "P2", BILL_ID)

    End Sub
    ''' <summary>
    ''' Sets IS_ENTER, paints FREE and CHANGE rows, and loads the add-ons of the item on the entered
    ''' row.
    ''' </summary>
    Private Sub DGV_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.RowEnter
        ' A negative index is ignored, so nothing is painted or loaded.
        If e.RowIndex >= 0 Then
            Dim ROW As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' IS_ENTER is True only when the row's IMG cell holds no value.
            If IsNothing(ROW.Cells("IMG").Value) Then
                IS_ENTER = True
            Else
                IS_ENTER = False
            End If
            ' The qty cell's Tag picks the colour: "FREE" rows get FREE_COLOR and "CHANGE" rows
            ' get READY_CHANGE, both from POS.POS_ADD.
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("qty").Tag = "FREE").ToList.ForEach(Sub(x) x.Cells("BG").Style.BackColor = POS.POS_ADD.FREE_COLOR)
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("qty").Tag = "CHANGE").ToList.ForEach(Sub(x) x.Cells("BG").Style.BackColor = POS.POS_ADD.READY_CHANGE)

            ' With no TBL_ADD_ON loaded, the add-on lookup is skipped entirely.
            If Not IsNothing(TBL_ADD_ON) Then
                Dim DR As DataRow = Nothing
                ' GridLineScope carries the grid row and this form so its match functions can
                ' compare cached lines against that row.
                Dim LINE As New GridLineScope With {.dgvrow = ROW, .frm = Me}
                If SALE_STATUS = "Dine In" Then
                    ' The main line of the row, in the selected bill; no match leaves DR as
                    ' Nothing, which is checked below.
                    DR = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(AddressOf LINE.IsDineInLine).FirstOrDefault
                ElseIf SALE_STATUS = "Take Away" Then
                    ' Any SALE_STATUS other than "Dine In" or "Take Away" leaves DR as Nothing, so
                    ' no add-ons load.
                    DR = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(AddressOf LINE.IsTakeAwayLine).FirstOrDefault
                End If
                If Not IsNothing(DR) Then
                    ' Loads the add-ons for the matched line's var_itemid.
                    LOAD_ITE_ADD_ON(DR("var_itemid"))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Logs the drawer opening in pos_sys_auth_det, with an admin sign-off when one is required,
    ''' then sends the drawer code to the invoice printer.
    ''' </summary>
    Private Sub B_DRAWER_Click(sender As System.Object, e As System.EventArgs) Handles B_DRAWER.Click
        ' The same int_id is used to find the DT_AUTH rule and is written to every log row.
        Dim Drawer_ID As Integer = 170
        If Not POS_ADMIN Then
            Dim AUTH_DR As DataRow = DT_AUTH.Rows.Cast(Of DataRow).Where(Function(x) x("int_id") = Drawer_ID).FirstOrDefault
            ' tin_req decides whether a non-admin user needs a second user to approve the drawer
            ' opening.
            If CustomClass.CustomModule.ToBoolean(AUTH_DR("tin_req")) Then
                Dim CLS_BLUR As New POS_BLUR
                CLS_BLUR.Show()
                Try

                    Dim CheckAdmin As New POS_CHECK_ADMIN
                    CheckAdmin.T_ACTION.Text = CustomClass.CustomModule.NullOK(AUTH_DR("var_name"))
                    ' On OK, the approving user and reason typed in the dialog go into the log,
                    ' while var_uid stays the current UID.
                    If CheckAdmin.ShowDialog = Windows.Forms.DialogResult.OK Then
                        InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC,
                            "int_id", Drawer_ID, _
                            "dat_date", Now, "var_uid_auth", CheckAdmin.T_USER.Text.Trim,
                            "var_uid", UID, "var_desc", CheckAdmin.T_REASON.Text.Trim)
                    Else
                        ' Cancelling stops before the drawer opens, and the Finally block still
                        ' closes the blur form.
                        Exit Sub
                    End If


                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Exit Sub
                Finally
                    CLS_BLUR.Close()
                End Try
            Else
                ' With no approval required, the current UID is both approver and user, and the
                ' reason is empty.
                InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC,
                            "int_id", Drawer_ID, _
                            "dat_date", Now, "var_uid_auth", UID,
                            "var_uid", UID, "var_desc", "")
            End If
        Else
            InsertTable("pos_sys_auth_det", "var_locid", POS_DEF_LOC,
                           "int_id", Drawer_ID, _
                           "dat_date", Now, "var_uid_auth", UID,
                           "var_uid", UID, "var_desc", "")
        End If
        Dim INV_PRINTER As String = ""
        Dim DRAWER_CODE As String = ""
        Dim LST As String() = New String() {"POS_INV_PRINTER", "POS_DRAWER"}
        ' Reads both config rows in one query, and COALESCE turns a null var_name into an empty
        ' string.
        Dim DT_PRINTER As DataTable = GetTable("ame_sys_config T1", "T1.var_id,COALESCE(T1.var_name,'') AS var_name", Nothing, New Object() {"T1.var_id", "IN", LST}, Nothing, Nothing)
        For Each DR_PRINTER As DataRow In DT_PRINTER.Rows
            If DR_PRINTER("var_id") = "POS_INV_PRINTER" Then
                INV_PRINTER = DR_PRINTER("var_name")
            ElseIf DR_PRINTER("var_id") = "POS_DRAWER" Then
                ' POS_DRAWER holds comma-separated character codes, e.g. "65,66" builds the string
                ' "AB".
                Dim B As String() = DR_PRINTER("var_name").ToString.Split(",")
                DRAWER_CODE = ""
                For Each S As String In B
                    DRAWER_CODE &= Chr(S)
                Next
            End If
        Next
        ' A missing config row leaves its value as "", and the success message follows without
        ' checking any result from this call.
        OpenCashdrawer(DRAWER_CODE, INV_PRINTER)
        MsgBox("Cash Drawer Opened!", MsgBoxStyle.Information, "Mimetix POS")
    End Sub

    ''' <summary>
    ''' Prints or previews the current bill with POS_BILL.rpt, then marks it printed in pos_bill and
    ''' in the cached bill rows.
    ''' </summary>
    Private Sub B_BILL_Click(sender As System.Object, e As System.EventArgs) Handles B_BILL.Click
        Dim IsValid As Boolean = IsValid_OTL_or_TAKE_AWAY()
        If IsValid Then
            Exit Sub
        End If
        ' An empty grid stops the print before any config or report is read.
        If DGV.Rows.Count <= 0 Then
            MsgBox("No Item for bill!", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If
        If SALE_STATUS = "Take Away" Then
            ' A take-away still named "NEW" is generated first so it has a real name and bill to
            ' pass to the report.
            If TAKE_AWAY.OTL_SELECTED.Name = "NEW" Then
                GENERATE_NEW_TAKE_AWAY()
            End If
        End If
        If IsChangeItem Then B_CHA_ITE.Performclick()
        Dim TYPE As String = "Preview"
        Dim PRINTER_NAME As String = ""
        Dim LST As String() = New String() {"POS_BILL_PRINTER", "POS_PRINT_OPT"}
        ' The report is looked up under File\RPT beside the executable, and printing stops if the
        ' file is absent.
        Dim REP_PATH As String = Application.StartupPath & "\File\RPT\POS_BILL.rpt"
        If Not FileExists(REP_PATH) Then
            MsgBox("File not found.", MsgBoxStyle.Exclamation, AppMsg)
            Exit Sub
        End If
        Dim DT_PRINTER As DataTable = GetTable("ame_sys_config T1", "T1.var_id,COALESCE(T1.var_name,'') AS var_name", Nothing, New Object() {"T1.var_id", "IN", LST}, Nothing, Nothing)
        For Each DR_PRINTER As DataRow In DT_PRINTER.Rows
            If DR_PRINTER("var_id") = "POS_BILL_PRINTER" Then
                PRINTER_NAME = DR_PRINTER("var_name")
            ElseIf DR_PRINTER("var_id") = "POS_PRINT_OPT" Then
                ' TYPE stays "Preview" unless the config gives another value, and any other value
                ' prints straight to PRINTER_NAME.
                TYPE = DR_PRINTER("var_name")
            End If
        Next

        Dim CrystalView1 As New Rep1.CrystalView
        With CrystalView1
            .RepPath = REP_PATH
            If SALE_STATUS = "Dine In" Then
                .Value.Add(OTL.OTL_SELECTED.Name)
                .Value.Add(OTL.OTL_SELECTED.BILL_SELECTED)
            ElseIf SALE_STATUS = "Take Away" Then
                .Value.Add(TAKE_AWAY.OTL_SELECTED.Name)
                .Value.Add(TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
            End If
            ' The report gets two values in order: the OTL or take-away name, then the selected
            ' bill id.
            If TYPE = "Preview" Then
                .Show()
            Else
                .PrintInvoice(PRINTER_NAME, 1)
            End If
        End With


        'MARK THE BILL AS PRINTED
        If SALE_STATUS = "Dine In" Then
            If Not IsNothing(OTL.OTL_SELECTED) Then
                ' Runs after either preview or print, so a preview alone also sets tin_print to 1.
                CustomClass.CustomModule.UpdateTable("pos_bill", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", _
                                             "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED}, _
                                             New Object() {"tin_print", 1})
                ' The cached rows of the same bill are flagged too, so the open DataSet matches
                ' pos_bill without a reload.
                OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x("tin_print") = 0 AndAlso x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(Sub(x) x("tin_print") = 1)
            End If
        ElseIf SALE_STATUS = "Take Away" Then
            If Not IsNothing(TAKE_AWAY.OTL_SELECTED) Then
                CustomClass.CustomModule.UpdateTable("pos_bill", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", _
                                            "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED}, _
                                            New Object() {"tin_print", 1})
                TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x("tin_print") = 0 AndAlso x("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(Sub(x) x("tin_print") = 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tenders the current bill: checks shift and location, shows the tender and change dialogs,
    ''' then removes the bill and refreshes.
    ''' </summary>
    Private Sub B_TENDER_Click(sender As System.Object, e As System.EventArgs) Handles B_TENDER.Click
        Dim IsValid As Boolean = IsValid_OTL_or_TAKE_AWAY()
        If IsValid Then
            Exit Sub
        End If
        ' Requires a pos_shift row opened by this UID with status "Open".
        Dim DT_SHIFT As DataTable = GetTable("pos_shift T1", "var_id", Nothing, New Object() {"T1.var_uid_in", "=", UID, "AND", "T1.var_status", "=", "Open"}, Nothing, Nothing)
        If DT_SHIFT.Rows.Count <= 0 Then
            MsgBox("Please Open Shift Before Tender.", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If
        ' Requires a location flagged tin_default = 1, treating a null flag as 0.
        Dim DT_LOC As DataTable = GetTable("ame_mt_loc T1", "T1.var_name", Nothing, New Object() {"COALESCE(T1.tin_default,0)", "=", 1}, Nothing, Nothing)
        If DT_LOC.Rows.Count <= 0 Then
            MsgBox("Please Set Default POS Location Before Tender.", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If
        If SALE_STATUS = "Take Away" Then
            If TAKE_AWAY.OTL_SELECTED.Name = "NEW" Then
                GENERATE_NEW_TAKE_AWAY()
            End If
        End If
        If IsChangeItem Then B_CHA_ITE.Performclick()
        Dim CLS_BLUR As New POS_BLUR
        CLS_BLUR.Show()
        ' The blur form is closed in Finally on every exit, including the early "No Item" return.
        Try
            Dim POS_TENDER As New POS_TENDER_RES
            Dim DS_DET As DataSet = Nothing
            Dim DR_BILL As List(Of DataRow) = Nothing
            Dim DR_BILL_DET As List(Of DataRow) = Nothing
            If SALE_STATUS = "Dine In" Then
                DS_DET = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.OTL_SELECTED.Name)
                ' Rows are filtered by var_otlid and the selected bill, so only that bill and its
                ' details reach the tender form.
                DR_BILL = DS_DET.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x("var_otlid") = OTL.OTL_SELECTED.Name AndAlso x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED).ToList
                DR_BILL_DET = DS_DET.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("var_otlid") = OTL.OTL_SELECTED.Name AndAlso x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED).ToList
            ElseIf SALE_STATUS = "Take Away" Then
                DS_DET = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", TAKE_AWAY.OTL_SELECTED.Name)
                DR_BILL = DS_DET.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name AndAlso x("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList
                DR_BILL_DET = DS_DET.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name AndAlso x("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList
            End If

            ' Both lists must be non-empty because CopyToDataTable throws on an empty row
            ' sequence.
            If DR_BILL.Count <= 0 Or DR_BILL_DET.Count <= 0 Then
                MsgBox("No Item for Tender!", MsgBoxStyle.Exclamation, "WARNING")
                Exit Sub
            End If
            ' The tender form gets copies of the filtered rows rather than DS_DET itself.
            POS_TENDER.DT_BILL = DR_BILL.CopyToDataTable
            POS_TENDER.DT_BILL_DET = DR_BILL_DET.CopyToDataTable
            If POS_TENDER.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Preview_Change reports its own errors, so the bill below is deleted even if the
                ' change dialog fails.
                Preview_Change(POS_TENDER.INV_ID, POS_TENDER.PRINT_OPTION, POS_TENDER.PRINTER_NAME, POS_TENDER.NOC, POS_TENDER.DRAWER_CODE)
                If SALE_STATUS = "Dine In" Then
                    ' The bill header and its details are removed only after the tender dialog
                    ' returns OK.
                    DeleteTable("pos_bill", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                    DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                    ' Reloads the table so the paid bill disappears, and GenerateBill then works
                    ' from the fresh rows.
                    OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", OTL.OTL_SELECTED.Name)
                    GenerateBill()
                    ' With no bill rows left, DAT_START is cleared before UPDATE_OTL runs.
                    If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then
                        OTL.OTL_SELECTED.DAT_START = Nothing
                    End If
                    UPDATE_OTL()

                ElseIf SALE_STATUS = "Take Away" Then
                    DeleteTable("pos_bill", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                    DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                    ' If the take-away list is showing, it is refreshed and the selection dropped.
                    ' Otherwise a new take-away is started.
                    If TAKE_AWAY.Visible Then
                        TAKE_AWAY.REFRESH_DATA()
                        TAKE_AWAY.OTL_SELECTED = Nothing

                    Else

                        CLICK_NEW_TAKE_AWAY(Nothing, Nothing)

                    End If


                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            CLS_BLUR.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Shows POS_CHANGE_AMT modally with the invoice id, print option, printer, NOC and drawer code
    ''' returned by the tender form.
    ''' </summary>
    Sub Preview_Change(ByVal ID As String, ByVal PRINT_OPTON As String,
                       ByVal PRINTER_NAME As String,
                       ByVal NOC As Integer,
                       ByVal DRAWER_CODE As String
                       )
        Try

            Dim f As New POS_CHANGE_AMT
            f.ID = ID
            f.PRINT_OPTON = PRINT_OPTON
            f.PRINTER_NAME = PRINTER_NAME
            f.NOC = NOC
            f.DRAWER_CODE = DRAWER_CODE
            ' Errors are shown and swallowed rather than passed back to B_TENDER_Click.
            f.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both buttons and opens the invoice list in a different mode for each.
    ''' </summary>
    Private Sub B_REPRINT_Click(sender As System.Object, e As System.EventArgs) Handles B_REPRINT.Click, B_VOID.Click
        Dim CLS_BLUR As New POS_BLUR
        CLS_BLUR.Show()
        Try

            Dim F As New POS_INV_LIST
            ' The sender picks the mode: B_REPRINT gives "REPRINT" and B_VOID gives "DELETE", each
            ' with a matching title.
            If sender Is B_REPRINT Then
                F.ACTION = "REPRINT"
                F.L_TITLE.Text = "Reprint Invoice"
            ElseIf sender Is B_VOID Then
                F.ACTION = "DELETE"
                F.L_TITLE.Text = "Delete Invoice"
            End If
            F.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            CLS_BLUR.Close()
        End Try

    End Sub

End Class
