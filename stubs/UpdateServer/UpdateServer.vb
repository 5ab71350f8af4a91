''' <summary>
''' STAND-IN for the program's update server, which can't be reached here. It answers the update
''' check's URL (…/software/gdx_latest_version.txt) with the version it is given, and anything else
''' with 404. Runs reach it as an HTTP proxy, through the http_proxy setting, so the URL in the
''' program stays as it is.
''' Usage: UpdateServer.exe version [port]   (port 8642 unless given), then run the program with
''' http_proxy=http://127.0.0.1:port/
''' </summary>
Module UpdateServer

    Sub Main(ByVal args() As String)
        Dim version As String = args(0)
        Dim port As Integer = 8642
        If args.Length > 1 Then port = CInt(args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Update server stand-in: version " & version & " at http://127.0.0.1:" & port & "/")
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream)
                ' A proxy request names the whole URL: GET http://host/path HTTP/1.1
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> ""
                Loop
                Dim status As String = "404 Not Found"
                Dim body As String = ""
                If target.EndsWith("/software/gdx_latest_version.txt") Then
                    status = "200 OK"
                    body = version
                End If
                Dim response As String = "HTTP/1.1 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf & _
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body
                Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(response)
                stream.Write(bytes, 0, bytes.Length)
            End Using
        Loop
    End Sub

End Module
