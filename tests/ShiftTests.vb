Imports System.Windows.Forms

' Shifts: opening (POS_SHIFT_OPEN), closing from the list (POS_SHIFT_LIST, POS_SHIFT_CLOSE), the shift master (POS_SHIFT).
<Collection("db")>
Public Class ShiftTests

    <Fact>
    Public Sub ShiftOpen_WritesTheShiftAndItsOpeningCash_ASecondOpenIsRefused()
        UID = "ADMIN"
        InsertTable("pos_shift_mt", "var_id", "T_MOR", "var_name", "Morning", "var_locid", "MAIN", "dat_from", Today, "dat_to", Today, "tin_inactive", 0)
        InsertTable("pos_shift_mt_det2", "var_id", "T_MOR", "var_cur", "USD", "dou_amt", 50)
        Using Frm As New POS.POS_SHIFT_OPEN
            Frm.Show()
            Click(Frm.Controls("B_OK"))
        End Using
        Dim Shift As DataTable = GetTable("pos_shift", "var_id,var_shiftid,var_locid,var_status,dou_in_total", , {"var_uid_in", "=", UID})
        ' Skip(1) leaves out the shift id, which the screen generates; the stored shift id,
        ' location and total come from the master.
        Assert.Equal({"T_MOR", "MAIN", "Open", 50.0}, Shift(0).ItemArray.Skip(1))
        ' dou_amt and dou_amt_def are both 50, so the entered amount equals the master's default
        ' amount.
        Assert.Equal({"USD", 50.0, 50.0}, GetTable("pos_shift_in_amt", "var_cur,dou_amt,dou_amt_def", , {"var_id", "=", Shift(0)("var_id"), "AND", "var_cur", "=", "USD"})(0).ItemArray)

        ' The second open is shown inside Answer, and DoEvents lets the screen run its start-up
        ' handling; the form ends up hidden because a shift is already open.
        Using Frm As New POS.POS_SHIFT_OPEN
            Answer(Sub()
                       Frm.Show()
                       Application.DoEvents()
                   End Sub, , DialogResult.Cancel)
            Assert.False(Frm.Visible)
        End Using
        ' There is still exactly one pos_shift row for this user.
        Assert.Equal(1, GetTable("pos_shift", "var_id", , {"var_uid_in", "=", UID}).Rows.Count)
        DeleteTable("pos_shift_in_amt", "var_id", "=", Shift(0)("var_id"))
        DeleteTable("pos_shift", "var_id", "=", Shift(0)("var_id"))
        DeleteTable("pos_shift_mt", "var_id", "=", "T_MOR")
        DeleteTable("pos_shift_mt_det2", "var_id", "=", "T_MOR")
    End Sub

    <Fact>
    Public Sub ShiftOpen_KeypadKeysReachTheFocusedAmountThroughItsKeyPress()
        UID = "ADMIN"
        Using Frm As New POS.POS_SHIFT_OPEN
            Frm.Show()
            Dim Box As TextBox = Frm.Controls.Find("USD", True).OfType(Of TextBox).First
            Box.Focus()
            Dim Keys As Control = Ctl(Frm, "TouchKeyboard1").KeyboardControl
            ' The second dot is refused by the screen's KeyPress handler, Bcks takes the last 0 off.
            For Each Caption In {"5", ".", ".", "00", "Bcks"}
                ' Each key is found by its caption; the keys give "5", then "5.", the second dot
                ' changes nothing, "00" makes "5.00", and Bcks leaves "5.0".
                Keys.Controls.Cast(Of Button).First(Function(b) b.Text = Caption).PerformClick()
            Next
            Assert.Equal("5.0", Box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftListEdit_WritesTheCountedCashAndClosesTheShift()
        UID = "ADMIN"
        InsertTable("pos_shift", "var_id", "T_S1", "var_uid_in", UID, "dat_in", Now, "var_status", "Open", "dou_in_total", 10)
        Using Frm As New POS.POS_SHIFT_LIST
            Frm.Show()
            Ctl(Frm, "T_ID").Text = "T_S1"
            CType(Ctl(Frm, "DGV"), DataGridView).Rows(0).Selected = True
            ' The dialog opened by B_EDIT is filled in through the second argument: 75.5 goes into
            ' its USD box before B_OK is pressed.
            Answer(Sub() Click(Ctl(Frm, "B_EDIT")), Sub(Dlg)
                                                      Dlg.Controls.Find("USD", True).OfType(Of TextBox).First.Text = "75.5"
                                                      CType(Dlg.Controls("B_OK"), Button).PerformClick()
                                                  End Sub)
            Frm.Close()
        End Using
        ' dou_out_total equals the single USD amount entered in the dialog.
        Assert.Equal({"Closed", "ADMIN", 75.5}, GetTable("pos_shift", "var_status,var_uid_out,dou_out_total", , {"var_id", "=", "T_S1"})(0).ItemArray)
        Assert.Equal({"USD", 75.5}, GetTable("pos_shift_out_amt", "var_cur,dou_amt", , {"var_id", "=", "T_S1", "AND", "var_cur", "=", "USD"})(0).ItemArray)
        DeleteTable("pos_shift_out_amt", "var_id", "=", "T_S1")
        DeleteTable("pos_shift", "var_id", "=", "T_S1")
    End Sub

    <Fact>
    Public Sub ShiftMaster_SavedWithTwoEmployeesAndOneCurrency_ReadsBackAfterNavigating()
        UID = "ADMIN"
        InsertTable("ame_mt_emp", "var_id", "T_E1", "var_name", "Dara", "tin_inactive", 0)
        InsertTable("ame_mt_emp", "var_id", "T_E2", "var_name", "Sok", "tin_inactive", 0)
        Using Frm As New POS.POS_SHIFT
            Answer(Sub()
                       Frm.Show()
                       Menu(Frm, "M_NEW")
                       Ctl(Frm, "T_ID").Text = "T_EVE" : Ctl(Frm, "T_NAME").Text = "Evening" : Ctl(Frm, "T_LOC").Text = "MAIN"
                       Frm.DGV1.Rows.Add("T_E1", "Dara")
                       Frm.DGV1.Rows.Add("T_E2", "Sok")
                       Frm.DGV2.Rows.Add("USD", 100)
                       Menu(Frm, "M_SAVE")
                       Menu(Frm, "M_NEW")
                       Assert.Equal("", Ctl(Frm, "T_ID").Text)
                       CType(Ctl(Frm, "B_F"), Button).PerformClick()
                       Assert.Equal({"T_EVE", "Evening", "MAIN"}, {Ctl(Frm, "T_ID").Text, Ctl(Frm, "T_NAME").Text, Ctl(Frm, "T_LOC").Text})
                       ' Each grid row, without the new-row placeholder, is joined into one
                       ' "value|value" string.
                       Dim Rows = Function(G As DataGridView) G.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(x) x.Value)))
                       Assert.Equal({"T_E1|Dara", "T_E2|Sok"}, Rows(Frm.DGV1))
                       ' The stored amount 100 reads back as "100".
                       Assert.Equal({"USD|100"}, Rows(Frm.DGV2))
                   End Sub, , DialogResult.Cancel)
        End Using
        ' The detail rows are removed first, then the master and the employees the test added.
        DeleteTable("pos_shift_mt_det1", "var_id", "=", "T_EVE")
        DeleteTable("pos_shift_mt_det2", "var_id", "=", "T_EVE")
        DeleteTable("pos_shift_mt", "var_id", "=", "T_EVE")
        DeleteTable("ame_mt_emp", "var_id", "IN", {"T_E1", "T_E2"})
    End Sub
End Class
