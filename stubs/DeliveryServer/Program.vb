' Stands in for the delivery-task service of POS_SALE_RES.Bills.vb (Add_Delivery), which cannot be had here: it listens
' on 127.0.0.1 (port from the first argument, else the setting Port), writes each task posted to
' /api/deliver/task/add/pos to a file (the second argument, else the setting File) as one tab-separated line (time,
' orderId, addr, createBy, x-profile), and answers 200 with a small JSON body. It reads the HTTP request itself,
' because Mono's HttpListener refuses a POST without Content-Length, which is what the sale screen sends.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module Program
    Sub Main(Args As String())
        Dim Port As String = If(Args.Length > 0, Args(0), ConfigurationManager.AppSettings("Port"))
        Dim TaskFile As String = If(Args.Length > 1, Args(1), ConfigurationManager.AppSettings("File"))
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(Port))
        Listener.Start()
        Console.WriteLine("Delivery tasks on http://127.0.0.1:" & Port & "/ are written to " & Path.GetFullPath(TaskFile))
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream(), Reader As New StreamReader(Stream)
                Dim First As String = Reader.ReadLine()
                If First Is Nothing Then Continue Do
                Dim Request As String() = First.Split(" "c)
                Dim Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim Line As String = Reader.ReadLine()
                Do Until String.IsNullOrEmpty(Line)
                    Headers(Line.Split(":"c)(0).Trim) = Line.Substring(Line.IndexOf(":"c) + 1).Trim
                    Line = Reader.ReadLine()
                Loop
                Dim Url As New Uri("http://127.0.0.1" & Request(1))
                Dim Q As New Dictionary(Of String, String)
                For Each Pair In Url.Query.TrimStart("?"c).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
                    Q(Pair.Split("="c)(0)) = Uri.UnescapeDataString(Pair.Substring(Pair.IndexOf("="c) + 1))
                Next
                Dim Found As Boolean = Request(0) = "POST" AndAlso Url.AbsolutePath = "/api/deliver/task/add/pos" AndAlso Q.ContainsKey("orderId")
                Dim Body As String = "{""success"":false}"
                If Found Then
                    File.AppendAllText(TaskFile, String.Join(vbTab, Now.ToString("yyyy-MM-dd HH:mm:ss"), Q("orderId"), If(Q.ContainsKey("addr"), Q("addr"), ""),
                                                             If(Q.ContainsKey("createBy"), Q("createBy"), ""), If(Headers.ContainsKey("x-profile"), Headers("x-profile"), "")) & vbLf)
                    Body = "{""success"":true,""orderId"":""" & Q("orderId") & """}"
                End If
                Dim Answer As Byte() = Text.Encoding.UTF8.GetBytes(If(Found, "HTTP/1.1 200 OK", "HTTP/1.1 404 Not Found") & vbCrLf & "Content-Type: application/json" & vbCrLf &
                                                              "Content-Length: " & Text.Encoding.UTF8.GetByteCount(Body) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & Body)
                Stream.Write(Answer, 0, Answer.Length)
            End Using
        Loop
    End Sub
End Module
