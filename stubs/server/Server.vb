' Stand-in for the briraren web service, which can't be had here. A HttpListener on the port given as the
' first argument answers auth.php, post.php and mymusic.php for any host name, so the program reaches it
' through http_proxy. Accounts and tracks live in memory while it runs.
Public Module Server
    Private ReadOnly Passwords As New Dictionary(Of String, String)
    Private ReadOnly Tracks As New Dictionary(Of String, List(Of Specialized.NameValueCollection))

    Sub Main(ByVal args() As String)
        Start(CInt(args(0)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(ByVal port As Integer)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Dim worker As New Threading.Thread(Sub()
                                             Do
                                                 Answer(listener.GetContext())
                                             Loop
                                         End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Function LoggedIn(ByVal user As String, ByVal password As String) As Boolean
        Return user IsNot Nothing AndAlso Passwords.ContainsKey(user) AndAlso Passwords(user) = password
    End Function

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim query = context.Request.QueryString
        Dim answer As String = "NO"
        SyncLock Passwords
            Select Case context.Request.Url.AbsolutePath
                Case "/auth.php"
                    Dim user As String = query("username")
                    If query("add") = "YES" Then
                        If user IsNot Nothing AndAlso Not Passwords.ContainsKey(user) Then
                            Passwords(user) = query("password")
                            answer = "YES"
                        End If
                    ElseIf LoggedIn(user, query("password")) Then
                        answer = "YES"
                    End If
                Case "/post.php"
                    Dim form = Web.HttpUtility.ParseQueryString(New IO.StreamReader(context.Request.InputStream).ReadToEnd())
                    Dim posted As New SortedDictionary(Of Integer, Specialized.NameValueCollection)
                    For Each key As String In form.AllKeys
                        Dim field = System.Text.RegularExpressions.Regex.Match(key, "^tracks\[(\d+)\]\[(\w+)\]$")
                        If field.Success Then
                            Dim index As Integer = CInt(field.Groups(1).Value)
                            If Not posted.ContainsKey(index) Then posted(index) = New Specialized.NameValueCollection
                            posted(index)(field.Groups(2).Value) = form(key)
                        End If
                    Next
                    Tracks(form("id")) = posted.Values.ToList()
                    answer = "YES"
                Case "/mymusic.php"
                    Dim user As String = query("user")
                    If LoggedIn(user, query("password")) Then
                        answer = "<html><body><h1>Music of " & Web.HttpUtility.HtmlEncode(user) & "</h1><ol>" & vbLf
                        If Tracks.ContainsKey(user) Then
                            For Each track In Tracks(user).OrderByDescending(Function(t) CInt(t("play")))
                                answer &= String.Format("<li>{0} - {1} ({2}): played {3} times, rated {4}</li>" & vbLf,
                                    Web.HttpUtility.HtmlEncode(track("artist")), Web.HttpUtility.HtmlEncode(track("name")),
                                    Web.HttpUtility.HtmlEncode(track("album")), track("play"), track("rating"))
                            Next
                        End If
                        answer &= "</ol></body></html>" & vbLf
                        context.Response.ContentType = "text/html"
                    End If
            End Select
        End SyncLock
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(answer)
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub
End Module
