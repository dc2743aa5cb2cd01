' Builds the left-hand panel of the sale form and moves the user between its views: a table
' chooser, an item picker with an optional add-on grid, and a take-away list. Initialize_TBL
' creates all three once in P_LEFT, and the click handlers hide and show them. Picking a table
' opens the item view and calls GenerateBill, and L_DONE returns to the sale-type view.
' LOAD_DATA_TO_DGV fills the bill grid from the selected table or take-away entry.
' GENERATE_NEW_TAKE_AWAY gives a placeholder take-away bill a real queue number and saves it.
Partial Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates new controls on every call and adds them straight to P_LEFT. It reads P_TOTAL's
    ''' height, so P_TOTAL must already be laid out before this runs.
    ''' </summary>
    Private Sub Initialize_TBL()
        TBL_OTL = New CustomClass.MyTableLayoutPanel
        TBL_OTL.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL_OTL.Dock = DockStyle.Fill
        TBL_OTL.ColumnCount = 1
        TBL_OTL.RowCount = 3
        TBL_OTL.ColumnStyles.Clear()
        TBL_OTL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' Rows from top to bottom are the OTL_GRO strip (100 px), the header (40 px) and OTL,
        ' which takes the rest. Each control below is placed by an explicit cell, so the header
        ' still lands in row 1 even though it is added first.
        TBL_OTL.RowStyles.Add(New RowStyle(SizeType.Absolute, 100))
        TBL_OTL.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))
        TBL_OTL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        TBL_OTL.Margin = New Padding(0, 0, 0, 0)
        TBL_OTL.Padding = New Padding(0, 0, 0, 0)

        Dim PN_HEADER As New System.Windows.Forms.Panel
        PN_HEADER.Margin = New Padding(0, 0, 0, 0)
        PN_HEADER.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        PN_HEADER.Dock = DockStyle.Fill
        L_SELECT_OTL = New Label
        L_SELECT_OTL.Name = "L_SELECT_OTL"
        L_SELECT_OTL.Text = "Choose Table"
        L_SELECT_OTL.Font = New System.Drawing.Font("Segoe UI", 15, FontStyle.Bold)
        L_SELECT_OTL.ForeColor = POS_COLOR2
        L_SELECT_OTL.AutoSize = False
        L_SELECT_OTL.Dock = DockStyle.Left
        L_SELECT_OTL.Width = 300
        L_SELECT_OTL.TextAlign = ContentAlignment.MiddleLeft
        PN_HEADER.Controls.Add(L_SELECT_OTL)

        TBL_OTL.Controls.Add(PN_HEADER, 0, 1)

        OTL_GRO = New CTR_OTL_GRO
        ' The handler passes the sender's Name to OTL.LOAD_DATA, so each group tile's Name serves
        ' as its key.
        AddHandler OTL_GRO.CLICK_ITE_GRO, AddressOf OTL_GRO_CLICK
        OTL_GRO.Dock = DockStyle.Fill

        OTL = New CTR_OTL
        AddHandler OTL.CLICK_ITE_GRO, AddressOf OTL_CLICK
        OTL.Dock = DockStyle.Fill
        TBL_OTL.Controls.Add(OTL_GRO, 0, 0)
        TBL_OTL.Controls.Add(OTL, 0, 2)
        P_LEFT.Controls.Add(TBL_OTL)

        'ITE
        TBL_ITE = New CustomClass.MyTableLayoutPanel
        TBL_ITE.Margin = New Padding(0, 0, 0, 0)
        TBL_ITE.Dock = DockStyle.Fill
        TBL_ITE.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL_ITE.ColumnCount = 1
        TBL_ITE.RowCount = 2
        TBL_ITE.ColumnStyles.Clear()
        TBL_ITE.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL_ITE.RowStyles.Add(New RowStyle(SizeType.Absolute, 120)) 'ITEM_GROUP
        TBL_ITE.RowStyles.Add(New RowStyle(SizeType.Percent, 100)) 'ITEM
        ' Starts hidden. OTL_CLICK shows it and L_DONE_Click hides it again.
        TBL_ITE.Visible = False

        AddHandler TBL_ITE.Paint, AddressOf MY_PAINT

        ITE_GRO = New CTR_ITE_GRO
        AddHandler ITE_GRO.CLICK_ITE_GRO, AddressOf ITE_GRO_CLICK
        ITE_GRO.Dock = DockStyle.Fill

        ITE = New CTR_ITE
        AddHandler ITE.CLICK_ITE, AddressOf ITE_CLICK
        ITE.Dock = DockStyle.Fill

        TBL_ITE.Controls.Add(ITE_GRO, 0, 0)
        TBL_ITE.Controls.Add(ITE, 0, 1)
        P_LEFT.Controls.Add(TBL_ITE)

        ' The add-on grid is built only when the POS_ADD_ON row holds exactly "TRUE". COALESCE
        ' turns a null into 0, which fails the test, and a missing row skips the block entirely.
        Dim DT As DataTable = GetTable("ame_sys_config T1", "COALESCE(T1.var_name,0)", , {"T1.var_id", "=", "POS_ADD_ON"})
        If DT.Rows.Count > 0 Then
            If DT(0)(0) = "TRUE" Then
                Dim DT2 As DataTable = GetTable("ame_sys_config T1", "COALESCE(T1.var_name,0)", , {"T1.var_id", "=", "POS_ADD_ON_COL"})

                ' The extra third row holds the add-on grid, sized to P_TOTAL's height plus its
                ' top margin.
                TBL_ITE.RowCount += 1
                TBL_ITE.RowStyles.Add(New RowStyle(SizeType.Absolute, P_TOTAL.Height + P_TOTAL.Margin.Top)) 'TOTAL ITEM


                'ADD ON
                TBL_ADD_ON = New CustomClass.MyTableLayoutPanel
                ' Starts empty. LOAD_ITE_ADD_ON later stores the clicked item's ID here.
                TBL_ADD_ON.Tag = ""
                TBL_ADD_ON.BackColor = Color.White
                TBL_ADD_ON.AutoScroll = True
                TBL_ADD_ON.Dock = DockStyle.Fill
                TBL_ADD_ON.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
                TBL_ADD_ON.Margin = New System.Windows.Forms.Padding(10, 1, 0, 0)
                TBL_ADD_ON.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
                TBL_ADD_ON.Dock = System.Windows.Forms.DockStyle.Fill
                ' The column count comes from the POS_ADD_ON_COL row. Every column is set to 100
                ' percent, so they share the width equally; for example, 3 columns get a third
                ' each.
                TBL_ADD_ON.ColumnCount = DT2(0)(0)

                TBL_ADD_ON.ColumnStyles.Clear()
                For i = 1 To TBL_ADD_ON.ColumnCount
                    TBL_ADD_ON.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
                Next

                TBL_ADD_ON.RowCount = 1

                TBL_ADD_ON.RowStyles.Clear()
                TBL_ADD_ON.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

                TBL_ITE.Controls.Add(TBL_ADD_ON, 0, 2)

            End If
        End If

        ' The take-away view has a fixed 80 px row for the new-entry button above the list.
        TBL_TAKE_AWAY = New CustomClass.MyTableLayoutPanel
        TBL_TAKE_AWAY.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL_TAKE_AWAY.Dock = DockStyle.Fill
        TBL_TAKE_AWAY.ColumnCount = 1
        TBL_TAKE_AWAY.RowCount = 2
        TBL_TAKE_AWAY.ColumnStyles.Clear()
        TBL_TAKE_AWAY.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL_TAKE_AWAY.RowStyles.Add(New RowStyle(SizeType.Absolute, 80))
        TBL_TAKE_AWAY.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        TBL_TAKE_AWAY.Margin = New Padding(0, 0, 0, 0)
        TBL_TAKE_AWAY.Padding = New Padding(0, 0, 0, 0)
        ' Starts hidden. L_DONE_Click shows it when the sale is not Dine In.
        TBL_TAKE_AWAY.Visible = False

        'NEW_BTN
        Dim PN_NEW_BTN As New System.Windows.Forms.Panel
        PN_NEW_BTN.Margin = New Padding(0, 0, 0, 0)
        PN_NEW_BTN.Padding = New Padding(10, 10, 10, 10)
        PN_NEW_BTN.Dock = DockStyle.Fill
        Dim B_NEW_BTN As New PictureBox
        B_NEW_BTN.ForeColor = Color.White
        B_NEW_BTN.BackColor = POS_COLOR2
        B_NEW_BTN.AutoSize = False
        B_NEW_BTN.Dock = DockStyle.Fill
        B_NEW_BTN.Width = 300
        B_NEW_BTN.Cursor = Cursors.Hand
        B_NEW_BTN.Padding = New Padding(0, 0, 0, 0)
        ' The PictureBox acts as the button. Its image is loaded from the application's startup
        ' folder.
        B_NEW_BTN.ImageLocation = Application.StartupPath & "\File\IMG\SYS_MENU\" & "POS_PLUS" & ".PNG"
        B_NEW_BTN.SizeMode = PictureBoxSizeMode.Zoom
        AddHandler B_NEW_BTN.Click, AddressOf CLICK_NEW_TAKE_AWAY

        PN_NEW_BTN.Controls.Add(B_NEW_BTN)

        TBL_TAKE_AWAY.Controls.Add(PN_NEW_BTN, 0, 0)

        TAKE_AWAY = New CTR_TAKE_AWAY
        TAKE_AWAY.Dock = DockStyle.Fill
        AddHandler TAKE_AWAY.CLICK_ITE_GRO, AddressOf CLICK_TAKE_AWAY
        TBL_TAKE_AWAY.Controls.Add(TAKE_AWAY, 0, 1)
        P_LEFT.Controls.Add(TBL_TAKE_AWAY)

        ' If the first tile in the OTL_GRO strip is visible, it is clicked in code so a group is
        ' already selected when the form opens.
        If OTL_GRO.TBL.Controls.Count > 0 Then
            With CType(OTL_GRO.TBL.Controls(0), MyOtlGroup)
                If .Visible = True Then
                    .Performclick()
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the add-on grid for one item. It does nothing when the add-on setting is off,
    ''' because TBL_ADD_ON is then never created.
    ''' </summary>
    Sub LOAD_ITE_ADD_ON(ItemID As String)
        If Not IsNothing(TBL_ADD_ON) Then

            TBL_ADD_ON.Tag = ItemID 'SAVE ITEM CLICKED
            ' Scroll settings can only be changed while AutoScroll is off. Turning it back on
            ' afterwards leaves vertical scrolling without a horizontal bar.
            TBL_ADD_ON.AutoScroll = False
            TBL_ADD_ON.HorizontalScroll.Maximum = 0
            TBL_ADD_ON.HorizontalScroll.Enabled = False
            TBL_ADD_ON.HorizontalScroll.Visible = False
            TBL_ADD_ON.AutoScroll = True

            'RESET TBL_ADD_ON
            TBL_ADD_ON.Controls.Clear()

            ' In change-item mode the procedure is called with an empty string instead of the item
            ' ID.
            Dim DS = GetProcedure("POS_PRO_LOAD_MENU_ITE_ADDON_NEW", "P1", If(IsChangeItem = True, "", ItemID))
            Dim curRow As Integer = 100

            ' Rows are reset to zero so the grid grows again from nothing as tiles are added.
            TBL_ADD_ON.RowCount = 0
            TBL_ADD_ON.RowStyles.Clear()

            DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                  Dim ACTIVE_BORDER As Boolean = True
                                                                  If dr("RN") = 1000 Then
                                                                      ACTIVE_BORDER = False
                                                                  End If

                                                                  'LEFT TITLE
                                                                  Dim LEFT_TITLE As New CTR_ADD_ON_ITE(dr, IsChangeItem)
                                                                  LEFT_TITLE.dr = dr
                                                                  LEFT_TITLE.DrawStyle()
                                                                  ' Each tile is named "dr" plus its Id, and its Tag
                                                                  ' keeps the Id.
                                                                  LEFT_TITLE.Name = "dr" + dr("Id")
                                                                  LEFT_TITLE.Tag = dr("Id")
                                                                  AddHandler LEFT_TITLE.Click, AddressOf CLICK_ADD_ON

                                                                  NEW_ROW()

                                                                  ' Added without a cell, each tile fills the next
                                                                  ' free cell left to right. With 3 columns, for
                                                                  ' example, the 4th tile starts the second row.
                                                                  TBL_ADD_ON.Controls.Add(LEFT_TITLE)

                                                              End Sub)

            ' The grey background shows only when the procedure returned at least one add-on; an
            ' empty result leaves the grid white.
            If DS.Tables(0).Rows.Count > 0 Then
                TBL_ADD_ON.BackColor = Color.FromArgb(229, 229, 229)
            Else
                TBL_ADD_ON.BackColor = Color.White
            End If

        End If
    End Sub
    ''' <summary>
    ''' Each of the three parts of F is flipped on its own, so the first click hides all of them and
    ''' the next click shows them again.
    ''' </summary>
    Private Sub P_FULL_Click(sender As Object, e As EventArgs) Handles P_FULL.Click
        F.plMenu.Visible = Not F.plMenu.Visible
        F.plLeft.Visible = Not F.plLeft.Visible
        F.TS_MAIN.Visible = Not F.TS_MAIN.Visible
    End Sub


    Private Sub OTL_GRO_CLICK(sender As Object, e As EventArgs)
        ' Late-bound: reads Name from whatever control raised the event.
        OTL.LOAD_DATA(sender.Name)
    End Sub
    ''' <summary>
    ''' Moves from the table chooser to the item view and clears the temporary customer fields so no
    ''' customer carries over. It then shows the selected table's text in T_OTL and builds the bill.
    ''' </summary>
    Private Sub OTL_CLICK(sender As Object, e As EventArgs)
        L_DONE.Visible = True
        TBL_OTL.Visible = False
        TBL_ITE.Visible = True
        TBL_TYPE.Visible = False
        TEMP_CUS_ID = ""
        TEMP_CUS_NAME = ""
        TEMP_PRICE_CODE = ""
        TEMP_CUR = ""
        TEMP_TEL1 = ""
        TEMP_ADDR = ""
        TBL_CUS.Visible = True
        T_OTL.Text = OTL.OTL_SELECTED.Text
        GenerateBill()
    End Sub

    Sub LOAD_DATA_TO_DGV()
        DGV.Rows.Clear()
        ' IO numbers only main items. Add-on rows get a blank number and a name indented by five
        ' spaces; for example, main, add-on, main shows as "1", "", "2".
        Dim IO = 1
        ' A SALE_STATUS other than "Dine In" or "Take Away" leaves the grid empty.
        If SALE_STATUS = "Dine In" Then
            '{{Dine In}}
            If Not IsNothing(OTL.OTL_SELECTED) Then
                For Each r As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(AddressOf FILTER_DINE_IN_ROW).ToList
                    ' The 15 values go in the grid's column order, so adding or moving a grid
                    ' column means changing this call. The same applies to the Take Away branch.
                    DGV.Rows.Add(r("int_line"), r("int_line_main"), If(ToBoolean(r("tin_addon")), "", IO.ToString), _
                                 r("var_itemid"), If(ToBoolean(r("tin_addon")), "     ", "") & r("var_itemname"), _
                                 r("var_uomid"), r("dou_qty"), r("dou_price"), _
                                 r("dou_disdol"), r("dou_afterdis"), r("tin_addon"), _
                                 r("dou_print"), r("var_pricecode"), r("var_type"), r("var_otlname_from"))
                    If Not ToBoolean(r("tin_addon")) Then
                        IO += 1
                    End If
                Next
            End If
        ElseIf SALE_STATUS = "Take Away" Then
            If Not IsNothing(TAKE_AWAY.OTL_SELECTED) Then
                For Each r As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(AddressOf FILTER_TAKE_AWAY_ROW).ToList
                    DGV.Rows.Add(r("int_line"), r("int_line_main"), If(ToBoolean(r("tin_addon")), "", IO.ToString), _
                                 r("var_itemid"), If(ToBoolean(r("tin_addon")), "     ", "") & r("var_itemname"), _
                                 r("var_uomid"), r("dou_qty"), r("dou_price"), _
                                 r("dou_disdol"), r("dou_afterdis"), r("tin_addon"), _
                                 r("dou_print"), r("var_pricecode"), r("var_type"), r("var_otlname_from"))
                    If Not ToBoolean(r("tin_addon")) Then
                        IO += 1
                    End If
                Next
            End If
        End If

        If DGV.Rows.Count > 0 Then
            DGV.CurrentCell = DGV.Rows(0).Cells("int_line_dgv")

            ' Setting CurrentCell alone does not run the row-entry logic, so DGV_RowEnter is
            ' called directly for row 0, and IS_ENTER is reset afterwards.
            Dim RIE = New DataGridViewCellEventArgs(DGV.Columns("int_line_dgv").Index, 0)
            DGV_RowEnter(DGV, RIE)
            IS_ENTER = False
        End If

    End Sub

    ''' <summary>
    ''' Returns to the sale-type view and clears the temporary customer fields.
    ''' </summary>
    Private Sub L_DONE_Click(sender As Object, e As EventArgs) Handles L_DONE.Click
        L_DONE.Visible = False
        TBL_ITE.Visible = False
        TBL_CUS.Visible = False
        TBL_TYPE.Visible = True
        TEMP_CUS_ID = ""
        TEMP_CUS_NAME = ""
        TEMP_PRICE_CODE = ""
        TEMP_CUR = ""
        TEMP_TEL1 = ""
        TEMP_ADDR = ""
        If IsChangeItem = True Then
            ' Clicks B_CHA_ITE whenever change-item mode is still set on leaving.
            B_CHA_ITE.Performclick()
        End If

        If SALE_STATUS = "Dine In" Then
            TBL_OTL.Visible = True
        Else
            ' "NEW" marks a take-away entry that has no queue number yet. It gets one only if it
            ' already has detail rows; an empty NEW entry is left as it is.
            If TAKE_AWAY.OTL_SELECTED.Name = "NEW" And TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Count > 0 Then
                GENERATE_NEW_TAKE_AWAY()
            End If

            TAKE_AWAY.REFRESH_DATA()
            TBL_TAKE_AWAY.Visible = True

            ' This runs after any renaming above, so Add_Delivery receives the newly generated
            ' queue number rather than "NEW".
            If IsDelivery = True Then
                Add_Delivery(TAKE_AWAY.OTL_SELECTED.Name)   ' GET ID FROM NEXT KEY 
            End If
        End If

    End Sub
    ''' <summary>
    ''' Moves the selected "NEW" take-away bill to a fresh queue number. It renames the in-memory
    ''' rows, removes the stored "NEW" rows, then inserts copies under the new number through
    ''' DA_BILL.
    ''' </summary>
    Private Sub GENERATE_NEW_TAKE_AWAY()

        ' The new number comes from AME_FUN_PREFIX_LOOP with the prefix key POS_QUE.
        TAKE_AWAY.OTL_SELECTED.Name = GetFunction("AME_FUN_PREFIX_LOOP", "P1", "", "P2", "POS_QUE")

        ' Both the header table and the detail table get the new ID, so later copies and T_OTL
        ' read it.
        TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                                     dr("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
                                                                                 End Sub)
        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                                     dr("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
                                                                                 End Sub)

        ' The rows saved under "NEW" are deleted before the copies are inserted, so the database
        ' ends up holding the bill under the new number.
        DeleteTable("pos_bill", "var_otlid", "=", "NEW")
        DeleteTable("pos_bill_det", "var_otlid", "=", "NEW")

        ' Reads the ID from the first header row, so the header table needs at least one row here.
        T_OTL.Text = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0)("var_otlid")
        DS_BILL.Tables(0).Rows.Clear()
        TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                                     Dim nrow As DataRow
                                                                                     nrow = DS_BILL.Tables(0).NewRow
                                                                                     For i = 0 To DS_BILL.Tables(0).Columns.Count - 1
                                                                                         ' Only the columns that exist in DS_BILL are copied,
                                                                                         ' and each one must also exist in the source row.
                                                                                         nrow(DS_BILL.Tables(0).Columns(i).Columnname) = dr(DS_BILL.Tables(0).Columns(i).Columnname)
                                                                                     Next
                                                                                     DS_BILL.Tables(0).Rows.Add(nrow)
                                                                                 End Sub)
        ' The copied rows stay Added through the edits below, so Update inserts them under the
        ' queue number.
        DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                   dr("var_uname") = ""
                                                                   dr("var_load") = ""
                                                                   ' Each copied header row is reset: user name and
                                                                   ' load cleared, person count set to 1.
                                                                   dr("var_person") = 1
                                                               End Sub)

        DS_BILL.Tables(1).Rows.Clear()
        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                                     Dim nrow As DataRow
                                                                                     nrow = DS_BILL.Tables(1).NewRow
                                                                                     For i = 0 To DS_BILL.Tables(1).Columns.Count - 1
                                                                                         nrow(DS_BILL.Tables(1).Columns(i).Columnname) = dr(DS_BILL.Tables(1).Columns(i).Columnname)
                                                                                     Next
                                                                                     DS_BILL.Tables(1).Rows.Add(nrow)
                                                                                 End Sub)
        ' Likewise the detail rows stay Added.
        DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr)
                                                                   ' Each copied detail row also gets a person count of
                                                                   ' 1.
                                                                   dr("int_person") = 1
                                                               End Sub)

        ' The command builder generates the insert command from each adapter's select. It is built
        ' before each Update because the copied rows are all Added and need that command.
        Dim COM = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(0))
        DA_BILL(0).Update(DS_BILL.Tables(0))
        COM = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
        DA_BILL(1).Update(DS_BILL.Tables(1))

    End Sub

End Class
