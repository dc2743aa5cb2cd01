<Collection("db")>
Public Class DataHelperTests

    <Fact>
    Public Sub GetTable_JoinConditionTriplesAndInList()
        InsertTable("pos_bill", "var_otlid", "GT", "int_billid", 1)
        For Each Line In {1, 2, 3}
            InsertTable("pos_bill_det", "var_otlid", "GT", "int_billid", 1, "int_line", Line)
        Next
        ' Bill 2 has no header row, so the inner join drops its line.
        InsertTable("pos_bill_det", "var_otlid", "GT", "int_billid", 2, "int_line", 1)

        Dim DT As DataTable = GetTable("pos_bill T1 INNER JOIN pos_bill_det T2 ON T1.var_otlid = T2.var_otlid AND T1.int_billid = T2.int_billid",
                                       "T2.int_line", "T2.int_line", {"T1.var_otlid", "=", "GT", "AND", "T2.int_line", "IN", New Object() {1, 3}})

        Assert.Equal({1, 3}, DT.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray)
    End Sub

    <Fact>
    Public Sub GetProcedure_ReturnsEveryResultSet()
        Dim DS As DataSet = GetProcedure("AME_PRO_LOAD_ADAPTER", "P1", "POS_BILL")

        Assert.Equal(2, DS.Tables.Count)
        Assert.True(DS.Tables(1).Columns.Contains("int_line"))
        Assert.False(DS.Tables(0).Columns.Contains("int_line"))
    End Sub

    <Fact>
    Public Sub InsertUpdateDelete_RoundTrip()
        ' InsertTable takes its pairs either flat or as a leading array followed by further pairs.
        InsertTable("pos_cur_note", New Object() {"int_id", 1, "var_cur", "USD", "var_name", "One"}, "dou_conv", 1)
        InsertTable("pos_cur_note", "int_id", 2, "var_cur", "USD", "var_name", "Five", "dou_conv", 5)
        ' Only the row matching both conditions changes.
        UpdateTable("pos_cur_note", {"int_id", "=", 2, "AND", "var_cur", "=", "USD"}, "var_name", "Ten", "dou_conv", 10)

        Dim DT As DataTable = GetTable("pos_cur_note", "var_name,dou_conv", "int_id")
        Assert.Equal({"One", "Ten"}, DT.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToArray)
        Assert.Equal(1.0, DT(0)(1))

        DeleteTable("pos_cur_note", "int_id", "=", 1)
        Assert.Equal(1, GetTable("pos_cur_note", "int_id").Rows.Count)
        ' With no condition, DeleteTable empties the table.
        DeleteTable("pos_cur_note")
        Assert.Equal(0, GetTable("pos_cur_note", "int_id").Rows.Count)
    End Sub

    <Fact>
    Public Sub MySqlDataAdapter_SavesAddedRows()
        Dim DS As DataSet = Nothing
        ' DS is filled by the call. Table and adapter index 1 both stand for pos_bill_det, the
        ' second name given.
        Dim DA = CustomModule.MySqlDataAdapter({"pos_bill", "pos_bill_det"}, "POS_BILL", {}, DS)
        Dim R As DataRow = DS.Tables(1).NewRow
        R("var_otlid") = "DA" : R("int_billid") = 1 : R("int_line") = 1 : R("dou_qty") = 2.5
        DS.Tables(1).Rows.Add(R)

        DA(1).Update(DS.Tables(1))

        Assert.Equal(2.5, GetTable("pos_bill_det", "dou_qty", , {"var_otlid", "=", "DA"})(0)(0))
    End Sub

    <Fact>
    Public Sub ToDouble_RoundsHalfAwayAndTakesBlankAsZero()
        ' The group comma is ignored, and 1234.565 rounds half away from zero to 1234.57.
        Assert.Equal(1234.57, ToDouble("1,234.565", 2))
        Assert.Equal(12.35, "12.345".ToDouble(2))
        Assert.Equal(0.0, ToDouble("", 2))
        Assert.Equal(0.0, ToDouble(DBNull.Value))
    End Sub
End Class
