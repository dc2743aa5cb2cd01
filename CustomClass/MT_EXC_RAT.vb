Imports CustomClass.CustomModule

Namespace MT
    ' Exchange rate (units of the functional currency for one unit) of the checked currencies from a date on.
    ' Param(0): the caller's currency, whose rate on that date is shown first.
    Public Class MT_EXC_RAT
        Inherits Form
        ''' <summary>
        ''' ShowRate does nothing while Param is empty, so the caller must fill Param before the
        ''' form loads for a rate to appear.
        ''' </summary>
        Public Param As New List(Of Object)
        Public WithEvents D_DATE As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(80, 10), .Width = 150}
        Public C_LIST As New CheckedListBox With {.Location = New Point(80, 40), .Size = New Size(150, 120), .CheckOnClick = True}
        Private T_RATE As New TextBox With {.Location = New Point(80, 170), .Width = 150, .TextAlign = HorizontalAlignment.Right}
        Private WithEvents B_SAVE As New Button With {.Text = "Save", .Location = New Point(74, 205)}
        Private B_CLOSE As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(155, 205)}

        Public Sub New()
            Text = "Exchange Rate"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(245, 240)
            Controls.AddRange({New Label With {.Text = "Date", .Location = New Point(10, 14), .AutoSize = True},
                               New Label With {.Text = "Currency", .Location = New Point(10, 44), .AutoSize = True},
                               New Label With {.Text = "Rate", .Location = New Point(10, 173), .AutoSize = True},
                               D_DATE, C_LIST, T_RATE, B_SAVE, B_CLOSE})
            CancelButton = B_CLOSE
            ' The list is filled once, from the first column of the ame_mt_cur rows. Nothing
            ' starts checked, so Save writes no rows until at least one currency is checked.
            C_LIST.Items.AddRange(GetTable("ame_mt_cur", "var_id", "var_id").AsEnumerable.Select(Function(r) r(0)).ToArray)
        End Sub

        ''' <summary>
        ''' Runs on load and again on each date change. The date is sent as yyyy-MM-dd text. When no
        ''' row comes back, the box is cleared rather than keeping the previous date's rate.
        ''' </summary>
        Private Sub ShowRate(sender As Object, e As EventArgs) Handles Me.Load, D_DATE.ValueChanged
            If Param.Count = 0 Then Exit Sub
            Dim R = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", Param(0), "P2", "POS", "P3", D_DATE.Value.ToString("yyyy-MM-dd")).Tables(0)
            T_RATE.Text = If(R.Rows.Count > 0, NullOK(R(0)("C_RATE")), "")
        End Sub

        Private Sub B_SAVE_Click(sender As Object, e As EventArgs) Handles B_SAVE.Click
            Try
                ' For each checked currency, that date's row is deleted and then inserted, so
                ' saving twice on one date replaces the row instead of duplicating it. Every
                ' checked currency gets the same typed rate. Only the date part is stored, so the
                ' picker's time of day plays no part.
                For Each Cur In C_LIST.CheckedItems
                    DeleteTable("ame_mt_cur_rate", "var_cur", "=", Cur, "AND", "dat_date", "=", D_DATE.Value.Date)
                    InsertTable("ame_mt_cur_rate", "var_cur", Cur, "dat_date", D_DATE.Value.Date, "dou_rate", ToDoubleNoRound(T_RATE.Text))
                Next
                ' The form closes with OK only after every currency has been written. On an
                ' exception, the message is shown and the form stays open, and currencies written
                ' before the failure keep their new rows.
                DialogResult = DialogResult.OK
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_Message, ex.Message)
            End Try
        End Sub
    End Class
End Namespace
