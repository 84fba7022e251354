' Stand-in for Twitter's API, its OAuth PIN sign-in and TwitPic, none of which can be had here. It
' listens on http://localhost:PORT/ (the port from the command line), reads its accounts from
' accounts.txt beside it (screen name, TwitPic password, then the screen names it follows) and keeps
' tokens, statuses, direct messages and pictures in memory while it runs.
Module Server
    Class Account
        Public Name, Password As String
        Public Follows As String()
    End Class

    Class Grant
        Public ConsumerKey, Pin As String
        Public Account As Account
    End Class

    Class Post
        Public Author, Recipient, Text As String
        Public CreatedAt As Date = Date.UtcNow
    End Class

    ReadOnly Latin1 As Encoding = Encoding.GetEncoding("iso-8859-1")
    ReadOnly Accounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    ReadOnly RequestTokens As New Dictionary(Of String, Grant)
    ReadOnly AccessTokens As New Dictionary(Of String, Grant)
    ReadOnly Statuses As New List(Of Post)
    ReadOnly Messages As New List(Of Post)
    ReadOnly Pictures As New List(Of Byte())

    Sub Main(ByVal Args As String())
        For Each Line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
            Dim Words = Line.Split(" "c)
            Accounts(Words(0)) = New Account With {.Name = Words(0), .Password = Words(1), .Follows = Words.Skip(2).ToArray()}
        Next
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://localhost:" & Args(0) & "/")
        Listener.Start()
        Console.WriteLine("Listening on http://localhost:{0}/", Args(0))
        Do
            Dim Context = Listener.GetContext()
            Try
                Handle(Context.Request, Context.Response)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Try
                    Reply(Context.Response, 500, ex.Message)
                Catch Closed As ObjectDisposedException
                End Try
            End Try
        Loop
    End Sub

    Sub Handle(ByVal Request As HttpListenerRequest, ByVal Response As HttpListenerResponse)
        Dim Reader As New MemoryStream
        Request.InputStream.CopyTo(Reader)
        Dim Body = Reader.ToArray()
        Dim Site = "http://" & Request.Url.Authority & "/"
        Dim Path = Request.Url.AbsolutePath
        If Path = "/twitpic/upload" Then Upload(Response, Site, Request.ContentType, Latin1.GetString(Body)) : Return
        If Path.StartsWith("/twitpic/") Then
            Dim Id As Integer
            If Not Integer.TryParse(Path.Substring(9), Id) OrElse Id >= Pictures.Count Then Reply(Response, 404, "No such picture") : Return
            Response.OutputStream.Write(Pictures(Id), 0, Pictures(Id).Length)
            Response.Close()
            Return
        End If

        Dim Form = HttpUtility.ParseQueryString(Request.Url.Query)
        Form.Add(HttpUtility.ParseQueryString(Encoding.UTF8.GetString(Body)))
        Dim OAuth As New NameValueCollection
        For Each Pair As Match In Regex.Matches(If(Request.Headers("Authorization"), ""), "(\w+)=""([^""]*)""")
            OAuth(Pair.Groups(1).Value) = Uri.UnescapeDataString(Pair.Groups(2).Value)
        Next
        Dim Grant As Grant = Nothing

        Select Case Path
            Case "/oauth/request_token"
                Dim Token = NewToken()
                RequestTokens(Token) = New Grant With {.ConsumerKey = OAuth("oauth_consumer_key")}
                Console.WriteLine("Sign-in page: {0}oauth/authorize?oauth_token={1}", Site, Token)
                ' The token secret is random and never looked at again, because this stub checks
                ' no signatures.
                Reply(Response, 200, "oauth_token=" & Token & "&oauth_token_secret=" & NewToken())
            Case "/oauth/authorize"
                If Not RequestTokens.TryGetValue(If(Form("oauth_token"), ""), Grant) Then Reply(Response, 404, "Unknown request token") : Return
                Dim Account As Account = Nothing
                If Accounts.TryGetValue(If(Form("screen_name"), ""), Account) AndAlso Account.Password = Form("password") Then
                    Grant.Account = Account
                    Grant.Pin = New Random().Next(1000000, 10000000).ToString()
                    Reply(Response, 200, "<html><body><p>Your PIN is <b id=""pin"">" & Grant.Pin & "</b></p></body></html>", "text/html")
                Else
                    Reply(Response, 200, "<html><body><form method=""post"" action=""/oauth/authorize"">" & If(Request.HttpMethod = "POST", "<p>Wrong screen name or password.</p>", "") &
                          "<input type=""hidden"" name=""oauth_token"" value=""" & Form("oauth_token") & """>Screen name <input name=""screen_name""> Password <input type=""password"" name=""password""> <input type=""submit"" value=""Sign in""></form></body></html>", "text/html")
                End If
            Case "/oauth/access_token"
                If Not RequestTokens.TryGetValue(If(Form("oauth_token"), ""), Grant) OrElse Grant.Pin Is Nothing OrElse Grant.Pin <> Form("oauth_verifier") Then Reply(Response, 401, "Wrong PIN") : Return
                RequestTokens.Remove(Form("oauth_token"))
                Dim Token = NewToken()
                AccessTokens(Token) = Grant
                Reply(Response, 200, "oauth_token=" & Token & "&oauth_token_secret=" & NewToken() & "&screen_name=" & Grant.Account.Name)
            Case Else
                ' Only the access token and consumer key are compared here; no OAuth signature,
                ' nonce, timestamp or token secret is checked, whereas Twitter refuses any request
                ' whose signature does not verify.
                If Not AccessTokens.TryGetValue(If(OAuth("oauth_token"), ""), Grant) OrElse Grant.ConsumerKey <> OAuth("oauth_consumer_key") Then Reply(Response, 401, "Not signed in") : Return
                Answer(Response, Path, Form, Grant.Account)
        End Select
    End Sub

    Sub Answer(ByVal Response As HttpListenerResponse, ByVal Path As String, ByVal Form As NameValueCollection, ByVal Caller As Account)
        Dim Followers = Accounts.Values.Where(Function(A) A.Follows.Contains(Caller.Name, StringComparer.OrdinalIgnoreCase))
        Select Case Path
            Case "/statuses/home_timeline.xml"
                ' Every matching status is returned, newest first, with no paging, whereas
                ' Twitter's home_timeline gives at most 20 by default.
                Reply(Response, 200, Timeline(Statuses.Where(Function(S) S.Author = Caller.Name OrElse Caller.Follows.Contains(S.Author))))
            Case "/statuses/user_timeline.xml"
                Dim Account = Caller
                If Form("screen_name") IsNot Nothing AndAlso Not Accounts.TryGetValue(Form("screen_name"), Account) Then Reply(Response, 404, "Unknown user") : Return
                Reply(Response, 200, Timeline(Statuses.Where(Function(S) S.Author = Account.Name)))
            Case "/statuses/update.xml"
                Statuses.Add(New Post With {.Author = Caller.Name, .Text = Form("status")})
                Reply(Response, 200, Timeline(Statuses.Skip(Statuses.Count - 1)))
            Case "/statuses/followers.xml"
                Reply(Response, 200, <users><%= From A In Followers Select <user><screen_name><%= A.Name %></screen_name></user> %></users>.ToString())
            Case "/direct_messages.xml"
                Reply(Response, 200, <direct-messages><%= From M In Messages.AsEnumerable().Reverse() Where M.Recipient = Caller.Name
                                                          Select <direct_message><text><%= M.Text %></text><created_at><%= M.CreatedAt %></created_at>
                                                                     <sender><screen_name><%= M.Author %></screen_name></sender></direct_message> %></direct-messages>.ToString())
            Case "/direct_messages/new.xml"
                Dim Recipient = Followers.FirstOrDefault(Function(A) String.Equals(A.Name, Form("screen_name"), StringComparison.OrdinalIgnoreCase))
                If Recipient Is Nothing Then Reply(Response, 403, "You can only send direct messages to your followers") : Return
                Messages.Add(New Post With {.Author = Caller.Name, .Recipient = Recipient.Name, .Text = Form("text")})
                Reply(Response, 200, "<direct_message />")
            Case Else
                Reply(Response, 404, "Not found")
        End Select
    End Sub

    ''' <summary>
    ''' Reads the multipart body as Home.TwitPicUpload writes it: Latin-1 text whose lines end in
    ''' the client's own newline, the picture's bytes standing as they are in the "media" part.
    ''' </summary>
    Sub Upload(ByVal Response As HttpListenerResponse, ByVal Site As String, ByVal ContentType As String, ByVal Body As String)
        Dim Boundary = "--" & ContentType.Substring(ContentType.IndexOf("boundary=") + 9)
        Dim NewLine = If(Body.StartsWith(Boundary & vbCrLf), vbCrLf, vbLf)
        Dim Parts As New Dictionary(Of String, String)
        For Each Part In (NewLine & Body).Split({NewLine & Boundary}, StringSplitOptions.None)
            Dim HeadEnd = Part.IndexOf(NewLine & NewLine)
            If HeadEnd > 0 Then Parts(Regex.Match(Part.Substring(0, HeadEnd), " name=""(\w+)""").Groups(1).Value) = Part.Substring(HeadEnd + 2 * NewLine.Length)
        Next
        Dim Account As Account = Nothing
        If Not Parts.ContainsKey("media") OrElse Not Accounts.TryGetValue(If(Parts("username"), ""), Account) OrElse Account.Password <> Parts("password") Then
            Reply(Response, 401, "<rsp stat=""fail""><err code=""1001"" msg=""Invalid twitter username or password"" /></rsp>")
            Return
        End If
        Pictures.Add(Latin1.GetBytes(Parts("media")))
        Dim Id = Pictures.Count - 1
        Dim MediaUrl = Site & "twitpic/" & Id
        Dim Message As String = Nothing
        Parts.TryGetValue("message", Message)
        ' TwitPic's upload method only stored the picture, but this stub also posts the message
        ' and media link as a status of the account, as TwitPic's uploadAndPost would.
        Statuses.Add(New Post With {.Author = Account.Name, .Text = (Message & " " & MediaUrl).Trim()})
        Reply(Response, 200, <rsp status="ok"><mediaid><%= Id %></mediaid><mediaurl><%= MediaUrl %></mediaurl></rsp>.ToString())
    End Sub

    Function Timeline(ByVal Posts As IEnumerable(Of Post)) As String
        Return <statuses><%= From S In Posts.Reverse() Select <status><created_at><%= S.CreatedAt %></created_at><text><%= S.Text %></text>
                                                                  <user><screen_name><%= S.Author %></screen_name></user></status> %></statuses>.ToString()
    End Function

    Function NewToken() As String
        Return Guid.NewGuid().ToString("N")
    End Function

    Sub Reply(ByVal Response As HttpListenerResponse, ByVal Status As Integer, ByVal Text As String, Optional ByVal ContentType As String = "text/xml; charset=utf-8")
        Dim Bytes = Encoding.UTF8.GetBytes(Text)
        Response.StatusCode = Status
        Response.ContentType = ContentType
        Response.OutputStream.Write(Bytes, 0, Bytes.Length)
        Response.Close()
    End Sub
End Module
