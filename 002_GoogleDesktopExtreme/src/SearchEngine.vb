''' <summary>
''' One result of a GDS query, holding what the results window shows of it.
''' </summary>
Public Class SearchResult
    Public Category As String
    Public Title As String
    Public Url As String
    Public Time As Date
    Public Snippet As String
    Public CacheUrl As String
End Class

''' <summary>
''' Runs one query against GDS's XML API on a background thread. SearchComplete is raised on the
''' thread that called RunSearch, because its handler fills the results window.
''' </summary>
Public Class SearchEngine

    Public Event SearchComplete(ByVal querytext As String, ByVal eng As SearchEngine)

    'Text of the query
    Private _Query As String
    'Number the caller gave this search
    Private _Identifier As Integer
    'Results as SearchResult items, Nothing when there are none
    Private _Results As ArrayList
    'Context of the thread that called RunSearch
    Private _Context As Threading.SynchronizationContext
    ''' <summary>
    ''' Set to stop the search: SearchComplete is then not raised.
    ''' </summary>
    Public QuitThread As Boolean

    Public ReadOnly Property Query() As String
        Get
            Return _Query
        End Get
    End Property

    Public ReadOnly Property Results() As ArrayList
        Get
            Return _Results
        End Get
    End Property

    Public Sub RunSearch(ByVal querytext As String, ByVal maxresults As Integer, ByVal identifier As Integer)
        _Query = querytext
        _Identifier = identifier
        _Context = Threading.SynchronizationContext.Current
        ' SecurityToken is the search URL from the registry, ending with "?q=".
        Dim url As String = Settings.SecurityToken & Uri.EscapeDataString(querytext) & "&format=xml&num=" & maxresults
        Dim t As New Threading.Thread(AddressOf Search)
        t.IsBackground = True
        t.Start(url)
    End Sub

    Private Sub Search(ByVal url As Object)
        Try
            Dim wc As New Net.WebClient
            wc.Encoding = Text.Encoding.UTF8
            Dim doc As New Xml.XmlDocument
            doc.LoadXml(wc.DownloadString(CStr(url)))
            Dim list As New ArrayList
            For Each node As Xml.XmlNode In doc.SelectNodes("/results/result")
                Dim r As New SearchResult
                r.Category = ReadValue(node, "category")
                r.Title = ReadValue(node, "title")
                r.Url = ReadValue(node, "url")
                ' GDS gives the time as a Windows file time.
                r.Time = Date.FromFileTime(CLng(ReadValue(node, "time")))
                r.Snippet = ReadValue(node, "snippet")
                r.CacheUrl = ReadValue(node, "cache_url")
                list.Add(r)
            Next
            If list.Count > 0 Then _Results = list
        Catch ex As Exception
            UpdateLog("Search failed: " & _Query & " " & ex.ToString)
        End Try

        If QuitThread Then Exit Sub
        If _Context Is Nothing Then
            RaiseSearchComplete(Nothing)
        Else
            _Context.Post(AddressOf RaiseSearchComplete, Nothing)
        End If
    End Sub

    Private Sub RaiseSearchComplete(ByVal state As Object)
        If Not QuitThread Then RaiseEvent SearchComplete(_Query, Me)
    End Sub

    Private Shared Function ReadValue(ByVal node As Xml.XmlNode, ByVal name As String) As String
        Dim child As Xml.XmlNode = node.Item(name)
        If child Is Nothing Then Return ""
        Return child.InnerText
    End Function

End Class
