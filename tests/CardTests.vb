Imports System.IO
Imports System.Windows.Forms

' Membership cards: card types, cards, card transactions and POS_CARD_BAL, driven through their screens.
<Collection("db")>
Public Class CardTests

    ' A card transaction saved on POS_CARD_TRAN, its cards picked with Enter in their boxes.
    Private Shared Function Tran(Type As String, Amount As String, Card1 As String, Optional Card2 As String = "") As List(Of String)
        ' The form is disposed when Using ends. The result is the list of messages collected while
        ' M_SAVE ran, which callers filter or ignore.
        Using Frm As New POS.POS_CARD_TRAN
            Frm.Show()
            Menu(Frm, "M_NEW")
            ' The type is chosen by its display text, which must match an item in the combo.
            Ctl(Frm, "C_TYPE").SelectedItem = Type
            Ctl(Frm, "T_LOC").Text = "MAIN"
            PickCard(Frm, "T_CARD_ID1", Card1)
            ' The second card box is filled only for two-card transactions such as transfers.
            If Card2 <> "" Then PickCard(Frm, "T_CARD_ID2", Card2)
            Ctl(Frm, "T_AMT").Text = Amount
            Return Answer(Sub() Menu(Frm, "M_SAVE"))
        End Using
    End Function

    Private Shared Sub PickCard(Frm As POS.POS_CARD_TRAN, Box As String, Card As String)
        Ctl(Frm, Box).Text = Card
        ' The screen's own KeyPress handler is called with Enter (character 13). This runs the
        ' card lookup that fills the customer and phone boxes, as the phones test shows.
        Frm.TextBox_KeyPress(Ctl(Frm, Box), New KeyPressEventArgs(ChrW(13)))
    End Sub

    ' The card lookup that POS.Startup.OpenCardBal opens, answered with Card.
    Private Shared Sub PickInLookup(Frm As Form, Card As String)
        ' Only called for forms that are DIALOG, so the cast holds.
        Dim Pick As DIALOG = Frm
        Pick.dgv.ClearSelection()
        ' First throws if the card is not in the lookup grid, failing the test there. Otherwise
        ' the row is selected and the OK result closes the lookup with that card.
        Pick.dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = Card).Selected = True
        Pick.DialogResult = DialogResult.OK
    End Sub

    Private Shared Function Balance(Card As String) As Double
        ' Rows(0) throws when the card row does not exist.
        Return GetTable("pos_card", "dou_amt", , {"var_id", "=", Card}).Rows(0)(0)
    End Function

    ' A new card saved on POS_CARD for the customer and type, after Fill has set the screen's other boxes; its ID.
    Private Shared Function SaveCard(Cus As String, Type As String, Fill As Action(Of Form)) As String
        Using Frm As New POS.POS_CARD
            Frm.Show()
            Menu(Frm, "M_NEW")
            Ctl(Frm, "T_CUS").Text = Cus
            Ctl(Frm, "T_LOC").Text = "MAIN"
            Ctl(Frm, "T_TYPE").Text = Type
            Ctl(Frm, "C_STATUS").SelectedIndex = 0
            Fill(Frm)
            ' Exactly one message is expected, naming the ID the screen put in T_ID on save.
            Dim Said = Answer(Sub() Menu(Frm, "M_SAVE"))
            Assert.Equal({"Saved successfully: membership card " & Ctl(Frm, "T_ID").Text}, Said)
            Return Ctl(Frm, "T_ID").Text
        End Using
    End Function

    <Fact>
    Public Sub CardType_SavedWithARowInEachGrid_ReadsBackTheSame_AndItsDeleteRemovesThem()
        UID = "ADMIN"
        ' The item, its unit and the payable account are what the grids and the account box refer
        ' to.
        InsertTable("ame_mt_ite", "var_id", "CTIT", "var_name", "Card Item", "tin_inactive", 0)
        InsertTable("ame_mt_ite_uom", "var_id", "CTIT", "var_uomid", "PCS")
        InsertTable("ame_mt_acc", "var_id", "CT2100", "var_name", "Card Payable", "tin_inactive", 0)
        ' Each grid name maps to its one row of cells. The same values fill the grids before
        ' saving and are compared after reloading.
        Dim Lines As New Dictionary(Of String, Object()) From {
            {"DGV_DIS", {"CTIT", "Card Item", "PCS"}}, {"DGV_PMT", {"CTIT", "Card Item", "PCS"}},
            {"DGV_PC", {"USD", 10.0, 1.0}}, {"DGV_IPP", {"CTIT", "Card Item", "PCS", 5.0}}}
        Using Frm As New POS.POS_CARD_TYPE
            Frm.Show()
            Menu(Frm, "M_NEW")
            Ctl(Frm, "T_ID").Text = "CTGOLD"
            Ctl(Frm, "T_NAME").Text = "Gold"
            Ctl(Frm, "T_ACC_PAY").Text = "CT2100"
            ' Index 1 reads back as "Selected items" after reload.
            Ctl(Frm, "C_DIS_TYPE").SelectedIndex = 1
            For Each L In Lines
                CType(Ctl(Frm, L.Key), DataGridView).Rows.Add(L.Value)
            Next
            Assert.Equal({"Saved successfully: Membership Card Type CTGOLD"}, Answer(Sub() Menu(Frm, "M_SAVE")))
        End Using
        Using Frm As New POS.POS_CARD_TYPE
            Frm.Show()
            ' The card type offset is set to CTGOLD's row position, and B_N then loads that
            ' record, as the assertions that follow show.
            ARR_INDEX(OFFSET.CARD_TYPE) = INDEX_NUM("pos_card_type", "CTGOLD")
            Ctl(Frm, "B_N").PerformClick()
            Assert.Equal("Selected items", Ctl(Frm, "C_DIS_TYPE").Text)
            Assert.Equal("Card Payable", Ctl(Frm, "T_ACC_PAY_NAME").Text)
            For Each L In Lines
                ' The grid's blank new row is skipped, so Single holds only when exactly one saved
                ' row came back.
                Dim Rows = CType(Ctl(Frm, L.Key), DataGridView).Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow)
                Assert.Equal(L.Value, Rows.Single.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
            Next
            Answer(Sub() Menu(Frm, "M_DELETE"))
        End Using
        For Each T In {"pos_card_type var_id", "ame_mt_acc_set var_groupid", "pos_card_ite_dis var_typeid", "pos_card_ite_pmt var_typeid",
                       "pos_card_point_conv var_typeid", "pos_card_ite_pri_point var_typeid"}
            ' Each entry is "table column" split on the space. Deleting the type must leave no
            ' CTGOLD rows in the type table, its account set, or any of the four grids' tables.
            ' COUNT(*) returns a Long, hence 0L.
            Assert.Equal(0L, GetTable(T.Split(" "c)(0), "COUNT(*)", , {T.Split(" "c)(1), "=", "CTGOLD"}).Rows(0)(0))
        Next
    End Sub

    <Fact>
    Public Sub Card_SavedWithAPin_ReadsBackThePin()
        UID = "ADMIN"
        InsertTable("ame_mt_cus", "var_id", "CPCUS", "var_name", "Pin Customer", "var_cur", "USD", "tin_inactive", 0)
        InsertTable("pos_card_type", "var_id", "CPTYPE", "var_name", "Pin Type", "tin_inactive", 0)
        Dim ID As String = SaveCard("CPCUS", "CPTYPE", Sub(Frm)
                                                           Ctl(Frm, "T_PIN").Text = "4321"
                                                           Ctl(Frm, "T_PIN_CONFIRM").Text = "4321"
                                                       End Sub)
        ' The stored PIN differs from the typed text, yet the reloaded screen shows 4321 again.
        Assert.NotEqual("4321", GetTable("pos_card", "var_pin", , {"var_id", "=", ID}).Rows(0)(0))
        Using Frm As New POS.POS_CARD
            Frm.Show()
            ' D010M001 is the offset the card screen navigates by.
            ARR_INDEX(OFFSET.D010M001) = INDEX_NUM("pos_card", ID)
            Ctl(Frm, "B_N").PerformClick()
            Assert.Equal("4321", Ctl(Frm, "T_PIN").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CardTran_RefillRaisesTheBalance_RefundLowersIt()
        UID = "ADMIN"
        InsertTable("pos_card", "var_id", "RFLCARD", "dou_amt", 100, "var_cur", "USD")
        ' Any message other than the save confirmation fails the refill, so it must save without
        ' warnings.
        Assert.Empty(Tran("Refill Amount", "20", "RFLCARD").Where(Function(s) Not s.StartsWith("Saved")))
        Assert.Equal(120.0, Balance("RFLCARD"))
        ' The refund's messages are not checked, only the resulting balance of 120 − 5 = 115.
        Tran("Refund Amount", "5", "RFLCARD")
        Assert.Equal(115.0, Balance("RFLCARD"))
    End Sub

    <Fact>
    Public Sub CardTran_TransferMovesTheAmountToTheOtherCard()
        UID = "ADMIN"
        InsertTable("pos_card", "var_id", "TRFFROM", "dou_amt", 100, "var_cur", "USD")
        InsertTable("pos_card", "var_id", "TRFTO", "dou_amt", 10, "var_cur", "USD")
        ' 30 leaves the first card: 100 − 30 = 70 and 10 + 30 = 40.
        Assert.Empty(Tran("Transfer Amount", "30", "TRFFROM", "TRFTO").Where(Function(s) Not s.StartsWith("Saved")))
        Assert.Equal(70.0, Balance("TRFFROM"))
        Assert.Equal(40.0, Balance("TRFTO"))
    End Sub

    <Fact>
    Public Sub CardBal_RefusesAWrongPin()
        UID = "ADMIN"
        ' The PIN is stored through MyEnc, so the balance screen compares against the same
        ' encoding the card screen writes.
        InsertTable("pos_card", "var_id", "BALPIN", "dou_amt", 50, "var_cur", "USD", "var_pin", New AMESecurity().MyEnc("1111"))
        Dim Tried As Boolean = False
        ' The handler runs for each form that opens. The lookup is answered with the card. The
        ' balance screen is filled once with a wrong PIN and OK, and closed the next time it comes
        ' up.
        Dim Said = Answer(Sub() POS.Startup.OpenCardBal(POS.POS_CARD_BAL.ENUM_ACTION.REFILL),
                          Sub(Frm)
                              If TypeOf Frm Is DIALOG Then
                                  PickInLookup(Frm, "BALPIN")
                              ElseIf Tried Then
                                  Frm.Close()
                              Else
                                  Tried = True
                                  Ctl(Frm, "T_AMT").T_1.Text = "20"
                                  Ctl(Frm, "T_PIN").Text = "9999"
                                  Ctl(Frm, "T_PIN_CONFIRM").Text = "9999"
                                  Ctl(Frm, "T_LOC").Text = "MAIN"
                                  ' BeginInvoke queues the click until after the handler returns,
                                  ' so OK is pressed once the form is shown.
                                  Frm.BeginInvoke(Sub() Ctl(Frm, "B_OK").PerformClick())
                              End If
                          End Sub)
        Assert.Equal({"Invalid Pin Number!"}, Said)
        ' The balance stays at 50 and no card transaction is written after the refused PIN.
        Assert.Equal(50.0, Balance("BALPIN"))
        Assert.Equal(0L, GetTable("pos_card_tran", "COUNT(*)", , {"var_cardid", "=", "BALPIN"}).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CardBal_NoToTheRefillKeepsItOpen_YesAddsToTheBalanceAsStoredThen()
        UID = "ADMIN"
        InsertTable("pos_card", "var_id", "BALNOW", "dou_amt", 100, "var_cur", "USD", "var_pin", New AMESecurity().MyEnc("1111"))
        ' Shown counts balance screen showings and Asked counts message boxes.
        Dim Shown As Integer = 0, Asked As Integer = 0
        Answer(Sub() POS.Startup.OpenCardBal(POS.POS_CARD_BAL.ENUM_ACTION.REFILL),
               Sub(Frm)
                   If TypeOf Frm Is DIALOG Then
                       PickInLookup(Frm, "BALNOW")
                   ElseIf Frm.GetType.Name = "MessageBoxForm" Then
                       ' Asked first No, then Yes; then told it is done.
                       Asked += 1
                       ' The first question is answered No and later ones Yes.
                       Frm.DialogResult = If(Asked = 1, DialogResult.No, DialogResult.Yes)
                   Else
                       Shown += 1
                       If Shown = 1 Then
                           Ctl(Frm, "T_AMT").T_1.Text = "20"
                           Ctl(Frm, "T_PIN").Text = "1111" : Ctl(Frm, "T_PIN_CONFIRM").Text = "1111"
                           Ctl(Frm, "T_LOC").Text = "MAIN"
                           ' A sale on another terminal since the screen loaded.
                           UpdateTable("pos_card", {"var_id", "=", "BALNOW"}, "dou_amt", 150)
                       End If
                       ' OK is pressed on the first two showings and the third is closed.
                       If Shown <= 2 Then Frm.BeginInvoke(Sub() Ctl(Frm, "B_OK").PerformClick()) Else Frm.Close()
                   End If
               End Sub, DialogResult.None)
        ' Three boxes: the refused No, the accepted Yes, and the one that follows it.
        Assert.Equal(3, Asked)
        ' 150 + 20 = 170, not 100 + 20. The refill adds to the balance stored at save time, not
        ' the one loaded.
        Assert.Equal(170.0, Balance("BALNOW"))
        ' Only one transaction exists, so answering No saved nothing.
        Assert.Equal(1L, GetTable("pos_card_tran", "COUNT(*)", , {"var_cardid", "=", "BALNOW"}).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CardTran_EnterInACardBox_FillsTheCardsCustomerAndBothPhones()
        InsertTable("ame_mt_cus", "var_id", "TELCUS", "var_name", "Two Phones", "var_tel1", "011", "var_tel2", "022", "var_cur", "USD", "tin_inactive", 0)
        InsertTable("pos_card", "var_id", "TELCARD", "var_cusid", "TELCUS", "dou_amt", 0, "var_cur", "USD")
        Using Frm As New POS.POS_CARD_TRAN
            Frm.Show()
            PickCard(Frm, "T_CARD_ID1", "TELCARD")
            PickCard(Frm, "T_CARD_ID2", "TELCARD")
            ' Both boxes look up the same card. Each fills its own name and both phones joined as
            ' "011 , 022".
            Assert.Equal({"Two Phones", "011 , 022", "Two Phones", "011 , 022"}, {"T_CUS_NAME1", "T_TEL1", "T_CUS_NAME2", "T_TEL2"}.Select(Function(n) Ctl(Frm, n).Text))
        End Using
    End Sub

    <Fact>
    Public Sub Card_OpeningRefillInKhr_StoresTheRateAndTheFunctionalAmountItImplies()
        UID = "ADMIN"
        InsertTable("ame_mt_cus", "var_id", "KHRCUS", "var_name", "Riel Customer", "var_cur", "KHR", "tin_inactive", 0)
        InsertTable("pos_card_type", "var_id", "KHRTYPE", "var_name", "Riel Type", "tin_inactive", 0)
        Dim ID As String = SaveCard("KHRCUS", "KHRTYPE", Sub(Frm)
                                                             ' T_BAL takes the currency in T_2 and the amount in
                                                             ' T_1.
                                                             Ctl(Frm, "T_BAL").T_2.Text = "KHR"
                                                             Ctl(Frm, "T_BAL").T_1.Text = "40000"
                                                         End Sub)
        Dim Refill As DataRow = GetTable("pos_card_tran", "dou_amt, dou_rate, dou_funamt", , {"var_cardid", "=", ID}).Rows(0)
        ' The opening refill stores the KHR amount with rate 0.00025, giving the functional amount
        ' 40000 × 0.00025 = 10.
        Assert.Equal({40000.0, 0.00025, 10.0}, Refill.ItemArray.Select(Function(v) CDbl(v)))
    End Sub

    <Fact>
    Public Sub CardTran_ExportWritesItsTransactions_AndImportReadsThemBack()
        UID = "ADMIN"
        InsertTable("pos_card_tran", "var_id", "IETRAN", "var_cardid", "IECARD", "var_type", "Refill Amount", "dou_amt", 15, "var_status", "Open")
        Dim FileName As String = Path.GetTempFileName
        Using Frm As New POS.POS_CARD_TRAN
            Frm.Show()
            ' The same handler answers both the export and import dialogs: it gives the file path
            ' and presses OK.
            Dim Run As Action(Of Form) = Sub(Dlg)
                                             Ctl(Dlg, "T_PATH").Text = FileName
                                             Ctl(Dlg, "B_OK").PerformClick()
                                         End Sub
            Answer(Sub() Menu(Frm, "M_EXPORT"), Run)
            ' The exported file holds a [pos_card_tran] section line.
            Assert.Contains("[pos_card_tran]", File.ReadAllLines(FileName))
            ' The row is deleted before importing, so finding it afterwards shows the import
            ' restored it.
            DeleteTable("pos_card_tran", "var_id", "=", "IETRAN")
            Answer(Sub() Menu(Frm, "M_IMPORT"), Run)
        End Using
        Assert.Equal(15.0, GetTable("pos_card_tran", "dou_amt", , {"var_id", "=", "IETRAN"}).Rows(0)(0))
    End Sub
End Class
