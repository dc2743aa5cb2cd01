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
        ' The forms read File\ (images, reports) under Application.StartupPath, the test host's folder in a test run.
        Dim Src As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "File")
        For Each F As String In Directory.GetFiles(Src, "*", SearchOption.AllDirectories)
            Dim T As String = Path.Combine(Windows.Forms.Application.StartupPath, "File", F.Substring(Src.Length + 1))
            If Not File.Exists(T) Then Directory.CreateDirectory(Path.GetDirectoryName(T)) : File.Copy(F, T)
        Next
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
