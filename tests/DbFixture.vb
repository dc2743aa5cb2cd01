Imports System.Diagnostics
Imports System.IO

' Points ConString at the private server (env POS_CONSTRING, else `db/server.sh constring`) and reloads db/ (and the sync database) once per run.
Public Class DbFixture
    Public Sub New()
        Dim Root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(Root, "db", "server.sh"))
            Root = Path.GetDirectoryName(Root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim Script As String = Path.Combine(Root, "db", "server.sh")
        Server(Script, "reload")
        Server(Script, "sync")
        ConString = If(Environment.GetEnvironmentVariable("POS_CONSTRING"), Server(Script, "constring").Trim)
    End Sub

    Private Shared Function Server(Script As String, Verb As String) As String
        Dim Info As New ProcessStartInfo("bash", """" & Script & """ " & Verb) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using P As Process = Process.Start(Info)
            Dim Output As String = P.StandardOutput.ReadToEnd
            P.WaitForExit()
            If P.ExitCode <> 0 Then Throw New Exception("db/server.sh " & Verb & " failed: is the server started?")
            Return Output
        End Using
    End Function
End Class

<CollectionDefinition("db")>
Public Class DbCollection
    Implements ICollectionFixture(Of DbFixture)
End Class
