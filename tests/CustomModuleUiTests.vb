Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

' Needs a display (xvfb-run): controls and message boxes.
<Collection("db")>
Public Class CustomModuleUiTests

    <Fact>
    Public Sub MoveN_FromIndexNum_WalksTheRows()
        For Each Id In {"NAV-A", "NAV-B", "NAV-C"}
            ' Three matching rows, with NAV-B marked inactive so loading it can be seen on the
            ' checkbox.
            InsertTable("pos_otl_gro", "var_id", Id, "var_name", "Name " & Id, "tin_inactive", If(Id = "NAV-B", 1, 0))
        Next
        Dim T_ID As New TextBox, T_NAME As New TextBox, K_INA As New CheckBox
        ' Controls are in the same order as the column list. Each column lands in the control at
        ' its position: text boxes get Text and the checkbox gets Checked.
        Dim Ctr As Control() = {T_ID, T_NAME, K_INA}

        ' The stored index is set to NAV-B's position among the rows, so the next MOVE_N call
        ' shows NAV-B.
        ARR_INDEX(OFFSET.Other) = INDEX_NUM("pos_otl_gro", "NAV-B", "")
        MOVE_N("pos_otl_gro T1", "T1.var_id,T1.var_name,T1.tin_inactive", "T1.var_id", OFFSET.Other, Ctr, {"T1.var_id", "LIKE", "NAV-%"}, 0)
        Assert.Equal({"NAV-B", "Name NAV-B"}, {T_ID.Text, T_NAME.Text})
        Assert.True(K_INA.Checked)

        MOVE_N("pos_otl_gro T1", "T1.var_id,T1.var_name,T1.tin_inactive", "T1.var_id", OFFSET.Other, Ctr, {"T1.var_id", "LIKE", "NAV-%"}, 0)
        MOVE_N("pos_otl_gro T1", "T1.var_id,T1.var_name,T1.tin_inactive", "T1.var_id", OFFSET.Other, Ctr, {"T1.var_id", "LIKE", "NAV-%"}, 0)
        Assert.Equal("NAV-C", T_ID.Text)
        ' After the further calls the screen shows NAV-C, the last of the three rows by var_id,
        ' with the stored index at 2.
        Assert.Equal(2, ARR_INDEX(OFFSET.Other))
    End Sub

    <Fact>
    Public Sub MyPermission_DeniesAPlainUserAndAllowsPosAdmin()
        InsertTable("ame_user_app", "var_id", "ADMIN1", "var_appid", "POS ADMIN")
        ' ADMIN1 belongs to the POS ADMIN application. CASHIER1 holds only the Add right on
        ' POS_SHIFT.
        InsertTable("ame_user_right", "var_id", "CASHIER1", "var_form", "POS_SHIFT", "var_action", "Add")
        Dim Boxes As New List(Of String)
        Answer(Sub()
                   UID = "CASHIER1"
                   Assert.False(MyPermission(FrmRep.POS, Permission.Add, "POS_SHIFT"))
                   Assert.True(MyPermission(FrmRep.POS, Permission.Edit, "POS_SHIFT"))
                   ' Boxes, passed to Answer with Cancel as the reply, holds one entry after the
                   ' cashier's checks and still one after ADMIN1's.
                   Assert.Equal(1, Boxes.Count)
                   UID = "ADMIN1"
                   Assert.False(MyPermission(FrmRep.POS, Permission.Delete, "POS_SHIFT"))
                   Assert.Equal(1, Boxes.Count)
               End Sub, , DialogResult.Cancel, Boxes)
    End Sub

    <Fact>
    Public Sub PaginationGridView_FirstPageLastPageAndPageN()
        ' A paged procedure of the convention: P1 a name filter, P2 the page (2 rows a page); T1 the page count.
        Using Con As New MySqlConnection(ConString), Cmd As New MySqlCommand(
            "CREATE OR REPLACE PROCEDURE TEST_PAGE(IN P1 VARCHAR(50), IN P2 INT) BEGIN DECLARE S INT DEFAULT (P2 - 1) * 2; " &
            "SELECT int_id, var_name, tin_req FROM pos_sys_auth WHERE var_name LIKE CONCAT(P1, '%') ORDER BY int_id LIMIT S, 2; " &
            "SELECT CEIL(COUNT(*) / 2) FROM pos_sys_auth WHERE var_name LIKE CONCAT(P1, '%'); END", Con)
            ' The procedure returns the page's rows, then the page count, the two result sets
            ' Pagination_GridView reads.
            Con.Open() : Cmd.ExecuteNonQuery()
        End Using
        For Each i In {1, 2, 3, 4, 5}
            ' Rows 901 to 905 are named Page 1 to Page 5. tin_req is 1 for the odd ones.
            InsertTable("pos_sys_auth", "int_id", 900 + i, "var_name", "Page " & i, "tin_req", i Mod 2)
        Next
        Dim DGV As New DataGridView, T_Page As New ToolStripTextBox, L_Page As New ToolStripMenuItem
        GridHeader(DGV, {"Authorize ID", "Authorize Name", "Authorize Required"}, {0, 80, 20}, {"Authorize Required"}, {ColumnType.CheckBox}, Nothing)
        Param = New List(Of Object)
        Pro_ProcedureName = "TEST_PAGE"
        ' Pro_Param names the paging parameter, and Param is reset so no filter value is left from
        ' another test.
        Pro_Param.Add("Page")

        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
        Assert.Equal({"Page 1", "Page 2"}, DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(1).Value.ToString).ToArray)
        Assert.Equal("1", T_Page.Text)
        ' Five rows at 2 a page give CEIL(5 / 2) = 3 pages.
        Assert.Equal("2 record in page 1 of 3", L_Page.Text)

        Pagination_GridView(DGV, T_Page, L_Page, 4, 1)
        Assert.Equal("Page 5", DGV.Rows(0).Cells(1).Value)
        ' The last page holds only Page 5. Its tin_req 5 mod 2 = 1 shows in the checkbox column.
        Assert.True(DGV.Rows(0).Cells(2).Value)
        Assert.Equal("3", T_Page.Text)

        Pagination_GridView(DGV, T_Page, L_Page, 3, 2)
        ' Page 2 starts at offset (2 − 1) × 2 = 2, which is Page 3.
        Assert.Equal("Page 3", DGV.Rows(0).Cells(1).Value)
        Assert.Equal("2", T_Page.Text)
    End Sub
End Class
