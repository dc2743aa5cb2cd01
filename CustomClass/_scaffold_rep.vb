' Temporary: minimal declarations of the CustomModule members these forms use, until h-data/h-ui land.
Imports MySql.Data.MySqlClient
Namespace CustomClass
    Partial Module CustomModule
        Public UID As String
        Public ConString As String
        Public F As Object
        Public ARR_INDEX(40) As Integer
        Public Enum MSG_TYPE
            [Error]
            Question
        End Enum
        Public Enum MSG_KEY
            Error_Message
            Delete_Confirm
        End Enum
        Public Function Loading_Message(Type As MSG_TYPE, Key As MSG_KEY, ParamArray Args() As String) As Boolean
            Return True
        End Function
        Public Function GetTable(TableName As String, Field As String, Optional OrderBy As String = Nothing, Optional Cond As Object() = Nothing, Optional Having As Object() = Nothing, Optional GroupBy As String = Nothing) As DataTable
            Return Nothing
        End Function
        Public Function GetProcedure(ProcName As String, ParamArray NameValue() As Object) As DataSet
            Return Nothing
        End Function
        Public Sub InsertTable(TableName As String, ParamArray FieldValue() As Object)
        End Sub
        Public Sub DeleteTable(TableName As String, ParamArray Cond() As Object)
        End Sub
        Public Function ToDouble(Value As Object, Optional Dec As Object = 2) As Double
            Return Math.Round(Val(Value), CInt(Dec))
        End Function
        Public Function ToDoubleFormat(Value As Object, Dec As Integer) As String
            Return ToDouble(Value, Dec).ToString("N" & Dec)
        End Function
        Public Function ToDoubleNoRound(Value As Object) As Double
            Return Val(Value)
        End Function
        Public Function NullOK(Value As Object) As String
            Return If(IsDBNull(Value) OrElse Value Is Nothing, "", CStr(Value))
        End Function
        Public Sub MOVE_F(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
        End Sub
        Public Sub MOVE_P(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
        End Sub
        Public Sub MOVE_N(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
        End Sub
        Public Sub MOVE_L(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), X As Integer)
        End Sub
    End Module
End Namespace
