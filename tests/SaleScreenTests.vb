Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports POS

' The restaurant sale screen, opened from F's menu entry and driven through its tiles, grid cells and dialogs.
<Collection("db")>
Public Class SaleScreenTests
    ''' <summary>
    ''' Selects protected instance members, such as DataGridView.OnCellClick, for reflection.
    ''' </summary>
    Private Const NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' The tile of a table group, table, item group, item or order: its Name is the id.
    Friend Shared Function Tile(Parent As Control, Id As String) As Control
        ' Controls(key) finds a child by its Name and gives Nothing when none matches.
        Return Parent.Controls(Id)
    End Function

    ''' <summary>
    ''' The group tile is clicked first, so the table tiles shown are those of that group.
    ''' </summary>
    Friend Shared Sub Table(Frm As POS_SALE_RES, Group As String, Id As String)
        Click(Tile(Frm.OTL_GRO.TBL, Group))
        Click(Tile(Frm.OTL.TBL, Id))
    End Sub

    Friend Shared Sub Cell(Frm As Form, Column As String, Row As Integer)
        Dim DGV As DataGridView = Ctl(Frm, "DGV")
        DGV.CurrentCell = DGV.Rows(Row).Cells(Column)
        ' Setting CurrentCell raises no CellClick; invoking the protected OnCellClick raises it as
        ' a tap would, so the screen's click handlers run.
        GetType(DataGridView).GetMethod("OnCellClick", NonPublic).Invoke(DGV, {New DataGridViewCellEventArgs(DGV.Columns(Column).Index, Row)})
    End Sub

    Friend Shared Sub Config(Key As String, Value As String)
        ' A setting's value is kept in var_name of its row in ame_sys_config; tests set a key and
        ' reset it after use.
        UpdateTable("ame_sys_config", {"var_id", "=", Key}, "var_name", Value)
    End Sub

    Friend Shared Function Lines(Otl As String) As DataRow()
        ' Ordered by int_line, so lines come back in the order they were added.
        Return GetTable("pos_bill_det", "*", "int_line", {"var_otlid", "=", Otl}).Rows.Cast(Of DataRow).ToArray
    End Function

    Private Shared Function Net(Otl As String) As Double
        Return GetTable("pos_bill", "dou_net", Nothing, {"var_otlid", "=", Otl})(0)(0)
    End Function

    ' Opens the screen from the menu entry as User, runs Act on it, and answers each dialog it opens with Answer (which
    ' returns False for a dialog it does not expect, such as a message box, and so fails the test); closes it after.
    Friend Shared Sub Sale(User As String, Act As Action(Of POS_SALE_RES), Optional Answer As Func(Of Form, Boolean) = Nothing)
        ' Set before the screen opens, so it runs as User.
        UID = User
        ' Another test may have replaced the table groups (SettingsTests pulls them from the sync server).
        DeleteTable("pos_otl_gro", "var_id", "IN", {"TG1", "TG2"})
        InsertTable("pos_otl_gro", "var_id", "TG1", "var_name", "Hall", "int_sort", 1)
        InsertTable("pos_otl_gro", "var_id", "TG2", "var_name", "Terrace", "int_sort", 2)
        ' Unexpected collects each unanswered dialog; Seen hands a dialog to Answer once, since
        ' HashSet.Add returns False for one already in the set.
        Dim Unexpected As New List(Of String), Seen As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread even while a modal dialog runs its own
        ' message loop, so dialogs opened during Act are reached while Act waits on them.
        Using Main As Form = Startup.MainWindow(), Tm As New Timer With {.Interval = 200}
            ' Each dialog is answered once, after the tick, so that a message box it opens gets its own tick.
            AddHandler Tm.Tick, Sub()
                                    ' ToList takes a snapshot first, because dialogs close and
                                    ' leave OpenForms as they are answered.
                                    For Each Dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Seen.Add(x)).ToList
                                        Dlg.BeginInvoke(Sub()
                                                            ' A dialog with no answer, or one that Answer
                                                            ' rejects, is recorded by name and title and closed,
                                                            ' so Act does not block on it.
                                                            If IsNothing(Answer) OrElse Not Answer(Dlg) Then Unexpected.Add(Dlg.Name & " " & Dlg.Text) : Dlg.Close()
                                                        End Sub)
                                    Next
                                End Sub
            Tm.Start()
            Main.Show()
            ' The first top-level menu is searched for the entry whose text is the form's name.
            CType(Main.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).First(Function(x) x.Text = "POS_SALE_RES").PerformClick()
            ' Single throws unless exactly one MDI child is open, so the sale screen must be the
            ' only one.
            Dim Frm As POS_SALE_RES = Main.MdiChildren.Single
            Act(Frm)
            ' Closed inside the Using while the timer still runs, so any dialog raised on closing
            ' is answered too.
            Frm.Close()
        End Using
        ' Checked after the screen has closed, so dialogs raised on closing count as well.
        Assert.Empty(Unexpected)
    End Sub

    ''' <summary>
    ''' Polls Done every 100 ms while pumping messages, and gives up without error after 5 seconds;
    ''' callers assert afterwards, so a timeout shows as a failed assertion.
    ''' </summary>
    Private Shared Sub WaitFor(Done As Func(Of Boolean))
        Dim Sw As Stopwatch = Stopwatch.StartNew
        Do Until Done() OrElse Sw.ElapsedMilliseconds > 5000
            Application.DoEvents() : Threading.Thread.Sleep(100)
        Loop
    End Sub

    <Fact>
    Public Sub Open_ShowsTheTablesAndPollsTheirBillsUntilClosed()
        Sale("ADMIN", Sub(Frm)
                          Click(Tile(Frm.OTL_GRO.TBL, "TG1"))
                          ' Only visible tiles count; group TG1 is expected to hold tables 1 to 4.
                          Assert.Equal({"Table 1", "Table 2", "Table 3", "Table 4"}, Frm.OTL.TBL.Controls.Cast(Of MyOtl).Where(Function(x) x.Visible).Select(Function(x) x.Text))
                          ' The tiles fill the group's columns and rows row by row: with 5 columns the sixth starts the second row.
                          Assert.Equal(New TableLayoutPanelCellPosition(0, 1), Frm.OTL.TBL.GetCellPosition(Frm.OTL.TBL.Controls(5)))
                          Threading.Thread.Sleep(1500)
                          ' Another terminal opens a bill on table 2: the poll shows its guests on the tile.
                          InsertTable("pos_bill", "var_otlid", "T02", "int_billid", 1, "var_type", "Dine In", "int_cus_count", 3, "dat_date", Now)
                          WaitFor(Function() CType(Tile(Frm.OTL.TBL, "T02"), MyOtl).CUS_COUNT = 3)
                          Assert.Equal(3, CType(Tile(Frm.OTL.TBL, "T02"), MyOtl).CUS_COUNT)
                      End Sub)
        ' The bill the test inserted is removed once the screen has closed.
        DeleteTable("pos_bill", "var_otlid", "=", "T02")
        ' Once closed, no poll runs: none registers the user signed in now.
        UID = "NO-POLL"
        Threading.Thread.Sleep(2500)
        ' A poll registers the signed-in user in pos_sys_otl_refresh_uid, so no row under NO-POLL
        ' after 2.5 seconds means no poll ran.
        Assert.Empty(GetTable("pos_sys_otl_refresh_uid", "int_id", , {"var_uid", "=", "NO-POLL"}).Rows)
    End Sub

    <Fact>
    Public Sub DineIn_ItemsTappedOnATableMakeOneBill_TheSameItemAgainAddsToItsLine()
        ' Switched on for this test and back off after the screen closes, before the assertions,
        ' so a failing check does not leave it on.
        Config("POS_SPL_ITE", "TRUE")
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG1", "T03")
                          ' Tapping I001 a second time raises its line to 2 rather than adding a
                          ' third line.
                          For Each Item In {"I001", "I002", "I001"}
                              Click(Tile(Ctl(Frm.ITE, "TBL"), Item))
                          Next
                          Assert.Equal("13.75", Ctl(Frm, "T_NET").Text)
                      End Sub)
        Config("POS_SPL_ITE", "FALSE")
        ' I001 at 4 gives 8 with nothing added, and I002's 5 becomes 5.75 net, 15 % more; 8 + 5.75
        ' = 13.75.
        Assert.Equal({"I001 2 8 8", "I002 1 5 5.75"}, Lines("T03").Select(Function(r) String.Join(" ", r("var_itemid"), r("dou_qty"), r("dou_sub"), r("dou_net"))))
        Assert.Equal(13.75, Net("T03"))
    End Sub

    <Fact>
    Public Sub TakeAway_DoneNumbersTheOrderAndPostsItsDeliveryTask_ItsTileResumesIt()
        Dim Tasks As String = Path.GetTempFileName
        ' Starts the delivery service under mono on port 8797, with the temp file as the place its
        ' received tasks are written.
        Dim Server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeliveryServer.exe") & """ 8797 """ & Tasks & """") With {.UseShellExecute = False})
        Try
            ' Gives the service time to start listening before the screen posts to it.
            Threading.Thread.Sleep(1500)
            Config("POS_DELIVERY", "TRUE") : Config("DELIVERY_API", "http://127.0.0.1:8797")
            Sale("ADMIN", Sub(Frm)
                              Click(Ctl(Frm, "B_TAKE_AWAY"))
                              ' The first control of the first panel in the take-away area is
                              ' tapped to start an order.
                              Click(Frm.TBL_TAKE_AWAY.Controls.OfType(Of Panel).First.Controls(0))
                              Click(Tile(Ctl(Frm.ITE, "TBL"), "I001"))
                              ' Item group 02 is opened so that I003's tile is shown.
                              Click(Tile(Frm.ITE_GRO.TBL, "02"))
                              Click(Tile(Ctl(Frm.ITE, "TBL"), "I003"))
                              ' L_DONE ends the order: it is numbered 00001 and its task is sent.
                              Click(Ctl(Frm, "L_DONE"))
                              ' Tapping the order's tile reopens it, loading 00001 with its two
                              ' lines.
                              CType(Tile(Frm.TAKE_AWAY.TBL, "00001"), MyTakeAway).Performclick()
                              Assert.Equal("00001", Ctl(Frm, "T_OTL").Text)
                              Assert.Equal(2, CType(Ctl(Frm, "DGV"), DataGridView).Rows.Count)
                          End Sub, Function(Dlg)
                                       ' The unit dialog opened for I003 is answered with the
                                       ' second unit, and only that dialog counts as expected.
                                       Click(Ctl(Dlg, "MyUom2"))
                                       Return Dlg.Name = "POS_CHANGE_UOM"
                                   End Function)
        Finally
            ' Restores the settings and stops the service even if the screen failed.
            Config("POS_DELIVERY", "FALSE") : Config("DELIVERY_API", "")
            Server.Kill()
        End Try
        ' Lines are saved under the order number and none stay under NEW; I003 keeps the second
        ' unit's price of 3.
        Assert.Equal({"I001 4", "I003 3"}, Lines("00001").Select(Function(r) r("var_itemid") & " " & r("dou_price")))
        Assert.Empty(Lines("NEW"))
        ' The task file must hold exactly one line, whose fields after the first are the order
        ' number, Empty, the user and pos.
        Assert.Equal({"00001", "Empty", "ADMIN", "pos"}, File.ReadAllLines(Tasks).Single.Split(vbTab).Skip(1))
        ' With the service down, the next order is still saved, and staff are told that its task was not sent.
        Dim Errors As Integer = 0
        ' The service was stopped above, so this order's task cannot be sent.
        Try
            Config("POS_DELIVERY", "TRUE") : Config("DELIVERY_API", "http://127.0.0.1:8797")
            Sale("ADMIN", Sub(Frm)
                              Click(Ctl(Frm, "B_TAKE_AWAY"))
                              Click(Frm.TBL_TAKE_AWAY.Controls.OfType(Of Panel).First.Controls(0))
                              Click(Tile(Ctl(Frm.ITE, "TBL"), "I001"))
                              Click(Ctl(Frm, "L_DONE"))
                          End Sub, Function(Dlg)
                                       ' Only dialogs titled ERROR are expected; each is counted
                                       ' and answered OK.
                                       If Dlg.Text = "ERROR" Then Errors += 1 : Dlg.DialogResult = DialogResult.OK
                                       Return Dlg.Text = "ERROR"
                                   End Function)
        Finally
            Config("POS_DELIVERY", "FALSE") : Config("DELIVERY_API", "")
        End Try
        Assert.Equal(1, Errors)
        ' The second order is numbered 00002 and keeps its one line despite the failed send.
        Assert.Single(Lines("00002"))
    End Sub

    <Fact>
    Public Sub EditLine_QuantityRewritesTheLine_ADeleteNeedingApprovalIsRefusedWithoutIt()
        ' Run as CASHIER, so a delete that needs approval asks for it.
        Sale("CASHIER", Sub(Frm)
                            Table(Frm, "TG1", "T04")
                            Click(Tile(Ctl(Frm.ITE, "TBL"), "I002"))
                            ' Tapping the quantity cell opens POS_CHANGE_QTY; tapping IMG asks to
                            ' delete the line.
                            Cell(Frm, "dou_qty", 0)
                            Cell(Frm, "IMG", 0)
                        End Sub, Function(Dlg)
                                     ' The quantity dialog gets 3; any other dialog is cancelled,
                                     ' and only the approval dialog POS_CHECK_ADMIN is expected.
                                     If Dlg.Name = "POS_CHANGE_QTY" Then Ctl(Dlg, "T_QTY").Text = "3" : Click(Ctl(Dlg, "B_OK")) : Return True
                                     Click(Ctl(Dlg, "B_CANCEL"))
                                     Return Dlg.Name = "POS_CHECK_ADMIN"
                                 End Function)
        ' 3 × 5 = 15, and 15 % more gives 17.25; the line is still there, so the cancelled
        ' approval kept it.
        Assert.Equal({"I002 3 15 17.25"}, Lines("T04").Select(Function(r) String.Join(" ", r("var_itemid"), r("dou_qty"), r("dou_sub"), r("dou_net"))))
        Assert.Equal(17.25, Net("T04"))
        ' No approval record is written for the table.
        Assert.Empty(GetTable("pos_sys_auth_det", "*", Nothing, {"var_otlid", "=", "T04"}).Rows)
    End Sub

    <Fact>
    Public Sub AddOn_TileOfTheSelectedItemAddsALineUnderIt()
        Config("POS_ADD_ON", "TRUE")
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T05")
                          ' On Mono the first line of a bill enters the grid before its values do, so the
                          ' add-ons come with the second line here.
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I002"))
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I001"))
                          ' The add-on tiles shown belong to the selected line's item, I001.
                          Assert.Equal({"Extra Egg", "Extra Cheese"}, Frm.TBL_ADD_ON.Controls.Cast(Of MyAddOn).Select(Function(x) x.ItemName))
                          Click(Frm.TBL_ADD_ON.Controls(0))
                      End Sub)
        Config("POS_ADD_ON", "FALSE")
        ' The add-on's int_line_main of 2 ties it to I001's line, and tin_addon marks it as an
        ' add-on.
        Assert.Equal({"1 1 I002 False", "2 2 I001 False", "3 2 A001 True"}, Lines("T05").Select(Function(r) String.Join(" ", r("int_line"), r("int_line_main"), r("var_itemid"), r("tin_addon"))))
        ' 5.75 for I002 plus 4 for I001 is 9.75, so the add-on adds 0.50.
        Assert.Equal(10.25, Net("T05"))
    End Sub

    <Fact>
    Public Sub Search_ItemFromTheListAndCustomerGoOnTheBill()
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T06")
                          Click(Ctl(Frm, "B_SEARCH"))
                          Click(Ctl(Frm, "B_CUS_SEARCH"))
                          Assert.Equal("Sok Dara", Ctl(Frm, "T_CUS").Text)
                      End Sub, Function(Dlg)
                                   Dim Grid As DataGridView = Ctl(Dlg, "DGV")
                                   ' One handler serves both the item and the customer list: it
                                   ' selects whichever row is I004 or C00002, so each list must
                                   ' hold its id.
                                   Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) {"I004", "C00002"}.Contains(r.Cells("var_id").Value)).Selected = True
                                   Click(Ctl(Dlg, "B_OK"))
                                   Return Dlg.Name.StartsWith("POS_DIALOG")
                               End Function)
        ' 2.81 is the sub of 2.5 plus both tax amounts, 0.05 and 0.26.
        Assert.Equal({"I004 2.5 0.05 0.26 2.81"}, Lines("T06").Select(Function(r) String.Join(" ", r("var_itemid"), r("dou_sub"), r("dou_taxdol1"), r("dou_taxdol"), r("dou_net"))))
        Assert.Equal("C00002", GetTable("pos_bill", "var_cusid", Nothing, {"var_otlid", "=", "T06"})(0)(0))
    End Sub

    ' A customer added on a bill that has one replaces it: name, phone and address.
    <Fact>
    Public Sub AddCustomer_ReplacesTheBillsCustomer_AddressToo()
        ' A table of its own in group TG2, whose bill already has a customer, phone, address and
        ' price code.
        InsertTable("pos_otl", "var_id", "T11", "var_name", "Table 11", "var_groupid", "TG2", "int_sort", 7, "tin_inactive", 0)
        InsertTable("pos_bill", "var_otlid", "T11", "int_billid", 1, "var_type", "Dine In", "var_cusid", "C00002", "var_cusname", "Sok Dara",
                    "var_tel", "012345678", "var_addr", "12 Riverside", "var_pricecode", "VIP", "var_cur", "USD", "int_cus_count", 1, "tin_print", 0, "dat_date", Now)
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T11")
                          Click(Ctl(Frm, "B_CUS_ADD"))
                      End Sub, Function(Dlg)
                                   If Dlg.Name = "POS_CUS" Then
                                       Ctl(Dlg, "T_NAME").Text = "Chan Vanna" : Ctl(Dlg, "T_TEL1").Text = "099111222" : Ctl(Dlg, "T_ADDR").Text = "7 Hill Road"
                                       Click(Ctl(Dlg, "B_OK"))
                                   Else
                                       ' Any other dialog is closed with OK, but only a message
                                       ' box counts as expected.
                                       Dlg.DialogResult = DialogResult.OK
                                   End If
                                   Return Dlg.Name = "POS_CUS" OrElse Dlg.GetType.Name = "MessageBoxForm"
                               End Function)
        ' The bill's name, phone and address all take the new customer's values in place of the
        ' old ones.
        Assert.Equal({"Chan Vanna", "099111222", "7 Hill Road"}, GetTable("pos_bill", "var_cusname,var_tel,var_addr", Nothing, {"var_otlid", "=", "T11"})(0).ItemArray)
    End Sub

    <Fact>
    Public Sub ReopenedBill_KeepsItsCustomerAndPriceCodeWhenAnItemIsAdded()
        InsertTable("pos_otl", "var_id", "T07", "var_name", "Table 7", "var_groupid", "TG2", "int_sort", 3, "tin_inactive", 0)
        ' The reopened bill already carries customer C00002 and price code VIP.
        InsertTable("pos_bill", "var_otlid", "T07", "int_billid", 1, "var_type", "Dine In", "var_cusid", "C00002", "var_cusname", "Sok Dara",
                    "var_pricecode", "VIP", "var_cur", "USD", "int_cus_count", 1, "tin_print", 0, "dat_date", Now)
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T07")
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I001"))
                      End Sub)
        Assert.Equal({"C00002", "Sok Dara", "VIP"}, GetTable("pos_bill", "var_cusid,var_cusname,var_pricecode", Nothing, {"var_otlid", "=", "T07"})(0).ItemArray)
        ' 3.5, not the 4 per unit seen at table T03, so the new line was priced with the bill's
        ' VIP code.
        Assert.Equal(3.5, Lines("T07").Single()("dou_price"))
    End Sub

    ' Mono raised RowEnter at each change of column, and the screen took the tap as entering the line.
    <Fact>
    Public Sub FirstTapOnALinesPlus_ChangesNoRowAndAddsOne()
        InsertTable("pos_otl", "var_id", "T08", "var_name", "Table 8", "var_groupid", "TG2", "int_sort", 4, "tin_inactive", 0)
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T08")
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I002"))
                          Dim Entered As Integer
                          ' Attached after the first line is in, so only row entries caused by the
                          ' tap are counted.
                          AddHandler CType(Ctl(Frm, "DGV"), DataGridView).RowEnter, Sub() Entered += 1
                          Cell(Frm, "QTY_PLUS", 0)
                          ' No row entry means the screen did not take the tap as entering the
                          ' line.
                          Assert.Equal(0, Entered)
                      End Sub)
        ' The plus took the quantity from 1 to 2.
        Assert.Equal(2.0, Lines("T08").Single()("dou_qty"))
    End Sub

    ' The note drop-down sits outside the item grid that the keyboard is shown for: the keys go to the focused note box.
    <Fact>
    Public Sub LineNote_TypedOnTheKeyboardKeys_IsSavedByDone()
        InsertTable("pos_otl", "var_id", "T09", "var_name", "Table 9", "var_groupid", "TG2", "int_sort", 5, "tin_inactive", 0)
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T09")
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I002"))
                          ' Tapping the note cell opens the drop-down with the note box and shows
                          ' the touch keyboard.
                          Cell(Frm, "var_desc", 0)
                          Dim Keys As Control = Ctl(Frm, "TouchKeyboard1").KeyboardControl
                          For Each Caption In {"n", "o", " ", "i", "c", "e"}
                              ' Keys are found by their captions and clicked as taps.
                              Keys.Controls.Cast(Of Button).First(Function(b) b.Text = Caption).PerformClick()
                          Next
                          ' DONE is searched for recursively inside the control hosted by the
                          ' drop-down's first item.
                          Click(Ctl(Frm, "popup2").Items(0).Control.Controls.Find("DONE", True)(0))
                      End Sub)
        Assert.Equal("no ice", Lines("T09").Single()("var_desc"))
    End Sub

    ' The replaced line leaves the bill in memory too, so the bill's total counts the new item alone.
    <Fact>
    Public Sub ChangeItem_TheNewItemTakesTheLine_TheBillCountsItAlone()
        InsertTable("pos_otl", "var_id", "T10", "var_name", "Table 10", "var_groupid", "TG2", "int_sort", 6, "tin_inactive", 0)
        Sale("ADMIN", Sub(Frm)
                          Table(Frm, "TG2", "T10")
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I001"))
                          ' B_CHA_ITE puts the screen in change mode, so the next item tapped
                          ' takes the current line.
                          Click(Ctl(Frm, "B_CHA_ITE"))
                          Click(Tile(Ctl(Frm.ITE, "TBL"), "I002"))
                          ' 5.75 is I002 alone; counting I001 as well would give 9.75.
                          Assert.Equal("5.75", Ctl(Frm, "T_NET").Text)
                      End Sub)
        Assert.Equal({"I002"}, Lines("T10").Select(Function(r) r("var_itemid")))
        Assert.Equal(5.75, Net("T10"))
    End Sub
End Class
