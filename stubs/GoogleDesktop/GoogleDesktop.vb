''' <summary>
''' STAND-IN for the Google Desktop Search service (GDS), which can't be had here. Run as
''' GoogleDesktop.exe, so its process is "GoogleDesktop". At start it writes what GDS's install
''' writes to HKCU (install_dir, and the API's search_url holding the port and the security token)
''' and creates the deskbar's Plugins folder. It answers GDS's XML query API on 127.0.0.1 by
''' searching the files of one folder for real.
''' Usage: GoogleDesktop.exe [folder] [/port:N] [/startup]. Without them it serves the folder and port it
''' served last time.
''' </summary>
Module GoogleDesktop

    Const GdsKey As String = "Software\Google\Google Desktop"
    Dim Folder As String
    Dim Token As String
    Dim Port As Integer = 4664

    Sub Main(ByVal args() As String)
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(GdsKey)
        Dim api As RegistryKey = key.CreateSubKey("API")
        Dim old As String = CStr(api.GetValue("search_url", ""))
        ' The port and token are kept from an earlier start, so a search URL saved in settings stays valid.
        If old.Contains("&s=") AndAlso old.EndsWith("?q=") Then
            Port = New Uri(old).Port
            Token = old.Substring(old.IndexOf("&s=") + 3, old.Length - old.IndexOf("&s=") - 6)
        Else
            Token = Guid.NewGuid.ToString("N")
        End If
        For Each a As String In args
            If a.StartsWith("/port:") Then
                Port = CInt(a.Substring(6))
            ElseIf a <> "/startup" Then
                Folder = Path.GetFullPath(a)
            End If
        Next
        If Folder Is Nothing Then Folder = CStr(key.GetValue("index_dir", Environment.CurrentDirectory))
        key.SetValue("index_dir", Folder)
        key.SetValue("install_dir", Path.GetDirectoryName(Process.GetCurrentProcess.MainModule.FileName) & Path.DirectorySeparatorChar)

        api.SetValue("search_url", "http://127.0.0.1:" & Port & "/search&s=" & Token & "?q=")
        api.Close()
        key.Close()

        Dim sep As Char = Path.DirectorySeparatorChar
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & sep & "Google" & sep & "Plugins")

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Start()
        Console.WriteLine("GDS stand-in: searching " & Folder & " at http://127.0.0.1:" & Port & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Sub Answer(ByVal context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim body As String
        Select Case request.Url.AbsolutePath
            Case "/search&s=" & Token
                Dim num As Integer = 10
                If request.QueryString("num") <> "" Then num = CInt(request.QueryString("num"))
                body = Search(request.QueryString("q"), num).ToString
                context.Response.ContentType = "text/xml; charset=utf-8"
            Case "/cache&s=" & Token
                Dim file As String = Path.GetFullPath(request.QueryString("path"))
                If Not file.StartsWith(Folder) Then context.Response.StatusCode = 404 : Exit Sub
                body = IO.File.ReadAllText(file)
                context.Response.ContentType = "text/plain; charset=utf-8"
            Case Else
                ' A wrong token, or no token, is refused as GDS refuses it.
                context.Response.StatusCode = 403
                Exit Sub
        End Select
        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(body)
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' The files whose name or text holds every term of the query, case-insensitive, at most num.
    ''' </summary>
    Function Search(ByVal query As String, ByVal num As Integer) As XElement
        Dim terms() As String = LCase(query).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim results As New XElement("results")
        For Each file As String In Directory.GetFiles(Folder, "*", SearchOption.AllDirectories)
            If results.Elements.Count >= num OrElse terms.Length = 0 Then Exit For
            Dim name As String = LCase(Path.GetFileName(file))
            Dim content As String = IO.File.ReadAllText(file)
            Dim lower As String = LCase(content)
            Dim found As Boolean = True
            For Each term As String In terms
                If Not name.Contains(term) AndAlso Not lower.Contains(term) Then found = False
            Next
            If found Then
                ' The snippet is the text around the first hit, without control characters.
                Dim hit As Integer = Math.Max(lower.IndexOf(terms(0)) - 40, 0)
                Dim snippet As String = content.Substring(hit, Math.Min(120, content.Length - hit))
                snippet = Text.RegularExpressions.Regex.Replace(snippet, "\p{C}+", " ")
                Dim category As String = "file"
                If LCase(Path.GetExtension(file)) = ".eml" Then category = "email"
                results.Add(New XElement("result",
                    New XElement("category", category),
                    New XElement("title", Path.GetFileName(file)),
                    New XElement("url", file),
                    New XElement("time", IO.File.GetLastWriteTime(file).ToFileTime),
                    New XElement("snippet", snippet),
                    New XElement("cache_url", "http://127.0.0.1:" & Port & "/cache&s=" & Token & "?path=" & Uri.EscapeDataString(file))))
            End If
        Next
        results.SetAttributeValue("count", results.Elements.Count)
        Return results
    End Function

End Module
