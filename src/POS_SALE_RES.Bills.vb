' Builds the row of bill tabs for the selected order, switches the form's customer, currency and
' price-code state when a tab is clicked, posts a delivery task to the web API, and sets the grid
' cursor. GenerateBill clears TBL_BILL and adds one MyMenu tab per row of
' OTL.OTL_SELECTED.DS.Tables(0), or a single "Bill 1" tab when there are none. It then clicks the
' first tab, so BILL_CLICK runs. BILL_CLICK finds the row whose first column equals the tab's Tag,
' fills the text boxes and ITE pricing from it or from the POS defaults, copies them into the
' TEMP_ fields, and reloads the grid and totals.
Imports MySql.Data.MySqlClient
Imports CustomClass
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception from the lookup or the request is caught and shown, so staff know that no
    ''' delivery task was made; the caller goes on either way.
    ''' </summary>
    Private Sub Add_Delivery(ByVal OrderID As String)
        Try
            Dim addr As String = "Empty"
            ' The left join keeps the bill row even when it has no customer, so a matched order
            ' still yields one row.
            Dim DT_CUS As DataTable = GetTable("pos_bill" & _
                                                " T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id",
                                                "COALESCE(T2.var_addr,'') AS var_addr",
                                                Nothing, {"T1.var_otlid", "=", OrderID}, Nothing, Nothing)
            If DT_CUS.Rows.Count > 0 Then addr = DT_CUS(0)(0)
            If addr = "" Then addr = "Empty"
            ' Uri.EscapeDataString keeps spaces or ampersands in a free-text address from
            ' splitting the query string.
            Dim url As String = API & "/api/deliver/task/add/pos?addr=" & Uri.EscapeDataString(addr) & "&createBy=" & UID & "&orderId=" & OrderID
            Dim cn As New MySqlConnection(ConString)
            ' The database name comes from the connection string without opening the connection,
            ' and goes out as the x-profile header.
            Dim _Datatabase As String = cn.Database
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            request.ContentType = "application/json"
            request.Method = "POST"
            request.Headers.Add("x-profile", _Datatabase)
            request.Headers.Add("Authorization", "Basic <BASE64_CREDENTIALS>")
            ' GetResponse throws on an error status, which lands in the Catch; the body is read
            ' and not used.
            Using response As System.Net.WebResponse = request.GetResponse
                Dim responseStream As System.IO.Stream = response.GetResponseStream()
                Using responseReader As New System.IO.StreamReader(responseStream)
                    Dim result As String = responseReader.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("The delivery task was not sent: " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    Private Sub ITE_GRO_CLICK(sender As Object, e As EventArgs)
        ' sender is late-bound, so the group control's Name is what ITE.LOAD_DATA receives.
        ITE.LOAD_DATA(sender.Name)
    End Sub

    Private Sub GenerateBill()
        ' Clearing controls, columns and styles first keeps repeated calls from stacking tabs.
        TBL_BILL.Controls.Clear()
        TBL_BILL.ColumnCount = 0
        TBL_BILL.ColumnStyles.Clear()
        If Not IsNothing(OTL.OTL_SELECTED) Then
            ' Sorting on the first column orders the tabs by bill id: rows 2 then 1 give tabs 1
            ' then 2.
            Dim listBill = From p As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows Order By p(0)
            listBill.ToList.ForEach(Sub(row As DataRow)
                                        Dim _bill As New MyMenu
                                        _bill.IsRemember = True
                                        _bill.BACK_COLOR1 = Color.FromArgb(229, 229, 229)
                                        _bill.BACK_COLOR2 = POS_COLOR2
                                        _bill.TEXT_COLOR1 = POS_COLOR2
                                        _bill.TEXT_COLOR2 = Color.White
                                        _bill.Text = ToStringEx(row(1))
                                        _bill.Margin = Nothing
                                        ' BILL_CLICK matches this Tag against the first column of
                                        ' the bill rows.
                                        _bill.Tag = row(0)
                                        With TBL_BILL
                                            .ColumnCount += 1
                                            .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, _bill.Width))
                                            ' Each tab goes into the newest column, ColumnCount -
                                            ' 1, on row 0.
                                            .Controls.Add(_bill, .ColumnCount - 1, 0)
                                        End With
                                        _bill.Visible = True
                                        _bill.Dock = DockStyle.Fill
                                        AddHandler _bill.Click, AddressOf BILL_CLICK
                                    End Sub)
        End If
        ' With no order selected or no bill rows, one default tab with Tag 1 is shown.
        If TBL_BILL.ColumnCount <= 0 Then
            Dim _bill As New MyMenu
            _bill.IsRemember = True
            _bill.BACK_COLOR1 = Color.FromArgb(229, 229, 229)
            _bill.BACK_COLOR2 = POS_COLOR2
            _bill.TEXT_COLOR1 = POS_COLOR2
            _bill.TEXT_COLOR2 = Color.White
            _bill.Text = "Bill 1"
            _bill.Margin = Nothing
            _bill.Tag = 1
            With TBL_BILL
                .ColumnCount += 1
                .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, _bill.Width))
                .Controls.Add(_bill, .ColumnCount - 1, 0)
            End With
            _bill.Visible = True
            _bill.Dock = DockStyle.Fill
            AddHandler _bill.Click, AddressOf BILL_CLICK
        End If
        Dim _width As Integer = CInt(TBL_BILL.Width / TBL_BILL.ColumnCount)
        ' Every style becomes Percent 100, so the tabs share the width equally: three tabs get a
        ' third each.
        For Each _style As ColumnStyle In TBL_BILL.ColumnStyles
            _style.SizeType = SizeType.Percent
            _style.Width = 100
        Next
        ' At least one tab exists here, so clicking control 0 always loads a bill into the grid.
        TryCast(TBL_BILL.Controls(0), MyMenu).Performclick()
    End Sub

    Private Sub BILL_CLICK(sender As Object, e As EventArgs)
        Dim myRow As DataRow = Nothing
        If Not IsNothing(OTL.OTL_SELECTED) Then
            ' BILL_SELECTED is set before the lookup so the query and later code see the clicked
            ' bill.
            OTL.OTL_SELECTED.BILL_SELECTED = sender.Tag
            myRow = (From p As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows
                     Where p(0) = OTL.OTL_SELECTED.BILL_SELECTED).FirstOrDefault
        End If
        If Not IsNothing(myRow) Then
            T_COUNT.Text = ToDouble(myRow("int_cus_count"), 0)
            T_CUS.Text = NullOK(myRow("var_cusname"))
            T_CARD.Text = NullOK(myRow("var_cardid"))
            ITE.P_CUR = NullOK(myRow("var_cur"))
            ITE.P_PRICE_CODE = NullOK(myRow("var_pricecode"))
        Else
            ' When no row matches the Tag, the POS defaults are used.
            T_COUNT.Text = 1
            T_CUS.Text = POS_DEF_CUS_NAME
            T_CARD.Text = ""
            ITE.P_CUR = POS_DEF_CUR
            ITE.P_PRICE_CODE = POS_DEF_PRICECODE
        End If
        ' The bill shown keeps its customer, price code and currency: UpdateDT_BILL_OTL writes these over its header.
        TEMP_CUS_ID = If(IsNothing(myRow), POS_DEF_CUS_ID, NullOK(myRow("var_cusid")))
        TEMP_CUS_NAME = T_CUS.Text : TEMP_PRICE_CODE = ITE.P_PRICE_CODE : TEMP_CUR = ITE.P_CUR
        ' The TEMP_ values are set before the grid and totals are reloaded.
        LOAD_DATA_TO_DGV()
        SetTotalToTextbox()
        Dim _myGroup As MyGroup = (From p As MyGroup In ITE_GRO.TBL.Controls
                                 Where p.IsSelected = True).FirstOrDefault
        If Not IsNothing(_myGroup) Then
            _myGroup = CType(ITE_GRO.TBL.Controls(0), MyGroup)
            _myGroup.Performclick()
        End If
    End Sub

    Private Sub DGV_CellMouseEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellMouseEnter
        ' A row index below zero is the header row, which gets the default cursor.
        If e.RowIndex < 0 Then
            DGV.Cursor = Cursors.Default
            Return
        End If
        ' While IsChangeItem is set, no cell shows the hand cursor.
        If IsChangeItem Then
            DGV.Cursor = Cursors.Default
            Return
        End If
        Select Case DGV.Columns(e.ColumnIndex).Name
            Case "var_uomid", "dou_qty", "dou_price", "dou_disdol", "var_pricecode", "var_type"
                DGV.Cursor = Cursors.Hand
            ' These columns show the hand only when the cell holds a value.
            Case "IMG", "QTY_MIN", "QTY_PLUS", "var_desc"
                If DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing Then
                    DGV.Cursor = Cursors.Hand
                Else
                    DGV.Cursor = Cursors.Default
                End If
            Case Else
                DGV.Cursor = Cursors.Default
        End Select
    End Sub
End Class
