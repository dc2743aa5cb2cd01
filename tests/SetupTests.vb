Imports System.Windows.Forms

' The setup screens, driven through their menus and grids (xvfb-run): each save reads back the same rows.
<Collection("db")>
Public Class SetupTests

    ''' <summary>
    ''' Returns a row's cell values in column order, so a whole grid row can be compared with one
    ''' expected array.
    ''' </summary>
    Private Shared Function Cells(Row As DataGridViewRow) As Object()
        Return Row.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).ToArray
    End Function

    <Fact>
    Public Sub PosLoc_SavingBAsDefault_ClearsAAndReadsBack()
        UID = "ADMIN"
        InsertTable("ame_mt_loc", "var_id", "LOCA", "var_name", "Shop A", "tin_default", 1, "tin_inactive", 0)
        InsertTable("ame_mt_loc", "var_id", "LOCB", "var_name", "Shop B", "tin_default", 0, "tin_inactive", 0)
        InsertTable("ame_mt_cus", "var_id", "CUSB", "var_name", "Walk-in B", "var_cur", "USD", "tin_inactive", 0)
        InsertTable("ame_mt_acc", "var_id", "A1010", "var_name", "Cash on hand", "tin_inactive", 0)
        Using Frm As New POS.POS_LOC
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "LOCB"
            ' The handler is called directly with an Enter key (character 13), which loads the
            ' record for the id typed into T_ID, as the Shop B name check below confirms.
            Frm.TextBox_KeyPress(Ctl(Frm, "T_ID"), New KeyPressEventArgs(ChrW(13)))
            Assert.Equal("Shop B", Ctl(Frm, "T_NAME").Text)
            Ctl(Frm, "T_CUS").Text = "CUSB" : Ctl(Frm, "T_CASH_ID").Text = "A1010" : Ctl(Frm, "K_DEF").Checked = True
            ' The prefixes are set through SelectedValue, so the values "INV", "CARD" and "CTR"
            ' must exist in the combos' data sources.
            Ctl(Frm, "C_INV_PRE").SelectedValue = "INV" : Ctl(Frm, "C_CARD_PRE").SelectedValue = "CARD" : Ctl(Frm, "C_CARD_TRAN_PRE").SelectedValue = "CTR"
            ' The save has to bring up exactly one dialog, counted by Answer's result.
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        ' After the save, LOCB is the only location whose tin_default is 1, so every other
        ' default, including LOCA's, was cleared.
        Assert.Equal({"LOCB"}, GetTable("ame_mt_loc", "var_id", , {"tin_default", "=", 1}).AsEnumerable.Select(Function(r) r(0)))
        Using Frm As New POS.POS_LOC
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "LOCB"
            Frm.TextBox_KeyPress(Ctl(Frm, "T_ID"), New KeyPressEventArgs(ChrW(13)))
            ' The names are looked up from the codes saved above, and the card prefix is not read
            ' back here; only the transaction prefix is.
            Assert.Equal({"Walk-in B", "Cash on hand", "INV", "CTR"}, {Ctl(Frm, "T_CUS_NAME").Text, Ctl(Frm, "T_CASH_NAME").Text, Ctl(Frm, "C_INV_PRE").SelectedValue, Ctl(Frm, "C_CARD_TRAN_PRE").SelectedValue})
            Assert.True(Ctl(Frm, "K_DEF").Checked)
        End Using
        ' The save cleared MAIN's default as well, so it is set back before the test rows are
        ' removed.
        UpdateTable("ame_mt_loc", {"var_id", "=", "MAIN"}, "tin_default", 1)
        DeleteTable("ame_mt_loc", "var_id", "IN", {"LOCA", "LOCB"})
    End Sub

    <Fact>
    Public Sub PosLocIte_SavesTheItemLocationsAndReadsThemBack()
        UID = "ADMIN"
        InsertTable("ame_mt_ite", "var_id", "IT1", "var_name", "Coffee", "tin_inactive", 0)
        InsertTable("ame_mt_ite", "var_id", "IT2", "var_name", "Tea", "tin_inactive", 0)
        Using Frm As New POS.POS_LOC_ITE
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "MAIN"
            Ctl(Frm, "DGV").Rows.Add("IT1", "Coffee", "MAIN")
            Ctl(Frm, "DGV").Rows.Add("IT2", "Tea", "MAIN")
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        Using Frm As New POS.POS_LOC_ITE
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "MAIN"
            ' Load_Item is called explicitly after T_ID is set, because typing the id alone does
            ' not reload the grid in this test.
            Frm.Load_Item()
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            ' The grid's empty new-row placeholder is left out, and the two rows are flattened
            ' into one sequence of id, name and location.
            Assert.Equal({"IT1", "Coffee", "MAIN", "IT2", "Tea", "MAIN"}, DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).SelectMany(AddressOf Cells))
        End Using
        DeleteTable("pos_loc_ite", "var_locid", "=", "MAIN")
    End Sub

    <Fact>
    Public Sub PosLocIte_DeleteOnASelectedLine_RemovesItAndTheSaveWritesOneLineFewer()
        UID = "ADMIN"
        InsertTable("pos_loc_ite", "var_locid", "MAIN", "var_itemid", "I001", "var_locid_ite", "MAIN")
        InsertTable("pos_loc_ite", "var_locid", "MAIN", "var_itemid", "I002", "var_locid_ite", "MAIN")
        Using Frm As New POS.POS_LOC_ITE
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "MAIN"
            Frm.Load_Item()
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            DGV.Rows(0).Selected = True
            ' OnKeyDown is protected, so it is called through reflection; the call dispatches to
            ' the grid's own override, as a real Delete keystroke on the selected row would.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(DGV, {New KeyEventArgs(Keys.Delete)})
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        Assert.Equal({"I002"}, GetTable("pos_loc_ite", "var_itemid", , {"var_locid", "=", "MAIN"}).AsEnumerable.Select(Function(r) r(0)))
        DeleteTable("pos_loc_ite", "var_locid", "=", "MAIN")
    End Sub

    <Fact>
    Public Sub PosOtlGro_NewThenGridEdit_ReadsBackInGridOrder()
        UID = "ADMIN"
        Using Frm As New POS.POS_OTL_GRO
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "TGN" : Ctl(Frm, "T_NAME").Text = "Patio" : Ctl(Frm, "T_SORT").Text = "3" : Ctl(Frm, "T_REMARK").Text = "Inside"
            Answer(Sub() Menu(Frm, "M_SAVE"))
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            ' Cell 1 holds the name, and the row is found by its id in cell 0.
            DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "TGN").Cells(1).Value = "Garden Patio"
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        ' The form is not shown here, so the grid must already be filled when the form is
        ' constructed.
        Using Frm As New POS.POS_OTL_GRO
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            ' The expected row holds the sort as the integer 3 and the inactive flag as False, in
            ' the grid's column order.
            Assert.Equal({"TGN", "Garden Patio", 3, "Inside", False}, Cells(DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "TGN")))
        End Using
        DeleteTable("pos_otl_gro", "var_id", "=", "TGN")
    End Sub

    <Fact>
    Public Sub PosOtlGro_DeleteOfAGroupInUseByATable_IsRefused()
        UID = "ADMIN"
        InsertTable("pos_otl_gro", "var_id", "TGU", "var_name", "Terrace", "int_sort", 1, "tin_inactive", 0)
        InsertTable("pos_otl", "var_id", "TU1", "var_name", "Table 1", "var_groupid", "TGU")
        Using Frm As New POS.POS_OTL_GRO
            Frm.Show()
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "TGU").Selected = True
            ' Only the warning: no confirmation is asked.
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_DELETE")).Count)
        End Using
        ' The group row is still stored after the refused delete.
        Assert.Equal(1, GetTable("pos_otl_gro", "var_id", , {"var_id", "=", "TGU"}).Rows.Count)
        DeleteTable("pos_otl", "var_id", "=", "TU1")
        DeleteTable("pos_otl_gro", "var_id", "=", "TGU")
    End Sub

    <Fact>
    Public Sub PosPmtMet_NewThenGridEdit_ReadsBackWithItsAccount()
        UID = "ADMIN"
        InsertTable("ame_mt_acc", "var_id", "A1020", "var_name", "Card clearing", "tin_inactive", 0)
        Using Frm As New POS.POS_PMT_MET
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "TP1" : Ctl(Frm, "T_NAME").Text = "Visa" : Ctl(Frm, "T_CUR").Text = "USD"
            Ctl(Frm, "T_ACC").Text = "A1020" : Ctl(Frm, "T_SORT").Text = "2" : Ctl(Frm, "T_REMARK").Text = "Card"
            Answer(Sub() Menu(Frm, "M_SAVE"))
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            ' Cell 4 is the sort column, as the expected array at the read-back shows.
            DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "TP1").Cells(4).Value = 5
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        Using Frm As New POS.POS_PMT_MET
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            Assert.Equal({"TP1", "Visa", "USD", "A1020", 5, "Card", False}, Cells(DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "TP1")))
        End Using
        ' The save also links the method to its account in ame_mt_acc_set, under type POS-PMT-MET
        ' with the method's id as the group.
        Assert.Equal(1, GetTable("ame_mt_acc_set", "var_accid", , {"var_type", "=", "POS-PMT-MET", "AND", "var_groupid", "=", "TP1"}).Rows.Count)
        DeleteTable("pos_pay_met", "var_id", "=", "TP1")
    End Sub

    <Fact>
    Public Sub PosAuth_SavesTheRequiredFlag()
        UID = "ADMIN"
        Using Frm As New POS.POS_AUTH
            Frm.Show()
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            Dim Row = DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells(0).Value) = 170)
            Assert.True(Row.Cells(2).Value)
            Row.Cells(2).Value = False : Row.Cells(2).Value = True : Row.Cells(2).Value = False
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        ' The stored tin_req for id 170 is read back as False.
        Assert.False(GetTable("pos_sys_auth", "tin_req", , {"int_id", "=", 170})(0)(0))
        ' Puts the flag back to required for later tests.
        UpdateTable("pos_sys_auth", {"int_id", "=", 170}, "tin_req", 1)
    End Sub

    <Fact>
    Public Sub PosCurNote_SavesTheNotesKeyedByCurrencyAndValue()
        UID = "ADMIN"
        Using Frm As New POS.POS_CUR_NOTE
            Frm.Show()
            Ctl(Frm, "DGV").Rows.Add("1 Dollar", "note", "USD", 1, False)
            Ctl(Frm, "DGV").Rows.Add("5 Dollars", "", "USD", 5, True)
            Assert.Equal(1, Answer(Sub() Menu(Frm, "M_SAVE")).Count)
        End Using
        ' The query is ordered by int_id, so ids 1 and 5 come back in that order.
        Assert.Equal({1, 5}, GetTable("pos_cur_note", "int_id", "int_id", {"var_cur", "=", "USD"}).AsEnumerable.Select(Function(r) CInt(r(0))))
        Using Frm As New POS.POS_CUR_NOTE
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            ' The values come back as the doubles 1.0 and 5.0, and the fifth column holds the
            ' boolean from each added row.
            Assert.Equal({"1 Dollar", "note", "USD", 1.0, False, "5 Dollars", "", "USD", 5.0, True}, DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).SelectMany(AddressOf Cells))
            ' Two coins that share a whole-number id: the save fails and the stored notes stay.
            DGV.Rows.Add("10 Cents", "", "USD", 0.1, False)
            ' Both coins have values below 1, which gives them the same whole-number id of 0.
            DGV.Rows.Add("25 Cents", "", "USD", 0.25, False)
            Answer(Sub() Menu(Frm, "M_SAVE"))
        End Using
        ' The stored ids are still only 1 and 5 after the failed save.
        Assert.Equal({1, 5}, GetTable("pos_cur_note", "int_id", "int_id", {"var_cur", "=", "USD"}).AsEnumerable.Select(Function(r) CInt(r(0))))
        ' No filter is given here, so every stored note is cleared.
        DeleteTable("pos_cur_note")
    End Sub

    <Fact>
    Public Sub PosCurSet_SavesUseInPosOnly()
        UID = "ADMIN"
        InsertTable("ame_mt_cur", "var_id", "THB", "var_name", "Baht", "var_symbol", "B", "tin_pos", 0, "tin_inactive", 0)
        Using Frm As New POS.POS_CUR_SET
            Frm.Show()
            Dim DGV As DataGridView = Ctl(Frm, "DGV")
            ' The cells are reached by their column names var_id and tin_pos.
            DGV.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("var_id").Value = "THB").Cells("tin_pos").Value = True
            Assert.Equal(1, Answer(Sub() Ctl(Frm, "B_OK").PerformClick()).Count)
        End Using
        ' USD is not inserted by this test; the expected array holds its name, symbol and flag as
        ' the database already has them.
        Assert.Equal({"THB", "Baht", "B", True, "USD", "US Dollar", "$", True}, GetTable("ame_mt_cur", "var_id,var_name,var_symbol,tin_pos", "var_id", {"var_id", "IN", New Object() {"THB", "USD"}}).AsEnumerable.SelectMany(Function(r) r.ItemArray))
        DeleteTable("ame_mt_cur", "var_id", "=", "THB")
    End Sub
End Class
