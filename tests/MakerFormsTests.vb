Imports System.IO
Imports System.Windows.Forms

<Collection("db")>
Public Class MakerFormsTests

    ''' <summary>
    ''' Export and import run the same way: the file path goes in T_PATH, and B_OK runs the transfer
    ''' before the form closes.
    ''' </summary>
    Private Shared Sub Run(Frm As IE.SYS_IE, FileName As String)
        Frm.Show()
        Frm.Controls("T_PATH").Text = FileName
        CType(Frm.Controls("B_OK"), Button).PerformClick()
        Frm.Close()
    End Sub

    <Fact>
    Public Sub SysIE_ExportThenImport_RoundTripsTheRows()
        ' The description holds a line feed, a tab and a backslash, so the file format must carry
        ' each of them through unchanged.
        InsertTable("pos_otl_gro", "var_id", "G1", "var_name", "Hall", "int_sort", 1, "var_desc", "line 1" & vbLf & "a" & vbTab & "b\c", "tin_inactive", 0)
        InsertTable("pos_otl_gro", "var_id", "G2", "var_name", "Terrace", "int_sort", 2, "tin_inactive", 1)
        Dim Before = GetTable("pos_otl_gro", "*", "var_id")
        Dim FileName As String = Path.GetTempFileName

        Run(New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.POS_OUTLET_GROUP, "Outlet Group"), FileName)
        ' One row is altered and the other deleted between export and import, so equality
        ' afterwards shows the import restores both.
        UpdateTable("pos_otl_gro", {"var_id", "=", "G1"}, "var_name", "Changed")
        DeleteTable("pos_otl_gro", "var_id", "=", "G2")
        Run(New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.POS_OUTLET_GROUP, "Outlet Group"), FileName)

        Dim After = GetTable("pos_otl_gro", "*", "var_id")
        Assert.Equal(Before.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray), After.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray))
        ' Empties the table so that other tests in the collection do not see G1 or G2.
        DeleteTable("pos_otl_gro")
    End Sub

    <Fact>
    Public Sub SysDisc_PercentGivesAmountOfTheBaseAndBack()
        Using Frm As New SYS_DISC
            ' 250 is the base the percent is taken of: 10 % of 250 is 25, and 25 of 250 is 10 %.
            Frm.Param.AddRange({Nothing, 250, 2, 2})
            Frm.Show()
            Frm.T_PER.Text = "10"
            Assert.Equal("25", Frm.T_DOL.Text)
            ' The percent is emptied before the amount is typed, so the 10 read back comes from
            ' the amount.
            Frm.T_PER.Text = ""
            Frm.T_DOL.Text = "25"
            Assert.Equal("10", Frm.T_PER.Text)
        End Using
    End Sub
End Class
