Imports TwitterVB2
Imports System.Xml
Imports System.Text
Imports System.Net
Imports System.IO

Public Class Home

    ''' <summary>
    ''' Replaced by a new, freshly authenticated instance in Load and in each of the status, refresh
    ''' and find handlers, so no handler depends on an earlier one having run.
    ''' </summary>
    Dim Twitter As TwitterAPI
    Dim ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Dim ConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    ''' <summary>
    ''' Field initializers run when Home is constructed, so Form1.tw must already hold the OAuth
    ''' token and secret before Home is first created; later changes in Form1 are not seen here.
    ''' </summary>
    Dim AuthToken As String = Form1.tw.OAuth_Token
    Dim AuthTokenSecret As String = Form1.tw.OAuth_TokenSecret
    ''' <summary>
    ''' Credentials for picture uploads are cached across clicks of the TwitPic button and cleared
    ''' only when the login dialog is cancelled.
    ''' </summary>
    Dim Username As String
    Dim UserPassword As String
    Dim PicLocation As String = Nothing
    Dim PicMessage As String = Nothing
    ''' <summary>
    ''' Once set to True it is never set back to False in this class, so after the first click the
    ''' login dialog is shown on every later click.
    ''' </summary>
    Dim Userinput As Boolean

    ''' <summary>
    ''' End stops the whole application, so closing this form also closes every other open form.
    ''' </summary>
    Private Sub Home_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub

    ''' <summary>
    ''' Unlike the button handlers, there is no Try here, so a failure to authenticate or to fetch
    ''' the timeline escapes from Load.
    ''' </summary>
    Private Sub Home_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Twitter = New TwitterAPI

        Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
        For Each Tweet As TwitterStatus In Twitter.HomeTimeline()

            ' Tweets are separated by runs of spaces, not line breaks, so the box holds one
            ' continuous stream of text.
            txtTweets.AppendText(Tweet.User.ScreenName & "  " & Tweet.Text & "              ")

        Next

        Timer1.Enabled = True
        ' Makes links in the text clickable, which raises the LinkClicked handler at the end of
        ' the class.
        txtTweets.DetectUrls = True

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' TimeOfDay is a Date, so it is converted to a string using the current culture's time
        ' format on each tick.
        lblTime.Text = TimeOfDay
    End Sub

    Private Sub btnTwit_Pic(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTwitPic.Click
        Dim LoginResult As DialogResult

        ' In Visual Basic, comparing a String with Nothing treats Nothing as an empty string, so
        ' empty credentials also trigger the login prompt.
        If Username = Nothing Or UserPassword = Nothing Then
            Userinput = True

        End If

        If Userinput = True Then

            MsgBox("To upload pictures via TwitPic, you will be required to login with username and password. Please note uploading pictures could take upto 90 seconds, please be patient..", MsgBoxStyle.Information, "TwitPic Login")

            ' LoginResult keeps its default value (DialogResult.None) when this branch is skipped,
            ' which the Cancel check below relies on.
            LoginResult = LoginForm1.ShowDialog
            If LoginResult = Windows.Forms.DialogResult.OK Then

                Username = LoginForm1.UsernameTextBox.Text
                UserPassword = LoginForm1.PasswordTextBox.Text

                If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    PicLocation = OpenFileDialog1.FileName
                    PicMessage = txtTwitPic.Text
                    ' An empty return means an unsupported extension, an error, or a response
                    ' whose status was not "ok"; only a returned media URL shows the completion
                    ' message.
                    If TwitPicUpload(PicLocation, txtTwitPic.Text, Username, UserPassword) <> String.Empty Then

                        MsgBox("Process Completed/Finished", MsgBoxStyle.Information, "TwitPic Upload")

                    End If

                End If

            End If

        End If


        ' Forgetting the credentials on Cancel makes the next click prompt again from empty
        ' values.
        If LoginResult = Windows.Forms.DialogResult.Cancel Then
            Username = Nothing
            UserPassword = Nothing

        End If

    End Sub

    Private Sub btnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.Click


        Try

            Twitter = New TwitterAPI

            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' The status label changes only if Update returns without throwing; any failure just
            ' shows the generic message.
            Twitter.Update(txtStatus.Text)

            lblStatus.Text = "Current Status: " & txtStatus.Text

        Catch

            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation, "Post Tweet")

        End Try

    End Sub

    Private Sub btnShowTweets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTweets.Click

        Try

            Twitter = New TwitterAPI

            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' Clearing first makes the refresh replace the text, whereas the find handler appends
            ' to whatever is already shown.
            txtTweets.Clear()
            For Each Tweet As TwitterStatus In Twitter.HomeTimeline()

                txtTweets.AppendText(Tweet.User.ScreenName & " " & Tweet.Text & "                ")
            Next
        Catch

            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation, "Refresh Tweets")

        End Try

    End Sub

    Private Sub btnFindTweet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindTweet.Click

        Try
            Twitter = New TwitterAPI

            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' Tweets are appended after the current text without clearing it; each ends with its
            ' CreatedAt and no separator, so consecutive tweets run together. Any exception, not
            ' only an unknown name, is reported as an unrecognised user.
            For Each Tweet As TwitterStatus In Twitter.UserTimeline(txtFind.Text)
                txtTweets.AppendText(Tweet.User.ScreenName & " " & Tweet.Text & " " & Tweet.CreatedAt)

            Next
        Catch

            MsgBox("Username not recognised, please try again..", MsgBoxStyle.Exclamation, "Unknown User")

        End Try

    End Sub

    Private Sub btnMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessages.Click
        ' Uses the default instance of Messages, so repeated clicks bring the same form forward
        ' rather than opening new ones.
        Messages.Show()
        Messages.Focus()


    End Sub

    ''' <summary>
    ''' Each control's MouseEnter puts a hint in the status strip and the matching MouseLeave clears
    ''' it.
    ''' </summary>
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
    ''' Builds a multipart/form-data POST by hand, sends it, and returns the media URL from the XML
    ''' reply, or an empty string on any failure or unsupported file type.
    ''' </summary>
    Public Function TwitPicUpload(ByVal Filename As String, ByVal Message As String, ByVal Username As String, ByVal Password As String) As String

        Dim Result As String = String.Empty

        Try
            Dim Contents As Byte() = File.ReadAllBytes(Filename)

            ' A new GUID makes a boundary string that is very unlikely to appear inside the image
            ' bytes or the text fields.
            Dim Boundary As String = Guid.NewGuid().ToString()

            Dim FileContents As String

            Dim Body_Start As String = String.Format("--{0}", Boundary)
            Dim Body_End As String = String.Format("--{0}--", Boundary)

            ' The upload address comes from the TwitPicUploadUrl application setting; if that key
            ' is missing, creating the request throws and the Catch below reports it.
            Dim req As HttpWebRequest = HttpWebRequest.Create(ConfigurationManager.AppSettings("TwitPicUploadUrl"))

            With req

                .PreAuthenticate = True
                ' Buffering lets the request be sent with the ContentLength set below, once the
                ' whole body has been written.
                .AllowWriteStreamBuffering = True
                .ContentType = String.Format("multipart/form-data; boundary={0}", Boundary)
                .Method = "POST"


            End With

            Dim MediaType As String = String.Empty

            ' ToUpper makes the match case-insensitive: "photo.Jpeg" becomes "PHOTO.JPEG" and maps
            ' to image/jpeg. Any other extension returns before anything is sent.
            If Filename.ToUpper.EndsWith(".GIF") Then
                MediaType = "image/gif"
            ElseIf Filename.ToUpper.EndsWith(".JPG") Then
                MediaType = "image/jpeg"
            ElseIf Filename.ToUpper.EndsWith(".JPEG") Then
                MediaType = "image/jpeg"
            ElseIf Filename.ToUpper.EndsWith(".PNG") Then
                MediaType = "image/png"
            Else
                Return String.Empty
            End If

            ' The filename field carries the full path exactly as chosen in the open-file dialog.
            Dim ContentDisposition As String = String.Format("Content-Disposition: file; name=""{0}""; filename=""{1}""", "media", Filename)

            ' ISO-8859-1 maps each byte 0 to 255 to exactly one character and back, so the image
            ' survives the trip through a string: byte 0xFF becomes 'ÿ' and is encoded back to
            ' 0xFF.
            FileContents = System.Text.Encoding.GetEncoding("iso-8859-1").GetString(Contents)


            Dim Request As New System.Text.StringBuilder

            With Request

                ' AppendLine uses Environment.NewLine, so on Windows each header and part is ended
                ' with CRLF, as multipart requires.
                .AppendLine(Body_Start)
                .AppendLine(ContentDisposition)
                .AppendLine(String.Format("Content-Type: {0}", MediaType))
                .AppendLine()
                .AppendLine(FileContents)

                .AppendLine(Body_Start)
                ' The username and password are sent as ordinary form fields in the same body as
                ' the image.
                .AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", "username"))
                .AppendLine()

                .AppendLine(Username)

                .AppendLine(Body_Start)
                .AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", "password"))
                .AppendLine()

                .AppendLine(Password)


                ' The message part is added only when there is text to send.
                If Not String.IsNullOrEmpty(Message) Then

                    .AppendLine(Body_Start)
                    .AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", "message"))
                    .AppendLine()

                    .AppendLine(Message)

                End If

                ' The boundary followed by two dashes marks the end of the multipart body.
                .AppendLine(Body_End)

                ' The text fields are encoded with ISO-8859-1 too; characters outside that set are
                ' replaced by the encoder's default fallback character.
                Dim PostContents As Byte() = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(Request.ToString())

                ' ContentLength must equal the number of bytes written below, or the request
                ' fails.
                req.ContentLength = PostContents.Length

                Using RequestStream As Stream = req.GetRequestStream()

                    RequestStream.Write(PostContents, 0, PostContents.Length)

                    Using WebResponse As HttpWebResponse = req.GetResponse()


                        Using myReader As New System.IO.StreamReader(WebResponse.GetResponseStream())

                            Dim responseString As String = myReader.ReadToEnd()
                            Dim XMLDoc As New XmlDocument

                            ' The reply is expected to contain an rsp element with a status
                            ' attribute. If rsp is missing, BaseNode is Nothing and the
                            ' NullReferenceException is caught below.
                            XMLDoc.LoadXml(responseString)

                            Dim BaseNode As XmlNode = XMLDoc.SelectSingleNode("//rsp")

                            If BaseNode.Attributes("status").Value = "ok" Then

                                Result = XMLDoc.SelectSingleNode("//mediaurl").InnerText

                            End If

                        End Using

                    End Using

                End Using

            End With

        Catch ex As Exception

            ' Every failure shows this same message, and Result is still empty because it is set
            ' only after a successful reply.
            MsgBox("An Error occured, please check username / password and try again", MsgBoxStyle.Exclamation, "TwitPic error")

        End Try

        Return Result

    End Function

    Private Sub txtTweets_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtTweets.LinkClicked
        ' UriBuilder adds an http scheme to link text that has none. Only http and https links are
        ' opened, with the system's default handler.
        Dim Link As Uri = New UriBuilder(e.LinkText).Uri
        If Link.Scheme = Uri.UriSchemeHttp Or Link.Scheme = Uri.UriSchemeHttps Then Process.Start(Link.AbsoluteUri)

    End Sub
End Class
