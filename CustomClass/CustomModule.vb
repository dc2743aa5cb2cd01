Imports System.Runtime.CompilerServices
Imports MySql.Data.MySqlClient

Namespace CustomClass
    Public Module CustomModule
        Public UID As String
        ''' <summary>
        ''' Connection string read by every data-access function in this module; each call opens and
        ''' disposes a connection of its own, so no connection is held between calls.
        ''' </summary>
        Public ConString As String
        Public AppMsg As String
        Public F As Object
        ''' <summary>
        ''' With a VB upper bound of 40 the array has 41 slots, numbered 0 to 40.
        ''' </summary>
        Public ARR_INDEX(40) As Integer
        Public Param As New List(Of Object)
        Public Pro_ProcedureName As String
        Public MT_PATH As String
        ''' <summary>
        ''' A 12-hour display pattern with AM/PM, while FORMAT_DATE_SAVE below is 24-hour and year
        ''' first, a form MySQL accepts as datetime text.
        ''' </summary>
        Public F1_FDateTime As String = "dd/MM/yyyy hh:mm:ss tt"
        Public FORMAT_DATE_SAVE As String = "yyyy-MM-dd HH:mm:ss"
        Public _Lag As String
        Public P_DEC_PER_SYS As Integer = 2

        ''' <summary>
        ''' Returns the same Param list, not a copy, so callers can still add to it or clear it;
        ''' only assigning a new list through this property is impossible.
        ''' </summary>
        Public ReadOnly Property Pro_Param As List(Of Object)
            Get
                Return Param
            End Get
        End Property

#Region "Data access"
        ''' <summary>
        ''' Only the Cond and Having values become parameters; TableName, Field, GroupBy and OrderBy
        ''' go into the SQL text exactly as given. The clauses are appended in the order SQL
        ''' requires: WHERE, GROUP BY, HAVING, ORDER BY.
        ''' </summary>
        Public Function GetTable(TableName As String, Field As String, Optional OrderBy As String = Nothing, Optional Cond As Object() = Nothing, Optional Having As Object() = Nothing, Optional GroupBy As String = Nothing) As DataTable
            Dim Query As String = "SELECT " + Field + " FROM " + TableName + " "
            Dim ParamFields As New List(Of Object)
            Dim ParamNames As New List(Of String)

            Query = Query + WhereSQL(Cond, ParamNames, ParamFields)

            If Not IsNothing(GroupBy) Then
                Query += " GROUP BY " & GroupBy
            End If

            ' ParamNames and ParamFields are shared with the WHERE call, so the numbering
            ' continues: two WHERE values make @Field1 and @Field2, and the first HAVING value
            ' becomes @Have3.
            Query += WhereSQL(Having, ParamNames, ParamFields, " HAVING ", "@Have")

            If Not IsNothing(OrderBy) Then Query = Query & " ORDER BY " & OrderBy

            ' The connection is not opened here; Fill opens a closed connection itself and closes
            ' it again when done.
            Using MySqlCon As New MySqlConnection(ConString), Comm As New MySqlCommand(Query, MySqlCon)
                ' Names and values are matched by index, which holds because WhereSQL always adds
                ' to both lists together.
                For i As Integer = 0 To ParamNames.Count - 1
                    Comm.Parameters.AddWithValue(ParamNames(i), ParamFields(i))
                Next
                Using Adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(Comm)
                    Dim DT As New DataTable
                    Adapter.Fill(DT)
                    Return DT
                End Using
            End Using
        End Function

        ' The WHERE (or HAVING) builder of GET_TABLE (POS_GET_MASTER.vb): flat triples {col, op, val, "AND", col, op, val ...},
        ' IN / NOT IN take an array value; values become parameters named Prefix & N.
        Private Function WhereSQL(Cond As Object(), ParamNames As List(Of String), ParamFields As List(Of Object), Optional Head As String = " WHERE ", Optional Prefix As String = "@Field") As String
            ' A Nothing or empty array yields an empty string, so the caller's query gets no
            ' clause at all.
            If IsNothing(Cond) OrElse Cond.Length = 0 Then Return ""
            Dim SQL As String = Head
            ' Each condition takes four slots (column, operator, value, joiner) except the last,
            ' which has no joiner, hence (Length + 1) \ 4. For example, {a,=,1,AND,b,=,2} has 7
            ' items and gives 2 conditions, at i = 0 and i = 4. Items past the last complete
            ' condition are ignored.
            For k As Integer = 0 To (Cond.Length + 1) \ 4 - 1
                Dim i As Integer = 4 * k
                ' From the second condition on, the joiner sits just before the column: for k = 1
                ' and i = 4, Cond(3) = "AND" and Cond(4) = "b" give " AND b ".
                Dim Lead As String = If(k = 0, " ", " " & Cond(i - 1) & " ") & Cond(i) & " "
                Dim Op As String = Cond(i + 1)
                ' The operator is matched here without regard to case, but it is written into the
                ' SQL as given.
                If UCase(Op) = "IN" Or UCase(Op) = "NOT IN" Then
                    Dim Strings As Object() = Cond(i + 2)
                    ' An empty list becomes IN ('') as the first condition and LIKE '%%' after it, as in GET_TABLE.
                    If Strings.Length = 0 Then SQL &= Lead & If(k = 0, "IN ('')", "LIKE '%%'") : Continue For
                    Dim Names As New List(Of String)
                    For Each S In Strings
                        ' Numbers come from the running count of all parameters, so names stay
                        ' unique across conditions and clauses: after one plain value, a two-item
                        ' list gets @Field2 and @Field3.
                        Names.Add(Prefix & (ParamNames.Count + 1))
                        ParamNames.Add(Names.Last) : ParamFields.Add(S)
                    Next
                    ' For example, this gives " col IN(@Field2,@Field3)".
                    SQL &= Lead & Op & "(" & String.Join(",", Names) & ")"
                Else
                    ParamNames.Add(Prefix & (ParamNames.Count + 1))
                    ParamFields.Add(Cond(i + 2))
                    ' For the first value, a plain condition becomes " col = @Field1".
                    SQL &= Lead & Op & " " & ParamNames.Last
                End If
            Next
            Return SQL
        End Function

        ' Runs SQL with its parameters on a connection of its own.
        Private Function Execute(SQL As String, ParamNames As List(Of String), ParamFields As List(Of Object)) As Integer
            Using MySqlCon As New MySqlConnection(ConString), Comm As New MySqlCommand(SQL, MySqlCon)
                For i As Integer = 0 To ParamNames.Count - 1
                    Comm.Parameters.AddWithValue(ParamNames(i), ParamFields(i))
                Next
                MySqlCon.Open()
                Return Comm.ExecuteNonQuery()
            End Using
        End Function

        ' "name(@P1,@P2..)" from the name/value pairs, in the order given.
        Private Function RoutineCommand(Head As String, NameValue() As Object, Con As MySqlConnection) As MySqlCommand
            Dim Comm As New MySqlCommand("", Con)
            Dim Names As New List(Of String)
            For i As Integer = 0 To NameValue.Length - 2 Step 2
                Names.Add("@" & NameValue(i))
                Comm.Parameters.AddWithValue("@" & NameValue(i), NameValue(i + 1))
            Next
            Comm.CommandText = Head & "(" & String.Join(",", Names) & ")"
            Return Comm
        End Function

        Public Function GetProcedure(ProcName As String, ParamArray NameValue() As Object) As DataSet
            Dim Ds As New DataSet
            ' Fill opens the connection itself and puts each result set of the procedure into its
            ' own table of Ds, in the order they are returned.
            Using Con As New MySqlConnection(ConString), Comm As MySqlCommand = RoutineCommand("CALL " & ProcName, NameValue, Con)
                Using Adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(Comm)
                    Adapter.Fill(Ds)
                End Using
            End Using
            Return Ds
        End Function

        Public Function GetFunction(FuncName As String, ParamArray NameValue() As Object) As Object
            ' The command reads "SELECT f(@..)", so ExecuteScalar returns the first column of the
            ' first row, which is the function's value.
            Using Con As New MySqlConnection(ConString), Comm As MySqlCommand = RoutineCommand("SELECT " & FuncName, NameValue, Con)
                Con.Open()
                Return Comm.ExecuteScalar()
            End Using
        End Function

        Public Sub ExecuteProcedue(ProcName As String, ParamArray NameValue() As Object)
            ' Any result sets the procedure returns are discarded; only its effect on the database
            ' counts.
            Using Con As New MySqlConnection(ConString), Comm As MySqlCommand = RoutineCommand("CALL " & ProcName, NameValue, Con)
                Con.Open()
                Comm.ExecuteNonQuery()
            End Using
        End Sub

        ' field/value pairs; a nested array among them (POS_CARD_TRAN.Post.vb:93) is taken as its pairs.
        Public Sub InsertTable(TableName As String, ParamArray FieldValue() As Object)
            Dim Pairs As New List(Of Object)
            ' Flattening goes only one level deep: ("a", 1, {"b", 2}) becomes a, 1, b, 2.
            For Each V In FieldValue
                If TypeOf V Is Object() Then Pairs.AddRange(V) Else Pairs.Add(V)
            Next
            Dim Fields As New List(Of String)
            Dim ParamNames As New List(Of String)
            Dim ParamFields As New List(Of Object)
            ' Parameter names use the pair's start index, so they run @Value0, @Value2, @Value4;
            ' an unpaired last item is dropped.
            For i As Integer = 0 To Pairs.Count - 2 Step 2
                Fields.Add(Pairs(i))
                ParamNames.Add("@Value" & i)
                ParamFields.Add(Pairs(i + 1))
            Next
            Execute("INSERT INTO " & TableName & " (" & String.Join(",", Fields) & ") VALUES (" & String.Join(",", ParamNames) & ")", ParamNames, ParamFields)
        End Sub

        Public Sub UpdateTable(TableName As String, Cond As Object(), ParamArray FieldValue() As Object)
            Dim Sets As New List(Of String)
            Dim ParamNames As New List(Of String)
            Dim ParamFields As New List(Of Object)
            ' Uses the same naming as InsertTable: @Value0, @Value2 and so on.
            For i As Integer = 0 To FieldValue.Length - 2 Step 2
                Sets.Add(FieldValue(i) & " = @Value" & i)
                ParamNames.Add("@Value" & i)
                ParamFields.Add(FieldValue(i + 1))
            Next
            Dim SQL As String = "UPDATE " & TableName & " SET " & String.Join(",", Sets)
            ' The WHERE values get the @Field prefix, numbered from the list's count. With two SET
            ' pairs the first condition value is @Field3, so no names clash. A Nothing Cond
            ' updates every row.
            SQL &= WhereSQL(Cond, ParamNames, ParamFields)
            Execute(SQL, ParamNames, ParamFields)
        End Sub

        ' With no condition every row goes (POS_GET_MASTER.vb:54).
        Public Sub DeleteTable(TableName As String, ParamArray Cond() As Object)
            Dim ParamNames As New List(Of String)
            Dim ParamFields As New List(Of Object)
            Dim SQL As String = "DELETE FROM " & TableName & WhereSQL(Cond, ParamNames, ParamFields)
            Execute(SQL, ParamNames, ParamFields)
        End Sub

        ' With ShowMsg it also says that the record (MsgArgs: what, id) already exists.
        Public Function Exist(TableName As String, Field As String, Cond As Object(), Optional MsgArgs As String() = Nothing, Optional ShowMsg As Boolean = False) As Boolean
            ' Field only decides which columns are read; existence depends only on whether any row
            ' matched Cond.
            Dim Found As Boolean = GetTable(TableName, Field, , Cond).Rows.Count > 0
            If Found And ShowMsg Then
                ' With MsgArgs {"Card", "C01"} the text becomes "Card: 'C01' already exists.";
                ' fewer than two entries fall back to "The record".
                Dim What As String = If(IsNothing(MsgArgs) OrElse MsgArgs.Length < 2, "The record", MsgArgs(0) & ": '" & MsgArgs(1) & "'")
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.MSG, What & " already exists.")
            End If
            Return Found
        End Function

        ' One adapter per table with INSERT and UPDATE commands (UPDATE .. WHERE Cond(i)); Ds gets one empty table per
        ' entry. Columns come from AME_PRO_LOAD_ADAPTER (one result set per table), typed by their name's prefix.
        Public Function MySqlDataAdapter(Tables As String(), KeyWord As String, Cond As String(), ByRef Ds As DataSet) As MySql.Data.MySqlClient.MySqlDataAdapter()
            ' The pair ("P1", KeyWord) gives "CALL AME_PRO_LOAD_ADAPTER(@P1)". Result set x is
            ' paired with Tables(x) by position, so the procedure must return the sets in the same
            ' order and at least as many of them.
            Dim Cols As DataSet = GetProcedure("AME_PRO_LOAD_ADAPTER", "P1", KeyWord)
            Dim ArrCount As Integer = Tables.Length - 1
            Dim Adapter(ArrCount) As MySql.Data.MySqlClient.MySqlDataAdapter

            ' Ds is ByRef and is replaced by a new DataSet, so whatever the caller passed in is
            ' discarded.
            Ds = New DataSet

            For x As Integer = 0 To ArrCount
                Ds.Tables.Add(Tables(x), x)
                Adapter(x) = New MySql.Data.MySqlClient.MySqlDataAdapter
                ' Only the result set's column names are used; its rows are ignored.
                Dim ColNames As List(Of String) = Cols.Tables(x).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList

                Adapter(x).InsertCommand = New MySqlCommand
                With Adapter(x).InsertCommand
                    ' Each command gets its own connection, which the adapter opens and closes
                    ' around Update.
                    .Connection = New MySqlConnection(ConString)
                    ' A CommandTimeout of 0 means no time limit.
                    .CommandTimeout = 0
                    ' With columns var_id and dec_amt this gives "INSERT INTO t(var_id,dec_amt)
                    ' VALUES (@var_id,@dec_amt)".
                    .CommandText = "INSERT INTO " & Tables(x) & "(" & String.Join(",", ColNames) & ") VALUES (@" & String.Join(",@", ColNames) & ")"
                    For Each ColName In ColNames
                        ' The prefix is the text before the first underscore, so dec_amt gives
                        ' "dec": a Decimal parameter and a Decimal column. A name without an
                        ' underscore is taken whole and falls to the default types.
                        Dim ColType As String = ColName.Split("_")(0)
                        ' SourceColumn binds the parameter to the DataTable column of the same
                        ' name, so Update reads each row's value from that column.
                        .Parameters.Add("@" & ColName, DbType(ColType)).SourceColumn = ColName
                        Ds.Tables(x).Columns.Add(ColName, VBType(ColType))
                    Next
                End With

                Adapter(x).UpdateCommand = New MySqlCommand
                With Adapter(x).UpdateCommand
                    .Connection = New MySqlConnection(ConString)
                    .CommandTimeout = 0
                    ' The WHERE text from Cond(x) can only refer to the @column parameters added
                    ' below, since no others are created. An empty Cond array leaves the UPDATE
                    ' without a WHERE clause.
                    .CommandText = "UPDATE " & Tables(x) & " SET " & String.Join(",", ColNames.Select(Function(c) c & " = @" & c)) & If(Cond.Length > 0, " WHERE " + Cond(x), "")
                    For Each ColName In ColNames
                        .Parameters.Add("@" & ColName, DbType(ColName.Split("_")(0))).SourceColumn = ColName
                    Next
                End With
            Next

            Return Adapter
        End Function

        ''' <summary>
        ''' Must stay in step with VBType so that each column's parameter type matches its DataTable
        ''' type; "tex" and "var" both become String on the VB side.
        ''' </summary>
        Private Function DbType(Keys As String) As MySqlDbType
            Select Case Keys
                Case "tex"
                    Return MySqlDbType.Text
                Case "var"
                    Return MySqlDbType.VarChar
                Case "dec"
                    Return MySqlDbType.Decimal
                Case "dou"
                    Return MySqlDbType.Double
                Case "int", "tin"
                    Return MySqlDbType.Int32
                Case "dat", "datt"
                    Return MySqlDbType.DateTime
                Case Else
                    Return MySqlDbType.VarChar
            End Select
        End Function

        ''' <summary>
        ''' Any prefix not listed, including "tex" and "var", gives String.
        ''' </summary>
        Private Function VBType(Keys As String) As Type
            Select Case Keys
                Case "dec"
                    Return GetType(Decimal)
                Case "dou"
                    Return GetType(Double)
                Case "int", "tin"
                    Return GetType(Integer)
                Case "dat", "datt"
                    Return GetType(Date)
                Case Else
                    Return GetType(String)
            End Select
        End Function
#End Region

#Region "Conversions"
        ' Blank, DBNull or non-numeric input (NaN and infinity too, as from 0/0) gives 0; rounding is half away from zero.
        Public Function ToDouble(Value As Object, Optional Dec As Object = 2) As Double
            ' A negative Dec rounds to tens, hundreds, ... (-2: 12345 gives 12300).
            If CInt(Dec) < 0 Then Return ToDouble(ToDoubleNoRound(Value) / 10 ^ -CInt(Dec), 0) * 10 ^ -CInt(Dec)
            ' Rounding goes through Decimal so it acts on the decimal digits: 2.675 as a Double
            ' becomes 2.675 as a Decimal and rounds to 2.68, where Double rounding can give 2.67.
            ' Values outside Decimal's range throw OverflowException, and a Dec above 28 makes
            ' Math.Round throw.
            Return CDbl(Math.Round(CDec(ToDoubleNoRound(Value)), CInt(Dec), MidpointRounding.AwayFromZero))
        End Function

        <Extension()>
        Public Function ToDouble(Value As String, Dec As Object) As Double
            Return ToDouble(CObj(Value), Dec)
        End Function

        Public Function ToDoubleNoRound(Value As Object) As Double
            ' DBNull and Nothing are checked before IsNumeric is called.
            If IsDBNull(Value) OrElse IsNothing(Value) OrElse Not IsNumeric(Value) Then Return 0
            ' IsNumeric is True for a Double holding NaN or infinity, hence this second check.
            If Double.IsNaN(CDbl(Value)) OrElse Double.IsInfinity(CDbl(Value)) Then Return 0
            Return CDbl(Value)
        End Function

        Public Function ToDoubleRoundDown(Value As Object, Dec As Object) As Double
            ' Truncation is toward zero. With Dec 2, 2.789 gives 278.9, truncated to 278, so the
            ' result is 2.78; -2.789 gives -2.78. A negative Dec works too: -1 makes P equal 0.1,
            ' so 123 gives 120.
            Dim P As Decimal = CDec(10 ^ CInt(Dec))
            Return CDbl(Decimal.Truncate(CDec(ToDoubleNoRound(Value)) * P) / P)
        End Function

        Public Function ToDoubleFormat(Value As Object, Dec As Integer) As String
            ' Max(Dec, 0) keeps the format valid when Dec is negative: the value is rounded to
            ' tens or more and then shown as "N0". "N" uses the current culture's group and
            ' decimal marks.
            Return ToDouble(Value, Dec).ToString("N" & Math.Max(Dec, 0))
        End Function

        Public Function ToDFNum(Value As Object) As String
            ' No rounding is done, and the text follows the current culture.
            Return ToDoubleNoRound(Value).ToString()
        End Function

        Public Function ToInt(Value As Object) As Integer
            ' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4; values beyond Integer's
            ' range throw OverflowException.
            Return CInt(ToDoubleNoRound(Value))
        End Function

        Public Function ToInteger(Value As Object) As Integer
            Return ToInt(Value)
        End Function

        Public Function NullOK(Value As Object) As String
            If IsDBNull(Value) OrElse IsNothing(Value) Then Return ""
            Return Value.ToString
        End Function

        Public Function ToStringEx(Value As Object) As String
            Return NullOK(Value)
        End Function

        Public Function ToBoolean(Value As Object) As Boolean
            Dim S As String = NullOK(Value).Trim
            ' Any non-zero number is True ("1", "-1", "0.5"), and "0" is False.
            If IsNumeric(S) Then Return CDbl(S) <> 0
            ' Otherwise only "true", in any letter case, counts; blank, "yes" and everything else
            ' give False.
            Return S.ToUpper = "TRUE"
        End Function

        <Extension()>
        Public Function AsEnumerable(Rows As DataGridViewRowCollection) As IEnumerable(Of DataGridViewRow)
            ' The row collection is non-generic, so Cast makes it usable with LINQ.
            Return Rows.Cast(Of DataGridViewRow)()
        End Function
#End Region

#Region "Files"
        Public Function FileExists(Path As String) As Boolean
            Return IO.File.Exists(Path)
        End Function

        Public Function DirectoryExists(Path As String) As Boolean
            Return IO.Directory.Exists(Path)
        End Function

        ' Loads a copy of the image, so the file is not kept locked; Nothing when it can't be read.
        Public Function SafeImageFromFile(Path As String) As Bitmap
            If Not IO.File.Exists(Path) Then Return Nothing
            Try
                ' The copy is made while the stream is still open, because an image read from a
                ' stream needs that stream. The new Bitmap does not need it, so both can then be
                ' disposed.
                Using Ms As New IO.MemoryStream(IO.File.ReadAllBytes(Path)), Img As Image = Image.FromStream(Ms)
                    Return New Bitmap(Img)
                End Using
            Catch ex As ArgumentException
                Return Nothing
            End Try
        End Function
#End Region
    End Module
End Namespace
