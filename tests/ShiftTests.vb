Imports System.Reflection
Imports System.Windows.Forms

' Shifts: opening (POS_SHIFT_OPEN), closing from the list (POS_SHIFT_LIST, POS_SHIFT_CLOSE), the shift master (POS_SHIFT).
<Collection("db")>
Public Class ShiftTests

    ' The screens' OK and Edit are picture boxes: raise their Click.
    Private Shared Sub Click(C As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(C, {EventArgs.Empty})
    End Sub

    ' A timer that runs Act on each tick while the test waits in a modal box.
    Private Shared Function Ticking(Act As Action) As Timer
        Dim Tm As New Timer With {.Interval = 200}
        AddHandler Tm.Tick, Sub() Act()
        Tm.Start()
        Return Tm
    End Function

    Private Shared Sub CloseMessageBoxes()
        Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList.ForEach(Sub(x) x.Close())
    End Sub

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
        Assert.Equal({"T_MOR", "MAIN", "Open", 50.0}, Shift(0).ItemArray.Skip(1))
        Assert.Equal({"USD", 50.0, 50.0}, GetTable("pos_shift_in_amt", "var_cur,dou_amt,dou_amt_def", , {"var_id", "=", Shift(0)("var_id"), "AND", "var_cur", "=", "USD"})(0).ItemArray)

        Using Tm As Timer = Ticking(AddressOf CloseMessageBoxes), Frm As New POS.POS_SHIFT_OPEN
            Frm.Show()
            Application.DoEvents()
            Assert.False(Frm.Visible)
        End Using
        Assert.Equal(1, GetTable("pos_shift", "var_id", , {"var_uid_in", "=", UID}).Rows.Count)
        DeleteTable("pos_shift_in_amt", "var_id", "=", Shift(0)("var_id"))
        DeleteTable("pos_shift", "var_id", "=", Shift(0)("var_id"))
        DeleteTable("pos_shift_mt", "var_id", "=", "T_MOR")
        DeleteTable("pos_shift_mt_det2", "var_id", "=", "T_MOR")
    End Sub

    <Fact>
    Public Sub ShiftListEdit_WritesTheCountedCashAndClosesTheShift()
        UID = "ADMIN"
        InsertTable("pos_shift", "var_id", "T_S1", "var_uid_in", UID, "dat_in", Now, "var_status", "Open", "dou_in_total", 10)
        Dim Count As Action = Sub()
                                  For Each Dlg As Form In Application.OpenForms.OfType(Of POS.POS_SHIFT_CLOSE).ToList
                                      Dlg.Controls.Find("USD", True).OfType(Of TextBox).First.Text = "75.5"
                                      CType(Dlg.Controls("B_OK"), Button).PerformClick()
                                  Next
                              End Sub
        Using Tm As Timer = Ticking(Count), Frm As New POS.POS_SHIFT_LIST
            Frm.Show()
            Frm.Controls.Find("T_ID", True)(0).Text = "T_S1"
            CType(Frm.Controls.Find("DGV", True)(0), DataGridView).Rows(0).Selected = True
            Click(Frm.Controls.Find("B_EDIT", True)(0))
            Frm.Close()
        End Using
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
        Using Tm As Timer = Ticking(AddressOf CloseMessageBoxes), Frm As New POS.POS_SHIFT
            Frm.Show()
            Dim C = Function(Name As String) Frm.Controls.Find(Name, True)(0)
            Dim M = Function(Name As String) CType(C("MAIN"), MenuStrip).Items.Find(Name, True)(0)
            M("M_NEW").PerformClick()
            C("T_ID").Text = "T_EVE" : C("T_NAME").Text = "Evening" : C("T_LOC").Text = "MAIN"
            Frm.DGV1.Rows.Add("T_E1", "Dara")
            Frm.DGV1.Rows.Add("T_E2", "Sok")
            Frm.DGV2.Rows.Add("USD", 100)
            M("M_SAVE").PerformClick()
            M("M_NEW").PerformClick()
            Assert.Equal("", C("T_ID").Text)
            CType(C("B_F"), Button).PerformClick()
            Assert.Equal({"T_EVE", "Evening", "MAIN"}, {C("T_ID").Text, C("T_NAME").Text, C("T_LOC").Text})
            Dim Rows = Function(G As DataGridView) G.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(x) x.Value)))
            Assert.Equal({"T_E1|Dara", "T_E2|Sok"}, Rows(Frm.DGV1))
            Assert.Equal({"USD|100"}, Rows(Frm.DGV2))
        End Using
        DeleteTable("pos_shift_mt_det1", "var_id", "=", "T_EVE")
        DeleteTable("pos_shift_mt_det2", "var_id", "=", "T_EVE")
        DeleteTable("pos_shift_mt", "var_id", "=", "T_EVE")
        DeleteTable("ame_mt_emp", "var_id", "IN", {"T_E1", "T_E2"})
    End Sub
End Class
