' Stand-in for the TwitterVB2 library, which no registry serves. It holds only the members that the
' forms call; each call is an HTTP request to the stand-in Twitter server (stubs/TwitterServer) at the
' address in the appSettings key TwitterApiUrl of the running program's config, carrying the consumer
' key and the access token. A refused request throws a WebException.
Public Class TwitterAPI
    Public Property OAuth_Token As String
    Public Property OAuth_TokenSecret As String
    Private ConsumerKey As String
    Private RequestToken As String

    ''' <summary>
    ''' ConsumerSecret is ignored and no request is ever signed, whereas TwitterVB2 signs each OAuth
    ''' request with the consumer and token secrets.
    ''' </summary>
    Public Function GetAuthorizationLink(ByVal ConsumerKey As String, ByVal ConsumerSecret As String) As String
        Me.ConsumerKey = ConsumerKey
        RequestToken = Fields(Send("oauth/request_token", ""))("oauth_token")
        Return ConfigurationManager.AppSettings("TwitterApiUrl") & "oauth/authorize?oauth_token=" & RequestToken
    End Function

    Public Function ValidatePIN(ByVal PIN As String) As Boolean
        If RequestToken Is Nothing Then Return False
        Try
            Dim Answer = Fields(Send("oauth/access_token", "oauth_token=" & RequestToken & "&oauth_verifier=" & Uri.EscapeDataString(PIN)))
            OAuth_Token = Answer("oauth_token")
            OAuth_TokenSecret = Answer("oauth_token_secret")
            Return True
        Catch ex As WebException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ConsumerSecret is ignored here, and the token secret is only stored; neither ever goes into
    ''' a request.
    ''' </summary>
    Public Sub AuthenticateWith(ByVal ConsumerKey As String, ByVal ConsumerSecret As String, ByVal Token As String, ByVal TokenSecret As String)
        Me.ConsumerKey = ConsumerKey
        OAuth_Token = Token
        OAuth_TokenSecret = TokenSecret
    End Sub

    Public Function HomeTimeline() As List(Of TwitterStatus)
        Return Statuses(Send("statuses/home_timeline.xml", Nothing))
    End Function

    Public Function UserTimeline(Optional ByVal ScreenName As String = Nothing) As List(Of TwitterStatus)
        Return Statuses(Send("statuses/user_timeline.xml" & If(ScreenName Is Nothing, "", "?screen_name=" & Uri.EscapeDataString(ScreenName)), Nothing))
    End Function

    Public Sub Update(ByVal Text As String)
        Send("statuses/update.xml", "status=" & Uri.EscapeDataString(Text))
    End Sub

    Public Function Followers() As List(Of TwitterUser)
        Return (From User In XElement.Parse(Send("statuses/followers.xml", Nothing)).<user>
                Select New TwitterUser With {.ScreenName = User.<screen_name>.Value}).ToList()
    End Function

    Public Function DirectMessages() As List(Of TwitterDirectMessage)
        Return (From Message In XElement.Parse(Send("direct_messages.xml", Nothing)).<direct_message>
                Select New TwitterDirectMessage With {.Text = Message.<text>.Value, .CreatedAt = CDate(Message.<created_at>(0)),
                    .Sender = New TwitterUser With {.ScreenName = Message.<sender>.<screen_name>.Value}}).ToList()
    End Function

    Public Sub SendDirectMessage(ByVal ScreenName As String, ByVal Text As String)
        Send("direct_messages/new.xml", "screen_name=" & Uri.EscapeDataString(ScreenName) & "&text=" & Uri.EscapeDataString(Text))
    End Sub

    Private Function Statuses(ByVal Xml As String) As List(Of TwitterStatus)
        Return (From Status In XElement.Parse(Xml).<status>
                Select New TwitterStatus With {.Text = Status.<text>.Value, .CreatedAt = CDate(Status.<created_at>(0)),
                    .User = New TwitterUser With {.ScreenName = Status.<user>.<screen_name>.Value}}).ToList()
    End Function

    Private Function Fields(ByVal Answer As String) As Dictionary(Of String, String)
        Return Answer.Split("&"c).Select(Function(Field) Field.Split("="c)).ToDictionary(Function(Pair) Pair(0), Function(Pair) Uri.UnescapeDataString(Pair(1)))
    End Function

    ''' <summary>
    ''' GETs the path, or POSTs the form-encoded Body to it when Body is not Nothing.
    ''' </summary>
    Private Function Send(ByVal Path As String, ByVal Body As String) As String
        Using Client As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Client.Headers("Authorization") = String.Format("OAuth oauth_consumer_key=""{0}"", oauth_token=""{1}""", Uri.EscapeDataString(If(ConsumerKey, "")), Uri.EscapeDataString(If(OAuth_Token, "")))
            Dim Url = ConfigurationManager.AppSettings("TwitterApiUrl") & Path
            If Body Is Nothing Then Return Client.DownloadString(Url)
            Client.Headers("Content-Type") = "application/x-www-form-urlencoded"
            Return Client.UploadString(Url, Body)
        End Using
    End Function
End Class

Public Class TwitterStatus
    Public Property User As TwitterUser
    Public Property Text As String
    Public Property CreatedAt As Date
End Class

Public Class TwitterUser
    Public Property ScreenName As String
End Class

Public Class TwitterDirectMessage
    Public Property Sender As TwitterUser
    Public Property Text As String
    Public Property CreatedAt As Date
End Class
