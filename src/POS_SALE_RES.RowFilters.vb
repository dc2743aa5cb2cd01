Imports CustomClass.CustomModule
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The rows (lines in Tables(1), the header in Tables(0)) of the selected table's selected bill.
    ''' </summary>
    Private Function FILTER_DINE_IN_ROW(r As DataRow) As Boolean
        Return r("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
    End Function

    Private Function FILTER_TAKE_AWAY_ROW(r As DataRow) As Boolean
        Return r("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
    End Function

    ''' <summary>
    ''' The tile of the selected table.
    ''' </summary>
    Private Function pb(BTN As MyOtl) As Boolean
        Return BTN.Name = OTL.OTL_SELECTED.Name
    End Function

    Private Function pc(BTN As MyTakeAway) As Boolean
        Return BTN.Name = TAKE_AWAY.OTL_SELECTED.Name
    End Function

    ''' <summary>
    ''' Opens a new row of add-on tiles when the last one is full.
    ''' </summary>
    Private Sub NEW_ROW()
        If TBL_ADD_ON.Controls.Count Mod TBL_ADD_ON.ColumnCount = 0 Then
            TBL_ADD_ON.RowCount += 1
            TBL_ADD_ON.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
        End If
    End Sub

    ''' <summary>
    ''' After a changed item: the add-on rows of its line take the line's new int_line.
    ''' </summary>
    Private Sub AR_PAID_Amount(ROW As DataGridViewRow, RESULT As DataGridViewRow)
        If ToBoolean(ROW.Cells("tin_addon").Value) Then ROW.Cells("int_line").Value = RESULT.Cells("int_line").Value
    End Sub
End Class
