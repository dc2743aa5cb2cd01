Imports System.Windows.Forms

<Collection("db")>
Public Class LookupTests

    <Fact>
    Public Sub SHOW_LoadsItsProcedureWhenShown()
        InsertTable("ame_mt_cus", "var_id", "LK1", "var_name", "Lookup Customer", "var_cur", "USD", "tin_inactive", 0)
        ' TopLevel must be False for a Form to be added to another control's Controls; the host
        ' then shows it as a child.
        Using Host As New Form, SHW As New SHOW With {.TopLevel = False, .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"}
            SHW.Pro_Param.Add("Lookup")
            SHW.Pro_Param.Add("TRUE")
            Host.Show()
            Host.Controls.Add(SHW)
            SHW.Show()

            Dim Grid As CustomDataGridView = SHW.Controls("dgv")
            ' Nothing above fills the grid, so its one row shows that showing ran the procedure,
            ' and LK1 is expected to be selected.
            Assert.Equal(1, SHW.DGV.RowCount)
            Assert.Equal("LK1", Grid.SelectedRows(0).Cells(0).Value)
            Assert.Equal("USD", Grid.Rows(0).Cells("Currency").Value)
        End Using
    End Sub
End Class
