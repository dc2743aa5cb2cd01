' Sets up the restaurant sale form and runs two background polling loops. On load it reads
' permissions, shift state, the default location and config flags into form fields and styles the
' labels. It then starts OUTLET_REFRESH and AUTO_PRINT on background threads; both repeat once a
' second until TH_STOP is set. The grid double-click handler writes the chosen type in three
' places: the grid line, the cached bill-detail row and pos_bill_det.
Imports System.IO
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The type comes from the first cell of DGV_TYPE's current row. It is written to the grid, the
    ''' cached DataRow and the database, keyed by outlet name, bill id and int_line.
    ''' </summary>
    Private Sub DGV_TYPE_CELL_DOUBLE_CLICK(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If DGV.SelectedRows.Count > 0 Then
            Dim VAR_TYPE As String = DGV_TYPE.Rows(DGV_TYPE.CurrentCell.RowIndex).Cells(0).Value
            DGV.SelectedRows(0).Cells("var_type").Value = VAR_TYPE
            Dim int_line As Integer = DGV.SelectedRows(0).Cells("int_line").Value
            Dim ROW As DataRow = Nothing
            ' Only the exact text "Dine In" uses the OTL source; every other status uses
            ' TAKE_AWAY.
            If SALE_STATUS = "Dine In" Then
                ' FirstOrDefault returns Nothing when no cached row has this outlet, bill and
                ' line.
                ROW = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("var_otlid") = OTL.OTL_SELECTED.Name And x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED And x("int_line") = int_line).FirstOrDefault
                ROW("var_type") = VAR_TYPE
                ' The filter array is read as column, operator, value triples joined by "AND", so
                ' only the one bill line is updated.
                UpdateTable("pos_bill_det", {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", int_line}, {"var_type", VAR_TYPE})
            Else
                ROW = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name And x("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And x("int_line") = int_line).FirstOrDefault
                ROW("var_type") = VAR_TYPE
                UpdateTable("pos_bill_det", {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", int_line}, {"var_type", VAR_TYPE})
            End If
            ' The popup stays open if no grid row was selected.
            popup1.Hide()
        End If
    End Sub

    Private Sub POS_SALE_RES_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' COALESCE turns a null tin_req into 0, so every row carries a number.
        DT_AUTH = GetTable("pos_sys_auth T1", "T1.int_id,T1.var_name,COALESCE(T1.tin_req,0) AS tin_req")
        Initialize_ITE_TYPE()
        CheckAdmin()
        GetOpenShift()
        TBL_CUS.Dock = DockStyle.Fill
        LOAD_DECIMAL_PLACE()
        ' One adapter covers both pos_bill and pos_bill_det and fills DS_BILL.
        DA_BILL = CustomClass.CustomModule.MySqlDataAdapter({"pos_bill", "pos_bill_det"}, "POS_BILL", {}, DS_BILL)
        Initialize_TBL()
        Initialize_DGV()
        Load_Language(Me)
        ' Headline labels are two points larger than POS_FONT and bold. For example, a 10 pt POS
        ' font gives 12 pt.
        B_DINE_IN.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2, System.Drawing.FontStyle.Bold)
        B_TAKE_AWAY.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2, System.Drawing.FontStyle.Bold)
        L_SELECT_OTL.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2, System.Drawing.FontStyle.Bold)
        L_DONE.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2, System.Drawing.FontStyle.Bold)
        L_SUB.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_DIS.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_ST.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_VAT.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_SVC.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_NET.Font = New System.Drawing.Font(POS_FONT.FontFamily, POS_FONT.Size + 2, System.Drawing.FontStyle.Bold)

        ' The shift counts as open if any row matches this UID with status "Open".
        Dim DT_SHIFT As DataTable = GetTable("pos_shift T1", "var_id", , {"T1.var_uid_in", "=", UID, "AND", "T1.var_status", "=", "Open"})
        If DT_SHIFT.Rows.Count > 0 Then
            L_SHIFT.Text = L_SHIFT.Tag & " : Open"
        Else
            L_SHIFT.Text = L_SHIFT.Tag & " : Close"
        End If
        L_EMP.Text = L_EMP.Tag & " : " & UID

        ' Without a default location the method exits here. Config flags, both threads, GRID_WIDTH
        ' and Initialize_ITE_DESC then never run.
        Dim DT_LOC As DataTable = GetTable("ame_mt_loc T1", "T1.var_id,T1.var_name", , {"COALESCE(T1.tin_default,0)", "=", 1})
        If DT_LOC.Rows.Count > 0 Then
            L_LOC.Text = L_LOC.Tag & " : " & DT_LOC(0)("var_name")
        Else
            MsgBox("Please Set Default POS Location First.", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If
        Dim ARR() As String = {"POS_DELIVERY", "DELIVERY_API", "POS_SPL_ITE"}
        ' Only the three listed ids are fetched. Any id with no row leaves its field at its prior
        ' value.
        Dim DT_CONFIG As DataTable = GetTable("ame_sys_config T1", "T1.var_name,T1.var_id", , {"T1.var_id", "IN", ARR})
        For Each ROW As DataRow In DT_CONFIG.Rows
            If ROW("var_id") = "POS_DELIVERY" Then
                IsDelivery = ToBoolean(ROW("var_name"))
            ElseIf ROW("var_id") = "DELIVERY_API" Then
                API = ROW("var_name")
            ElseIf ROW("var_id") = "POS_SPL_ITE" Then
                BOOL_SPL_ITE = ToBoolean(ROW("var_name"))
            End If
        Next

        Th = New Thread(AddressOf OUTLET_REFRESH)
        Th.IsBackground = True
        Th.Start()
        Th = New Thread(AddressOf AUTO_PRINT)
        Th.IsBackground = True
        Th.Start()

        GRID_WIDTH()

        Initialize_ITE_DESC()
    End Sub

    Private Sub OUTLET_REFRESH()
        While Not TH_STOP
            Try

                ' The procedure returns the outlets to refresh for this UID. Each one's menu state
                ' is then reloaded.
                Dim DT As DataTable = GetProcedure("POS_PRO_SYS_OTL_REFRESH_GET", {"P1", UID}).Tables(0)
                For Each ROW As DataRow In DT.Rows
                    Dim DT_OTL As DataTable = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW1", {"P1", ROW("var_otlid"), "P2", ROW("var_type")}).Tables(0)
                    ' ToUpper makes the type check case-insensitive. The take-away branch does
                    ' nothing.
                    If ROW("var_type").ToString.ToUpper = "DINE IN" Then
                        Dim OTL As MyOtl = Me.OTL.TBL.Controls.Cast(Of MyOtl).Where(Function(x) x.NAME = ROW("var_otlid")).FirstOrDefault
                        If Not IsNothing(OTL) Then
                            If DT_OTL.Rows.Count > 0 Then
                                ' CInt rounds to the nearest whole number, with ties going to
                                ' even: 2.5 gives 2 and 3.5 gives 4.
                                OTL.CUS_COUNT = CInt(ToDouble(DT_OTL(0)("int_cus_count"), 2))
                                OTL.DAT_START = If(IsDBNull(DT_OTL(0)("dat_date")), Nothing, DT_OTL(0)("dat_date"))
                            Else
                                ' An outlet with no data has its customer count and start time
                                ' cleared.
                                OTL.CUS_COUNT = Nothing
                                OTL.DAT_START = Nothing
                            End If
                            ' These properties are set on this worker thread. The repaint is
                            ' posted to the UI thread with BeginInvoke.
                            OTL.BeginInvoke(Sub()
                                                OTL.Invalidate()
                                            End Sub)
                        End If
                    ElseIf ROW("var_type").ToString.ToUpper = "TAKE AWAY" Then

                    End If
                Next

            Catch ex As Exception

            End Try
            ' An exception anywhere in a pass is caught above, and the loop goes on after this
            ' one-second pause.
            Thread.Sleep(1000)
        End While
    End Sub

    Private Sub AUTO_PRINT()
        Dim BOOL As Boolean
        Dim ROW As DataRow
        ' Printing runs only if the file exists and its first line converts to True. Otherwise the
        ' method returns and the thread ends at once.
        If FileExists(Application.StartupPath & "/POS_AUTO_PRINT.txt") Then
            BOOL = ToBoolean(File.ReadLines(Application.StartupPath & "/POS_AUTO_PRINT.txt")(0))
        End If
        If BOOL = False Then

        Else
            While Not TH_STOP
                Try
                    ' COALESCE fills null outlet and type with '' and a null bill id with 0.
                    Dim DT As DataTable = GetTable("pos_sys_print T1", "COALESCE(T1.var_otlid,'') AS var_otlid,COALESCE(T1.var_type,'') AS var_type,COALESCE(T1.int_billid,0) AS int_billid", "T1.dat_date")
                    For Each ROW In DT.Rows
                        Try
                            ' If SENT_ORDER throws, the delete is skipped and the row is retried
                            ' on the next pass.
                            SENT_ORDER(ROW("var_otlid"), ROW("int_billid"))
                            ' The delete removes every queued row for this outlet and bill, not
                            ' just this one.
                            DeleteTable("pos_sys_print", {"var_otlid", "=", ROW("var_otlid"), "AND", "int_billid", "=", ROW("int_billid")})
                        Catch ex As Exception

                        End Try
                    Next
                Catch ex As Exception

                End Try
                Thread.Sleep(1000)
            End While
        End If
    End Sub
End Class
