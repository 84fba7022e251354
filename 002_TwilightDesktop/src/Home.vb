Imports TwitterVB2
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Xml

''' <summary>
''' Shows the signed-in account's Twitter home timeline in a rich text box when the form loads, and
''' lets the user post a status, refresh the timeline, list a named user's tweets, open the messages
''' form and upload an image to TwitPic. Each Twitter action makes a new TwitterAPI object and signs
''' it in with the consumer pair and the token pair copied from Form1.tw. It stores that object in
''' the shared Twitter field. The TwitPic path runs from the button handler through a login dialog
''' and a file dialog into TwitPicUpload, which returns the media URL or an empty string. Mouse
''' enter and leave handlers set and clear hints in the status strip.
''' </summary>
Public Class Home

    Dim Twitter As TwitterVB2.TwitterAPI

    Dim ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Dim ConsumerSecret As String = "YOUR_CONSUMER_SECRET"

    ''' <summary>
    ''' These initializers run when Home is constructed, so Form1.tw must already hold its OAuth
    ''' token and secret by then; later changes to Form1.tw do not reach these fields.
    ''' </summary>
    Dim AuthToken As String = Form1.tw.OAuth_Token
    Dim AuthTokenSecret As String = Form1.tw.OAuth_TokenSecret

    Dim Username As String
    Dim UserPassword As String
    Dim PicLocation As String = Nothing
    Dim PicMessage As String = Nothing
    Dim Userinput As Boolean

    ''' <summary>
    ''' End stops the whole application, so closing this form also closes any other open form, such
    ''' as Messages.
    ''' </summary>
    Private Sub Home_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        End
    End Sub

    Private Sub Home_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Twitter = New TwitterVB2.TwitterAPI
        ' Unlike the button handlers, Load has no Try, so a failure while signing in or fetching
        ' the timeline is not caught here.
        Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
        For Each tweet In Twitter.HomeTimeline()
            txtTweets.AppendText(tweet.User.ScreenName & "-- " & tweet.Text & ControlChars.CrLf & ControlChars.CrLf)
        Next

        ' The clock starts only after the first timeline fetch finishes, and DetectUrls makes
        ' links in the tweets clickable, which feeds txtTweets_LinkClicked.
        Timer1.Enabled = True
        txtTweets.DetectUrls = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' TimeOfDay is a Date, and assigning it to Text turns it into the current culture's time
        ' string on every tick.
        lblTime.Text = TimeOfDay
    End Sub

    Private Sub btnTwit_Pic(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTwitPic.Click
        MsgBox("To upload pictures via TwitPic, you will be required to login with username and password. Bitmap format currently unsupported. Please note uploading pictures could take upto 90 seconds, please be patient.. ", MsgBoxStyle.Information, "TwitPic Login")
        Dim LoginResult As DialogResult = LoginForm1.ShowDialog()
        ' Only OK continues; if the file dialog is then cancelled, nothing is uploaded but the
        ' credentials stay in the fields.
        If LoginResult = DialogResult.OK Then
            Username = LoginForm1.UsernameTextBox.Text
            UserPassword = LoginForm1.PasswordTextBox.Text
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                PicLocation = OpenFileDialog1.FileName
                PicMessage = txtTwitPic.Text
                ' TwitPicUpload returns an empty string for an unsupported extension, a failed
                ' request or a reply whose status is not ok, so the completion message appears
                ' only when a media URL came back.
                If TwitPicUpload(PicLocation, txtTwitPic.Text, Username, UserPassword) <> String.Empty Then
                    MsgBox("Process Completed/Finished", MsgBoxStyle.Information, "TwitPic Upload")
                End If
            End If
        End If
        ' Cancel clears the stored credentials; any other dialog result leaves them as they were.
        If LoginResult = DialogResult.Cancel Then
            Username = Nothing
            UserPassword = Nothing
        End If
    End Sub

    Private Sub btnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.Click
        Try
            Twitter = New TwitterVB2.TwitterAPI
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
            Twitter.Update(txtStatus.Text)
            lblStatus.Text = "Current Status: " & txtStatus.Text
        Catch
            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation, "Post Tweet")
        End Try
    End Sub

    Private Sub btnShowTweets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTweets.Click
        'Update Home timeline to see your friends status.
        Try
            Twitter = New TwitterVB2.TwitterAPI
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
            ' Refresh clears the box before appending and joins name and text with a space, while
            ' the find handler appends after existing content and uses "-- ".
            txtTweets.Clear()
            For Each tweet In Twitter.HomeTimeline()
                'Updating the textbox
                txtTweets.AppendText(tweet.User.ScreenName & " " & tweet.Text & ControlChars.CrLf & ControlChars.CrLf)
            Next
        Catch
            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Refresh Tweets")
        End Try
    End Sub

    Private Sub btnFindTweet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindTweet.Click
        Try
            Twitter = New TwitterVB2.TwitterAPI
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
            ' The catch covers every exception in this block, so any failure, not only an unknown
            ' name, shows the unknown-user message.
            For Each tweet In Twitter.UserTimeline(txtFind.Text)
                txtTweets.AppendText(tweet.User.ScreenName & "-- " & tweet.Text & "<Posted at>: " & tweet.CreatedAt & ControlChars.CrLf & ControlChars.CrLf)
            Next
        Catch
            MsgBox("Username not recognised, please try again..", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Unknown User")
        End Try
    End Sub

    Private Sub btnMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessages.Click
        ' Focus after Show brings the form forward when it is already open.
        Messages.Show()
        Messages.Focus()
    End Sub

    Private Sub txtTwitPic_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTwitPic.MouseEnter
        ToolStripStatusLabel1.Text = "Here you can upload comments when posting TwitPics"
    End Sub

    Private Sub txtTwitPic_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTwitPic.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnTwitPic_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTwitPic.MouseEnter
        ToolStripStatusLabel1.Text = "Click to upload pictures to TwitPic"
    End Sub

    Private Sub btnTwitPic_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTwitPic.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnStatus_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnStatus_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.MouseEnter
        ToolStripStatusLabel1.Text = "Click to post your tweet."
    End Sub

    Private Sub btnShowTweets_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTweets.MouseEnter
        ToolStripStatusLabel1.Text = "Refresh tweets posted by your friends."
    End Sub

    Private Sub btnShowTweets_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTweets.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnFindTweet_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindTweet.MouseEnter
        ToolStripStatusLabel1.Text = "Find tweets from a specific person."
    End Sub

    Private Sub btnFindTweet_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindTweet.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnMessages_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessages.MouseEnter
        ToolStripStatusLabel1.Text = "Bring up Messaging options!"
    End Sub

    Private Sub btnMessages_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessages.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    ''' <summary>
    ''' Reads the whole file, builds the multipart body as one string, posts it to the URL in the
    ''' TwitPicUploadUrl app setting and parses the XML reply; any exception shows a message box and
    ''' the function returns whatever MediaUrl holds, which is empty unless the reply was parsed as
    ''' ok.
    ''' </summary>
    Function TwitPicUpload(ByVal Filename As String, ByVal Message As String, ByVal Username As String, ByVal Password As String) As String
        Dim MediaUrl = String.Empty

        Try

            Dim File = IO.File.ReadAllBytes(Filename) ' Get the file to upload, Return it as ByteData.
            ' For a boundary "abc", parts start with "--abc" and the body ends with "--abc--"; a
            ' fresh GUID makes it unlikely that the text appears inside the image bytes.
            Dim Boundary = Guid.NewGuid().ToString() ' Generate Boundary
            Dim BoundaryStart = String.Format("--{0}", Boundary)
            Dim BoundaryEnd = String.Format("--{0}--", Boundary)
            Dim WebRequest = CType(Net.HttpWebRequest.Create(ConfigurationManager.AppSettings("TwitPicUploadUrl")), Net.HttpWebRequest)

            With WebRequest
                .PreAuthenticate = True
                .AllowWriteStreamBuffering = True
                .ContentType = String.Format("multipart/form-data; boundary={0}", Boundary)
                .Method = "POST"
            End With

            Dim ContentType = String.Empty

            ' ToUpper makes the check case-insensitive, so "photo.Jpg" becomes ".JPG" and maps to
            ' image/jpeg; any other extension, such as .bmp, returns empty before any network
            ' call.
            If Filename.ToUpper.EndsWith(".GIF") Then
                ContentType = "image/gif"
            ElseIf Filename.ToUpper.EndsWith(".JPG") Then
                ContentType = "image/jpeg"
            ElseIf Filename.ToUpper.EndsWith(".JPEG") Then
                ContentType = "image/jpeg"
            ElseIf Filename.ToUpper.EndsWith(".PNG") Then
                ContentType = "image/png"
            Else
                Return String.Empty
            End If

            Dim ContentDisposition = String.Format("Content-Disposition: file; name=""{0}""; filename=""{1}""", "media", Filename)
            ' ISO-8859-1 maps each byte 0 to 255 to exactly one character and back, so this string
            ' turns into the original file bytes again when it is re-encoded with the same
            ' encoding at the GetBytes call; byte 0xFF becomes 'ÿ' and then 0xFF again.
            Dim ImageString = System.Text.Encoding.GetEncoding("iso-8859-1").GetString(File)
            Dim SB As New StringBuilder

            With SB
                ' AppendLine ends each line with Environment.NewLine, which is CRLF on Windows,
                ' and the empty AppendLine gives the blank line that separates a part's headers
                ' from its content.
                .AppendLine(BoundaryStart)
                .AppendLine(ContentDisposition)
                .AppendLine(String.Format("Content-Type: {0}", ContentType))
                .AppendLine()
                .AppendLine(ImageString)

                .AppendLine(BoundaryStart)
                .AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", "username"))
                .AppendLine()
                .AppendLine(Username)

                .AppendLine(BoundaryStart)
                .AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", "password"))
                .AppendLine()
                .AppendLine(Password)

                ' The message part is sent only when the caption has text; the username and
                ' password parts are always sent.
                If Not String.IsNullOrEmpty(Message) Then
                    .AppendLine(BoundaryStart)
                    .AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", "message"))
                    .AppendLine()
                    .AppendLine(Message)
                End If

                .AppendLine(BoundaryEnd)

                ' The length is set from the encoded byte count before the request stream is
                ' opened, because HttpWebRequest needs ContentLength fixed before the body is
                ' written.
                Dim Content = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(SB.ToString)

                WebRequest.ContentLength = Content.Length

                Using WebStream = WebRequest.GetRequestStream
                    WebStream.Write(Content, 0, Content.Length)

                    Using Response = CType(WebRequest.GetResponse, Net.HttpWebResponse)
                        Using Reader = New StreamReader(Response.GetResponseStream)
                            Dim XMLString = Reader.ReadToEnd
                            Dim XML = New XmlDocument
                            ' With no resolver, loading the reply does not fetch external DTDs or
                            ' entities.
                            XML.XmlResolver = Nothing
                            XML.LoadXml(XMLString)
                            Dim Msg = XML.SelectSingleNode("//rsp")
                            ' MediaUrl gets the mediaurl text only when the rsp element's status
                            ' attribute is "ok"; otherwise it stays empty.
                            If Msg.Attributes("status").Value = "ok" Then
                                MediaUrl = XML.SelectSingleNode("//mediaurl").InnerText
                            End If
                        End Using
                    End Using
                End Using
            End With

        Catch ex As Exception
            MsgBox("An Error occured, please check username / password and try again", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "TwitPic error")
        End Try
        Return MediaUrl
    End Function

    Private Sub txtTweets_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtTweets.LinkClicked
        ' UriBuilder adds http to link text that has no scheme, and only http and https links are
        ' passed to Process.Start, which opens them in the default handler.
        Dim Link = New UriBuilder(e.LinkText).Uri
        If Link.Scheme = Uri.UriSchemeHttp Or Link.Scheme = Uri.UriSchemeHttps Then Process.Start(Link.AbsoluteUri)
    End Sub
End Class
