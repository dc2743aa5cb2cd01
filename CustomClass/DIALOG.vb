Namespace CustomClass
    ''' <summary>
    ''' The modal lookup: SHOW in a dialog window. A double-click on a row or Enter returns
    ''' DialogResult.OK with the picked row in dgv.SelectedRows(0).
    ''' </summary>
    Public Class DIALOG
        Inherits SHOW

        Public Sub New()
            Name = "DIALOG"
            FormBorderStyle = FormBorderStyle.SizableToolWindow
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(600, 400)
        End Sub

        Private Sub dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
            If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
        End Sub

        Private Sub dgv_PickKey(sender As Object, e As KeyEventArgs) Handles dgv.KeyDown
            If e.KeyCode = Keys.Enter AndAlso dgv.SelectedRows.Count > 0 Then
                e.Handled = True
                DialogResult = DialogResult.OK
            End If
        End Sub
    End Class
End Namespace
