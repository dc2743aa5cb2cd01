Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Public Class POS_GET_MASTER
    ''' <summary>
    ''' Name of the sync settings file that Load_Server looks for in the application's startup
    ''' folder. If the file is absent, the server fields keep their designer values.
    ''' </summary>
    Private SyncConfigFilename As String = "POSSyncConfig.dat"
    ''' <summary>
    ''' Built by M_SAVE_Click and then read by startThread on the worker thread. It is the only
    ''' channel through which the chosen server reaches the sync.
    ''' </summary>
    Private ServerConnectionString As String = ""

#Region "Function"
    ''' <summary>
    ''' Joins the five values into a MySQL connection string in the order Server, Port, Database,
    ''' Uid, Pwd. The values are inserted exactly as typed, so a value that contains ";" would start
    ''' a new key.
    ''' </summary>
    Private Function GetConnectionString(Host As String, port As String, db As String, uName As String, Pwd As String) As String
        Return "Server=" & Host & ";" & "Port=" & port & ";" & "Database=" & db & ";" & "Uid=" & uName & ";" & "Pwd=" & Pwd & ";" & "Allow User Variables=True;" & "characterset = utf8;"
    End Function
#End Region

#Region "Button"
    Private Sub M_SAVE_Click(Sender As System.Object, e As System.EventArgs) Handles M_SAVE.Click
        Try
            ' The database name comes from lblServerDB, a label that only Load_Server fills. The
            ' user can edit host, port, user and password but not the database.
            ServerConnectionString = GetConnectionString(txtServer2.Text, txtPort2.Text, lblServerDB.Text, txtUserName2.Text, txtPassword2.Text)

            ' The connection is tested on the UI thread before any worker starts, so a bad server
            ' is reported without touching local tables.
            If CheckConnection(ServerConnectionString) = False Then
                MsgBox("Can't Connect to Server!", MsgBoxStyle.Critical, CustomClass.CustomModule.AppMsg)
                Exit Sub
            End If

            ' Disabled so that a second sync cannot start while one is running. startThread turns
            ' it back on in both its success path and its error path.
            M_SAVE.Enabled = False

            ' The sync runs off the UI thread so the progress bar can repaint. IsBackground lets
            ' the process exit even if the thread is still copying.
            Dim th As New Threading.Thread(AddressOf startThread)
            th.IsBackground = True
            th.Start()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, CustomClass.CustomModule.AppMsg)
        End Try
    End Sub


    Private Sub startThread()
        Try
            ' Reads the local sync list. Only pos_sys_syn_master_tbl rows whose var_id names a
            ' table that exists in the current database are kept, together with each row's var_con
            ' condition.
            Dim GetData As DataTable = CustomClass.CustomModule.GetTable("information_schema.tables T1 INNER JOIN pos_sys_syn_master_tbl T2 ON T1.table_name = T2.var_id AND T1.table_schema IN (SELECT DATABASE() FROM DUAL)", "T2.var_id,T2.var_con", "T2.int_id")
            ' StrTable and StrCond are parallel arrays: index i in both comes from the same row,
            ' and MySqlDataAdapter relies on that pairing.
            Dim StrTable() As String = GetData.Rows.Cast(Of DataRow)().Select(Function(r) r("var_id").ToString()).ToArray()
            Dim StrCond() As String = GetData.Rows.Cast(Of DataRow)().Select(Function(r) r("var_con").ToString()).ToArray()
            Dim Data As New DataSet
            ' Data is passed ByRef and replaced inside the call. On return, Data.Tables(i) and
            ' Adapter(i) describe the same table, in StrTable order.
            Dim Adapter() As MySqlDataAdapter = MySqlDataAdapter(StrTable, "POS_SYN_FROM_SERVER", StrCond, Data)
            Dim dt As DataTable = Nothing

            ' BeginInvoke queues the progress reset on the UI thread. Controls must not be touched
            ' from this worker thread.
            Me.BeginInvoke(Sub()
                               PB.Value = 0
                               PB.Maximum = Data.Tables.Count
                               LBL.Text = "0/" & Data.Tables.Count
                           End Sub)
            Dim i As Integer
            For i = 0 To Data.Tables.Count - 1
                ' Pulls every column and row of the same-named table from the server. Its column
                ' names must match the parameter SourceColumns set up in MySqlDataAdapter.
                dt = GET_TABLE(ServerConnectionString, Data.Tables(i).TableName, "*")
                ' Fill leaves rows Unchanged, and Update ignores Unchanged rows. Marking every row
                ' Added makes Update run the InsertCommand once per row.
                dt.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.SetAdded())

                ' In one transaction, so a failed insert leaves the local table as it was.
                Using Scope As New Transactions.TransactionScope
                    ' The local table is emptied first, so after this step it holds exactly the
                    ' server's rows rather than a merge of old and new.
                    CustomClass.CustomModule.DeleteTable(Data.Tables(i).TableName)
                    ' Each Added row is inserted through the prebuilt InsertCommand, with its
                    ' parameters filled from the row's columns of the same name.
                    Adapter(i).Update(dt)
                    Scope.Complete()
                End Using
                ' Copied into a variable declared inside the loop, so the queued lambda shows this
                ' table's name even if it runs after i has moved on.
                Dim TblName As String = Data.Tables(i).TableName

                Me.BeginInvoke(Sub()
                                   PB.Value = PB.Value + 1
                                   LBL.Text = "(" & TblName & ") " & PB.Value & "/" & Data.Tables.Count
                               End Sub)
                ' A short pause that gives the UI thread a chance to process the queued progress
                ' update.
                Threading.Thread.Sleep(1)
            Next

            Dim ImgPath_To As String = ""
            Dim ImgPath_From As String = ""


            ' Reads the IMG_PATH setting from the server database. COALESCE turns a NULL setting
            ' into an empty string, so the cell is never DBNull.
            Dim TempDT As DataTable = GET_TABLE(ServerConnectionString, "ame_sys_config T1", "COALESCE(T1.var_name,'') AS var_name", , {"T1.var_id", "=", "IMG_PATH"})
            If TempDT.Rows.Count > 0 Then ImgPath_From = TempDT(0)(0)
            ' Reads the same setting from the local database. The images therefore go from the
            ' server's configured folder to the local configured folder.
            TempDT = CustomClass.CustomModule.GetTable("ame_sys_config T1", "COALESCE(T1.var_name,'') AS var_name", , {"T1.var_id", "=", "IMG_PATH"})
            If TempDT.Rows.Count > 0 Then ImgPath_To = TempDT(0)(0)

            ' And evaluates both sides. The image copy runs only when DirectoryExists accepts both
            ' paths; otherwise the table sync still ends in Success.
            If DirectoryExists(ImgPath_From) And DirectoryExists(ImgPath_To) Then
                Me.BeginInvoke(Sub()
                                   LBL.Text = "Copying Image From Server To Local Path"
                               End Sub)
                Threading.Thread.Sleep(1)

                ' Overwrite is True, so files with the same name are replaced. Files that exist
                ' only in the local folder are left in place.
                My.Computer.FileSystem.CopyDirectory(ImgPath_From, ImgPath_To, True)
            End If

            ' The two UI updates are queued in order, so the label reads Success before the button
            ' is enabled again.
            Me.BeginInvoke(Sub()
                               LBL.Text = "Success"
                           End Sub)
            Me.BeginInvoke(Sub()
                               M_SAVE.Enabled = True
                           End Sub)

            MsgBox("Success", MsgBoxStyle.Information, "Mimetix POS")
        Catch ex As Exception
            ' A closed screen has no handle left to re-enable the button on.
            If IsHandleCreated Then Me.BeginInvoke(Sub() M_SAVE.Enabled = True)
            ' Any failure in the loop stops the remaining tables. Tables already synced keep their
            ' new contents.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Mimetix POS")
        End Try
    End Sub

    ''' <summary>
    ''' Opens and immediately closes a connection as a reachability test. Any exception, whether a
    ''' bad host, bad credentials or a malformed string, becomes False.
    ''' </summary>
    Private Function CheckConnection(st As String) As Boolean
        Dim oConn As New MySqlConnection(st)

        Try
            ' Runs on the UI thread, so the form is blocked while the open is attempted. The
            ' Finally block restores the cursor on both outcomes.
            Me.Cursor = Cursors.WaitCursor
            oConn.Open()
            oConn.Close()

            Return True
        Catch ex As Exception
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function
    Private Sub M_CLOSE_Click(Sender As System.Object, e As System.EventArgs) Handles M_CLOSE.Click
        Me.Close()
    End Sub
#End Region

#Region "Textbox"
    ''' <summary>
    ''' Pressing Enter in either box moves focus to the next control, the same way Tab does.
    ''' </summary>
    Private Sub txtserver1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtserver1.KeyPress, txtDB1.KeyPress
        If e.KeyChar = Chr(13) Then SendKeys.Send("{TAB}")
    End Sub
#End Region

    ''' <summary>
    ''' Load_Server fills the server fields from the settings file first.
    ''' GetCurrentConnectionProperty then fills the local fields from ConString. A failure in either
    ''' step is shown in a message box and the form still opens.
    ''' </summary>
    Private Sub POS_GET_MASTER_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            MyIcon(Me)

            Call Load_Server()

            Call GetCurrentConnectionProperty()


            txtServer2.Focus()
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GetCurrentConnectionProperty()
        ' ConString is split by position, not by key. Segment 0 goes to server, 1 to port, 2 to
        ' user, 3 to password and 4 to database. A string with fewer than five segments raises an
        ' index error, which is caught in the Load handler.
        Dim CurrentConString As String = ConString
        Dim Constr As String() = CurrentConString.Split(";")

        ' Each segment keeps only the text between its first and second "=". A value that itself
        ' contains "=" would be cut short.
        txtserver1.Text = Constr(0).Split("=")(1)

        txtPort1.Text = Constr(1).Split("=")(1)
        txtDB1.Text = Constr(4).Split("=")(1)
        txtUserName1.Text = Constr(2).Split("=")(1)
        txtPassword1.Text = Constr(3).Split("=")(1)

    End Sub

    Private Sub Load_Server()
        Dim FilePath As String = Application.StartupPath & "\" & SyncConfigFilename

        Try
            If IO.File.Exists(FilePath) Then
                ' The settings file is deserialized with the clsPOSConfiguration.Binder. Any read
                ' or cast error is shown to the user, and the server fields stay unfilled.
                Dim BinaryFormat As New Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New clsPOSConfiguration.Binder}
                Dim POSConfig As clsPOSConfiguration
                Using stream As IO.Stream = New IO.FileStream(FilePath, IO.FileMode.Open)
                    POSConfig = BinaryFormat.Deserialize(stream)
                End Using

                txtServer2.Text = POSConfig.Server
                txtPort2.Text = POSConfig.Port
                lblServerDB.Text = POSConfig.Database
                txtUserName2.Text = POSConfig.Username
                txtPassword2.Text = POSConfig.Password

            End If

        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Builds one insert/update adapter per table, plus an empty typed DataTable in Ds for each
    ''' table. Column layouts come from MySqlColumn, which must return one result set per table, in
    ''' the same order as Tables.
    ''' </summary>
    Private Function MySqlDataAdapter(Tables As String(), KeyWord As String, Cond As String(), ByRef Ds As DataSet) As MySqlDataAdapter()
        Dim MySqlColumns As List(Of List(Of String)) = MySqlColumn(KeyWord)
        Dim ArrCount As Integer = Tables.Length - 1
        Dim Adapter(ArrCount) As MySqlDataAdapter

        ' Replacing Ds through ByRef hands the caller this fresh DataSet. Its table positions
        ' match the adapter array.
        Ds = New DataSet

        For x As Integer = 0 To ArrCount
            Ds.Tables.Add(Tables(x), x)
            Adapter(x) = New MySqlDataAdapter
            Adapter(x).InsertCommand = New MySqlCommand

            ' MySqlColumn stores three lists per table, so table x has its lists at 3x, 3x+1 and
            ' 3x+2. For example, x = 1 gives ColIndex 5 (the full column labels) and TypeIndex 3
            ' (the prefix before the first "_").
            Dim ColIndex As Integer = (x * 2) + 2 + x
            Dim TypeIndex As Integer = (x * 3)

            With Adapter(x).InsertCommand
                .Connection = New MySqlConnection(ConString)
                .CommandTimeout = 0

                ' Parameter names mirror column names. Labels var_id and dec_price give "INSERT
                ' INTO t(var_id,dec_price) VALUES (@var_id,@dec_price)".
                .CommandText = "INSERT INTO " & Tables(x) & "(" & String.Join(",", MySqlColumns(ColIndex)) & ") VALUES (@" & String.Join(",@", MySqlColumns(ColIndex)) & ")"
                For Each AR In MySqlColumns(ColIndex)
                    Dim FieldName As String = "@" & AR
                    Dim ColName As String = MySqlColumns(ColIndex)(MySqlColumns(ColIndex).IndexOf(AR))
                    ' The type comes from the same position in the prefix list. For var_id the
                    ' prefix is "var", which maps to VarChar and String. IndexOf returns the first
                    ' match, so a repeated label would reuse the first position.
                    Dim ColType As String = MySqlColumns(TypeIndex)(MySqlColumns(ColIndex).IndexOf(AR))
                    .Parameters.Add(FieldName, DbType(ColType))
                    ' SourceColumn binds the parameter to the DataRow column of that name in
                    ' whatever table is passed to Update.
                    .Parameters(FieldName).SourceColumn = ColName

                    'Create Tables DataTable Structure
                    Ds.Tables(x).Columns.Add(ColName, VBType(ColType))

                Next
            End With

            ' The UpdateCommand only runs for Modified rows. startThread marks every row Added, so
            ' during the sync only inserts are executed.
            Adapter(x).UpdateCommand = New MySqlCommand
            With Adapter(x).UpdateCommand
                .Connection = New MySqlConnection(ConString)
                .CommandTimeout = 0

                Dim Arrlist As New List(Of String)
                ' Each label becomes an assignment such as "var_id = @var_id", and the assignments
                ' are joined with commas.
                MySqlColumns(ColIndex).ToList.ForEach(Sub(TAC) Arrlist.Add(TAC + " = @" + TAC))

                ' The WHERE text is the var_con value for this table, taken from the same index as
                ' the table name. An empty Cond array means no WHERE clause.
                .CommandText = "UPDATE " & Tables(x) & " SET " & String.Join(",", Arrlist) & If(Cond.Length > 0, " WHERE " + Cond(x), "")

                For Each AR In MySqlColumns(ColIndex)
                    Dim FieldName As String = "@" & AR
                    Dim ColName As String = MySqlColumns(ColIndex)(MySqlColumns(ColIndex).IndexOf(AR))
                    Dim ColType As String = MySqlColumns(TypeIndex)(MySqlColumns(ColIndex).IndexOf(AR))
                    .Parameters.Add(FieldName, DbType(ColType))
                    .Parameters(FieldName).SourceColumn = ColName
                Next
            End With
        Next

        Return Adapter
    End Function

    ''' <summary>
    ''' Only the column headers of the procedure's result sets are used, not their rows.
    ''' </summary>
    Public Function MySqlColumn(KeyWord As String) As List(Of List(Of String))
        Dim Proc As String = "AME_PRO_LOAD_ADAPTER"
        Dim GetData As DataSet = CustomClass.CustomModule.GetProcedure(Proc, "P1", KeyWord)

        Dim Lst As New List(Of List(Of String))

        For ctr As Integer = 0 To GetData.Tables.Count - 1
            Dim Fname As New List(Of String)
            Dim Ftype As New List(Of String)

            Dim Arr As List(Of String) = GetData.Tables(ctr).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName.ToString()).ToList

            Arr.ForEach(Sub(TAC)
                            ' A header such as "var_id" adds "var" to the first list, "id" to the
                            ' second and "var_id" to the third. A header with no "_" raises an
                            ' index error. Any text after a second "_" is dropped from the first
                            ' two lists but kept whole in the third.
                            Dim Ar() As String = TAC.Split("_")
                            Fname.Add(Ar(0))
                            Ftype.Add(Ar(1))
                        End Sub)

            Lst.Add(Fname)
            Lst.Add(Ftype)
            Lst.Add(Arr)
        Next

        Return Lst
    End Function

    ''' <summary>
    ''' Maps a column prefix to a parameter type. "int" and "tin" share Int32, "dat" and "datt"
    ''' share DateTime, and an unknown prefix falls back to VarChar.
    ''' </summary>
    Public Function DbType(Keys As String) As MySql.Data.MySqlClient.MySqlDbType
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
            Case "dat"
                Return MySqlDbType.DateTime
            Case "datt"
                Return MySqlDbType.DateTime
            Case Else
                Return MySqlDbType.VarChar
        End Select
    End Function

    ''' <summary>
    ''' Mirrors DbType so that each DataTable column's .NET type matches its parameter's type. An
    ''' unknown prefix becomes String.
    ''' </summary>
    Public Function VBType(Keys As String) As Type
        Select Case Keys
            Case "tex", "var"
                Return GetType(String)
            Case "dec"
                Return GetType(Decimal)
            Case "dou"
                Return GetType(Double)
            Case "int", "tin"
                Return GetType(Integer)
            Case "dat"
                Return GetType(Date)
            Case "datt"
                Return GetType(Date)
            Case Else
                Return GetType(String)
        End Select
    End Function

    ''' <summary>
    ''' Builds and runs a SELECT against the connection string it is given. startThread uses it to
    ''' read from the server rather than the local database.
    ''' </summary>
    Private Function GET_TABLE(ConString As String, TableName As String, Field As String, Optional OrderBy As String = Nothing, Optional Cond As Object() = Nothing, Optional Having As Object() = Nothing, Optional GroupBy As String = Nothing) As DataTable
        Dim Query As String = "SELECT " + Field + " FROM " + TableName + " "
        Dim ParamFields As New List(Of Object)
        Dim ParamNames As New List(Of String)
        Dim SQL As String = ""

        If Not IsNothing(Cond) Then
            SQL = SQL + " WHERE "
            Dim CondCtr As Integer = 0
            Dim lastCtr As Integer = 0
            ' Cond holds a first triple (column, operator, value), then groups of four (joiner,
            ' column, operator, value). The bound becomes an Integer. For Length 3 it is 3 - 2/3 ≈
            ' 2.33, which becomes 2, so only ctr 0 runs. For Length 7 it is 5, so ctr 0 and 3 run.
            For ctr As Integer = 0 To Cond.Length - (Cond.Length - 1) / 3 Step 3
                CondCtr = CondCtr + 1
                lastCtr = lastCtr + 1
                If ctr = 0 Then
                    If UCase(Cond(ctr + 1)) = "IN" Or UCase(Cond(ctr + 1)) = "NOT IN" Then
                        Dim Strings As Object() = Cond(ctr + 2)
                        If Strings.Length > 0 Then
                            For i As Integer = 0 To Strings.Length - 1
                                If i = 0 Then
                                    SQL = SQL & " " & Cond(ctr) & " " & Cond(ctr + 1) & "(@Field" & CondCtr
                                    If i = Strings.Length - 1 Then SQL = SQL & ")"
                                Else
                                    If i = Strings.Length - 1 Then
                                        SQL = SQL & ",@Field" & CondCtr & ")"
                                    Else
                                        SQL = SQL & ",@Field" & CondCtr
                                    End If
                                End If
                                ParamNames.Add("@Field" & CondCtr)
                                ParamFields.Add(Strings(i))
                                CondCtr = CondCtr + 1
                            Next
                        Else
                            ' An empty IN or NOT IN list in the first condition becomes "col IN
                            ' ('')".
                            SQL = SQL & " " & Cond(ctr) & " IN ('')"
                        End If

                    Else
                        SQL = SQL & " " & Cond(ctr) & " " & Cond(ctr + 1) & " @Field" & CondCtr
                        ParamNames.Add("@Field" & CondCtr)
                        ' With CondCtr equal to 1 here, this reads Cond(2), the first triple's
                        ' value. For {"T1.var_id","=","IMG_PATH"} the clause is "T1.var_id =
                        ' @Field1", bound to IMG_PATH.
                        ParamFields.Add(Cond(ctr + CondCtr + 1))
                    End If

                Else
                    ' lastCtr grows by one for each condition, which absorbs the extra joiner
                    ' element. At ctr 3 with lastCtr 2, it reads the joiner from Cond(3), the
                    ' column from Cond(4), the operator from Cond(5) and the value from Cond(6).
                    If UCase(Cond(ctr + lastCtr)) = "IN" Or UCase(Cond(ctr + lastCtr)) = "NOT IN" Then
                        Dim Strings As Object() = Cond(ctr + lastCtr + 1)
                        If Strings.Length > 0 Then
                            For i As Integer = 0 To Strings.Length - 1
                                If i = 0 Then
                                    SQL = SQL & " " & Cond(ctr + lastCtr - 2) & " " & Cond(ctr - 1 + lastCtr) & " " & Cond(ctr + lastCtr) & "(@Field" & CondCtr
                                    If i = Strings.Length - 1 Then SQL = SQL & ")"
                                Else
                                    If i = Strings.Length - 1 Then
                                        SQL = SQL & ",@Field" & CondCtr & ")"
                                    Else
                                        SQL = SQL & ",@Field" & CondCtr
                                    End If
                                End If
                                ParamNames.Add("@Field" & CondCtr)
                                ParamFields.Add(Strings(i))
                                CondCtr = CondCtr + 1
                            Next
                        Else
                            ' An empty list in a later condition becomes "joiner col LIKE '%%'".
                            SQL = SQL & " " & Cond(ctr + lastCtr - 2) & " " & Cond(ctr - 1 + lastCtr) & " LIKE '%%'"
                        End If
                    Else
                        SQL = SQL & " " & Cond(ctr + lastCtr - 2) & " " & Cond(ctr - 1 + lastCtr) & " " & Cond(ctr + lastCtr) & " @Field" & CondCtr
                        ParamNames.Add("@Field" & CondCtr)
                        ParamFields.Add(Cond(ctr + lastCtr + 1))
                    End If
                End If

            Next
            Query = Query + SQL
        End If

        If Not IsNothing(GroupBy) Then
            Query += " GROUP BY " & GroupBy
        End If

        If Not IsNothing(Having) Then
            ' HAVING uses the same layout as Cond, with parameters named @Have1, @Have2 and so on.
            ' No space is written before the parameter, so the text reads like "SUM(x) >@Have1".
            SQL = " HAVING "
            Dim lastCtr As Integer = 0
            For ctr As Integer = 0 To Having.Length - (Having.Length - 1) / 3 Step 3
                lastCtr += 1
                If ctr = 0 Then
                    SQL += " " & Having(ctr) & " " & Having(ctr + 1) & "@Have" & lastCtr
                Else
                    SQL += " " & Having(ctr + lastCtr - 2) & " " & Having(ctr - 1 + lastCtr) & " " & Having(ctr + lastCtr) & "@Have" & lastCtr
                End If
                ParamNames.Add("@Have" & lastCtr)
                ParamFields.Add(Having(ctr + lastCtr + 1))
            Next

            Query += SQL

        End If

        If Not IsNothing(OrderBy) Then Query = Query & " ORDER BY " & OrderBy

        Dim MySqlCon As New MySqlConnection(ConString)
        Try
            If MySqlCon.State = ConnectionState.Closed Then MySqlCon.Open()

            Dim Comm As New MySqlCommand(Query, MySqlCon)

            ' ParamNames and ParamFields were filled in lockstep, so index i pairs each
            ' placeholder with its value.
            For i As Integer = 0 To ParamNames.Count - 1
                Comm.Parameters.AddWithValue(ParamNames(i), ParamFields(i))
            Next

            Dim Adapter As New MySqlDataAdapter(Comm)

            Using Adapter

                Dim DT As New DataTable
                Adapter.Fill(DT)
                ' The adapter is disposed on the return out of the Using block, and the Finally
                ' block still closes the connection.
                Return DT.Copy

            End Using

        Catch ex As MySqlException
            ' MySQL errors are rethrown to the caller, such as the handler in startThread. Other
            ' exception types also propagate, because they are not caught here.
            Throw ex
        Finally
            If MySqlCon.State = ConnectionState.Open Then MySqlCon.Close()
        End Try
    End Function
End Class
