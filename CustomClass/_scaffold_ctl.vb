' Temporary declarations until h-data / h-ui land; git-rm'd before the last commit.
Imports MySql.Data.MySqlClient
Namespace CustomClass
    Partial Public Module CustomModule
        Public ConString As String
        Public Function GetProcedure(ProcName As String, ParamArray NameValue() As Object) As DataSet
            Using Con As New MySqlConnection(ConString), Cmd As New MySqlCommand(ProcName, Con)
                Cmd.CommandType = CommandType.StoredProcedure
                For i As Integer = 0 To NameValue.Length - 1 Step 2
                    Cmd.Parameters.AddWithValue(NameValue(i), NameValue(i + 1))
                Next
                Dim Ds As New DataSet
                Call New MySqlDataAdapter(Cmd).Fill(Ds)
                Return Ds
            End Using
        End Function
        Public Sub DoubleInput(e As KeyPressEventArgs, sender As Object)
            If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = "." OrElse e.KeyChar = "-") Then e.Handled = True
        End Sub
        Public Sub IntegerInput(e As KeyPressEventArgs, sender As Object)
            If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
        End Sub
    End Module
End Namespace
