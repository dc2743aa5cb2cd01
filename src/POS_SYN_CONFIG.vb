Imports MySql.Data.MySqlClient
Imports System
Imports System.Data.OleDb
Imports CustomClass
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Public Class POS_SYN_CONFIG

    Private Const ConfigFilename As String = "POSSyncConfig.dat"
    Private conn As MySqlConnection
    Private dtCust As DataTable
    Private dtLang As DataTable
    Private dtLoc As DataTable
    Private clsConfig As clsPOSConfiguration
    Private clsSaveConfig As clsPOSConfiguration

    Private Sub M_SAVE_Click(Sender As Object, e As EventArgs) Handles M_SAVE.Click
        Try
            Dim connChecked As Boolean = CheckConnection()

            If connChecked Then
                ' This runs only after CheckConnection returned True, so the current textbox
                ' values have just opened a real connection. The remaining six optional fields are
                ' left as Nothing and the flag as False.
                clsSaveConfig = New clsPOSConfiguration(txtServer.Text, Nothing, CInt(txtPort.Text), cmbDatabase.Text, txtUsername.Text, txtPassword.Text, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
                With clsSaveConfig
                    clsSaveConfig = New clsPOSConfiguration(.Server, .DataSourceName, .Port, .Database, .Username, .Password, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
                End With

                ' The file sits beside the executable, at the same path that LoadConfigData reads
                ' from, so a saved configuration is picked up the next time the form loads.
                Dim Filename As String = Application.StartupPath & "\" & ConfigFilename
                ' FileMode.Create replaces any existing file, so each save fully overwrites the
                ' previous configuration rather than appending to it.
                Using Stream As Stream = New FileStream(Filename, FileMode.Create)
                    Dim formatter = New BinaryFormatter
                    formatter.Serialize(Stream, clsSaveConfig)
                End Using
                MsgBox("Configuration Success!")
            ElseIf Not connChecked Then
                MsgBox("Connection Failed!")


            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a connection string from the current form fields, tries to open it, and returns True
    ''' only if Open succeeds. The conn field is replaced on every call, so it always reflects the
    ''' latest attempt.
    ''' </summary>
    Private Function CheckConnection() As Boolean
        Dim connStrBuilder As String = ""
        connStrBuilder += "Server=" & txtServer.Text & ";"
        connStrBuilder += "Port=" & txtPort.Text & ";"
        connStrBuilder += "Database=" & cmbDatabase.Text & ";"
        connStrBuilder += "Uid=" & txtUsername.Text & ";"
        connStrBuilder += "Pwd=" & txtPassword.Text & ";"
        ' This MySQL Connector option lets SQL text use @variables without the driver treating
        ' them as command parameters.
        connStrBuilder += "Allow User Variables=True;"


        conn = New MySqlConnection(connStrBuilder)

        Try
            Me.Cursor = Cursors.WaitCursor
            conn.Open()
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' The Finally block also runs after Return True, so the connection is closed and the
            ' cursor restored before the caller sees the result. A successful test never leaves a
            ' connection open.
            conn.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Order matters here: LoadConfigData must fill clsConfig before SetConfigData copies it into
    ''' the controls. If the two calls were swapped, the fields would stay empty.
    ''' </summary>
    Private Sub POS_SYN_CONFIG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call CustomModule.MyIcon(Me)
            Call LoadConfigData()
            Call SetConfigData()
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Pressing Enter moves focus to the next control in tab order. cmbDatabase is not wired to
    ''' this handler.
    ''' </summary>
    Private Sub Textbox_Keydown(sender As Object, e As KeyEventArgs) Handles txtServer.KeyDown, txtPassword.KeyDown, txtUsername.KeyDown, txtPort.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")

        End If
    End Sub

    Private Sub M_CLOSE_Click(Sender As Object, e As EventArgs) Handles M_CLOSE.Click
        Me.Close()
    End Sub

    Private Sub cmbDatabase_MouseDown(sender As Object, e As MouseEventArgs) Handles cmbDatabase.MouseDown
        ' The list is rebuilt on every mouse-down using whatever server, port and credentials are
        ' typed at that moment.
        Call ShownDatabase(txtServer.Text, txtPort.Text, txtUsername.Text, txtPassword.Text)

    End Sub

#Region "ShownDatabase"
    Private Sub ShownDatabase(Optional ds As String = Nothing, Optional port As String = Nothing, Optional user As String = Nothing, Optional pwd As String = Nothing)
        ' No database is named in this connection string, because SHOW DATABASES needs only
        ' server-level access. The adapter opens and closes this connection itself during Fill.
        Dim Condb As MySqlConnection = New MySqlConnection("server=" & ds & ";username=" & user & ";password='" & pwd & "';port=" & port & ";Character Set=utf8;")
        Try
            Dim Com As MySqlDataAdapter = New MySqlDataAdapter("Show Databases", Condb)
            Dim Data As DataTable = New DataTable
            Com.Fill(Data)

            ' Items are cleared only after Fill succeeds, so a failed query throws first and
            ' leaves the previous list untouched.
            While cmbDatabase.Items.Count > 0
                cmbDatabase.Items.RemoveAt(0)
            End While

            For Each row As DataRow In Data.Rows
                ' Column 0 of the SHOW DATABASES result holds each database name.
                cmbDatabase.Items.Add(row(0))
            Next

        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub M_TEST_Click(Sender As Object, e As EventArgs) Handles M_TEST.Click
        ' Runs the same check used by Save, but writes nothing to disk.
        Dim connChecked = CheckConnection()
        If connChecked Then
            MsgBox("Connection Success!")
        Else
            MsgBox("Connection Failed")
        End If
    End Sub


    Private Sub LoadConfigData()
        Dim Filename As String = Application.StartupPath & "\" & ConfigFilename
        Try
            ' If no file exists, clsConfig stays Nothing and SetConfigData leaves every field
            ' blank.
            If File.Exists(Filename) Then
                Using Stream As Stream = New FileStream(Filename, FileMode.Open)
                    ' Type resolution during deserialization is delegated to
                    ' clsPOSConfiguration.Binder.
                    Dim formatter = New BinaryFormatter With {.Binder = New clsPOSConfiguration.Binder}
                    clsConfig = CType(formatter.Deserialize(Stream), clsPOSConfiguration)
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SetConfigData()
        ' clsConfig is Nothing when no file was found or when loading failed, so the controls keep
        ' their designer defaults.
        If Not IsNothing(clsConfig) Then
            With clsConfig
                txtServer.Text = .Server
                txtPort.Text = .Port
                cmbDatabase.Text = .Database
                txtUsername.Text = .Username
                txtPassword.Text = .Password
            End With
        End If
    End Sub

End Class
