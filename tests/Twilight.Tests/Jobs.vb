''' <summary>
''' One test a job, then the error paths that the jobs rest on, for each of the two programs, through
''' the program's own forms as a person would use them.
''' </summary>
Public Class Jobs
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' Appends the first 8 hex digits of a fresh GUID, so a text like "first" turns into "first"
    ''' plus a space and 8 random hex digits, and no status or message can match one left on the
    ''' shared server by an earlier test or run.
    ''' </summary>
    Shared Function Unique(ByVal Text As String) As String
        Return Text & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Posts from a separate Driver run, with its own thread and default forms, so a caller that is
    ''' already signed in keeps its own forms and sign-in.
    ''' </summary>
    Shared Sub Post(ByVal Program As String, ByVal Account As String, ByVal Status As String)
        Driver.Run(Program, Sub(Run)
                                Run.SignIn(Account)
                                Run.Control("Home", "txtStatus").Text = Status
                                Run.Click("Home", "btnStatus")
                            End Sub)
    End Sub

    ''' <summary>
    ''' Signs in as Account in a fresh run and returns the text that Messages shows after receiving.
    ''' </summary>
    Shared Function ShownMessages(ByVal Program As String, ByVal Account As String) As String
        Dim Shown As String = Nothing
        Driver.Run(Program, Sub(Run)
                                Run.SignIn(Account)
                                Run.Click("Home", "btnMessages")
                                ' Receiving twice means that if a repeat fetch appended a second
                                ' copy instead of replacing the text, the callers' Assert.Single
                                ' checks would fail.
                                Run.Click("Messages", "btnRecieveMessage")
                                Run.Click("Messages", "btnRecieveMessage")
                                Shown = Run.Control("Messages", "txtMessages").Text
                            End Sub)
        Return Shown
    End Function

    ''' <summary>
    ''' The content is always the same small PNG whatever the extension, so a ".bmp" file differs
    ''' from a ".png" one only in its name, and any refusal of it can come only from the file name.
    ''' </summary>
    Shared Function NewPicture(ByVal Extension As String) As String
        Dim Path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & Extension)
        Using Picture As New Drawing.Bitmap(3, 2)
            Picture.SetPixel(1, 1, Drawing.Color.OrangeRed)
            Picture.Save(Path, Drawing.Imaging.ImageFormat.Png)
        End Using
        Return Path
    End Function

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub SignInWithThePinFromTheSignInPage(ByVal Program As String)
        ' Uses the PIN from the sign-in page twice: the server drops the request token only when a
        ' PIN matches, so the right PIN still works after the wrong one has been refused.
        Driver.Run(Program, Sub(Run)
                                Dim Pin = Run.GetPin("alice")
                                ' An extra digit makes a PIN that can never equal the issued one,
                                ' so validation must fail with the "Authenticate Error" dialog and
                                ' leave Form1 open.
                                Run.Control("Form1", "TextBox1").Text = Pin & "0"
                                Assert.Equal({"Authenticate Error"}, Run.Click("Form1", "btnValidate"))
                                Assert.True(Run.Form("Form1").Visible)
                                Run.Control("Form1", "TextBox1").Text = Pin
                                ' The right PIN must give exactly one "OAuth Status" dialog, then
                                ' hide Form1 and show Home.
                                Assert.Equal({"OAuth Status"}, Run.Click("Form1", "btnValidate"))
                                Assert.False(Run.Form("Form1").Visible)
                                Assert.True(Run.Form("Home").Visible)
                            End Sub)
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub HomeShowsFollowedStatusesOnOpenAndOnRefresh(ByVal Program As String)
        Dim First = Unique("first"), Second = Unique("second")
        ' Bob's status is posted before alice signs in, so it must already be shown when Home
        ' opens, with no refresh.
        Post(Program, "bob", First)
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("alice")
                                Dim Tweets = CType(Run.Control("Home", "txtTweets"), RichTextBox)
                                Dim Opened = Tweets.Text
                                Assert.Contains("bob", Opened)
                                Assert.Contains(First, Opened)
                                Run.Click("Home", "btnShowTweets")
                                ' Splitting on the status text gives one more piece than it has
                                ' occurrences: one copy gives 2 pieces and a count of 1, while an
                                ' appended second copy would give 3 pieces and fail.
                                Assert.Equal(1, Split(Tweets.Text, First).Length - 1)
                                ' The same line count before and after the refresh shows that the
                                ' refresh replaced the text rather than adding to it.
                                Assert.Equal(Opened.Split(ControlChars.Lf).Length, Tweets.Text.Split(ControlChars.Lf).Length)
                                ' Mono throws from Process.Start for any link, so a link that is passed on fails here.
                                Tweets.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tweets, {New LinkClickedEventArgs("file://" & NewPicture(".png"))})
                                ' Runs a nested Driver run on another thread while this thread
                                ' waits for it; Home here must show the new status only after the
                                ' next refresh.
                                Post(Program, "bob", Second)
                                Run.Click("Home", "btnShowTweets")
                                ' Expects the author's screen name, a space, then the text.
                                Assert.Contains("bob " & Second, Tweets.Text)
                            End Sub)
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub PostAStatus(ByVal Program As String)
        Dim Status = Unique("status")
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("carol")
                                Run.Control("Home", "txtStatus").Text = Status
                                ' Posting must raise no dialog at all, and the label must then
                                ' show the new status after its fixed prefix.
                                Assert.Empty(Run.Click("Home", "btnStatus"))
                                Assert.Equal("Current Status: " & Status, Run.Control("Home", "lblStatus").Text)
                                Run.Click("Home", "btnShowTweets")
                                Assert.Contains("carol " & Status, Run.Control("Home", "txtTweets").Text)
                            End Sub)
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub FindTweetsOfANamedAccountAndWarnOfAnUnknownOne(ByVal Program As String)
        Dim Status = Unique("found")
        Post(Program, "carol", Status)
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("alice")
                                Run.Control("Home", "txtFind").Text = "carol"
                                ' A known account's timeline loads into txtTweets with no dialog.
                                Assert.Empty(Run.Click("Home", "btnFindTweet"))
                                Assert.Contains(Status, Run.Control("Home", "txtTweets").Text)
                                Run.Control("Home", "txtFind").Text = "nobody"
                                ' The server answers 404 for an unknown screen name, and the
                                ' program must turn that into exactly one "Unknown User" dialog.
                                Assert.Equal({"Unknown User"}, Run.Click("Home", "btnFindTweet"))
                            End Sub)
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub SendDirectMessagesToAFollower(ByVal Program As String)
        Dim Sent = {Unique("hello"), Unique("again")}
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("alice")
                                ' Opens Messages once for each message, so the check below also
                                ' shows that reopening the form does not add the followers to the
                                ' list a second time.
                                For Each Message In Sent
                                    Run.Click("Home", "btnMessages")
                                    Dim Followers = CType(Run.Control("Messages", "ComboBox1"), ComboBox)
                                    ' Exactly bob and carol, in that order, must be offered; the
                                    ' server sends direct messages only to accounts that follow
                                    ' the sender.
                                    Assert.Equal({"bob", "carol"}, Followers.Items.Cast(Of String)())
                                    Followers.SelectedItem = "bob"
                                    Run.Control("Messages", "txtSendMessage").Text = Message
                                    Assert.Empty(Run.Click("Messages", "btnSendMessage"))
                                Next
                            End Sub)
        ' Each sent text must start exactly one line of bob's received messages, with alice's name
        ' before it, so neither message is lost or shown twice.
        Dim Lines = ShownMessages(Program, "bob").Split(ControlChars.Lf)
        For Each Message In Sent
            Assert.Single(Lines, Function(Line) Line.StartsWith("alice " & Message))
        Next
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub WarnsOfARefusedSignInAndSendsNothingWithNoFollowerChosen(ByVal Program As String)
        Dim Message = Unique("unsent")
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("carol")
                                ' Both Form1's TwitterAPI token and Home's AuthToken field are
                                ' overwritten, so every later call from either form is refused
                                ' with "Not signed in".
                                CObj(Run.Form("Form1")).tw.OAuth_Token = "revoked"
                                Run.Form("Home").GetType().GetField("AuthToken", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Run.Form("Home"), "revoked")
                                ' Each refused call must give exactly one dialog with its own
                                ' caption, and Messages must stay open after its refused receive.
                                Assert.Equal({"Refresh Tweets"}, Run.Click("Home", "btnShowTweets"))
                                Assert.Equal({"Followers"}, Run.Click("Home", "btnMessages"))
                                Assert.Equal({"Show Messages"}, Run.Click("Messages", "btnRecieveMessage"))
                                Assert.True(Run.Form("Messages").Visible)
                            End Sub)
        ' A fresh run signs in again with a valid token, so the only reason for a refused send is
        ' that no follower is selected in the combo box.
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("carol")
                                Run.Click("Home", "btnMessages")
                                Run.Control("Messages", "txtSendMessage").Text = Message
                                Assert.Equal({"Warning Message"}, Run.Click("Messages", "btnSendMessage"))
                            End Sub)
        ' Checked from bob's side in a separate run: the warned-of message must never arrive.
        Assert.DoesNotContain(Message, ShownMessages(Program, "bob"))
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub TwitPicUploadGivesAMediaUrlThatServesThePicture(ByVal Program As String)
        Dim Picture = NewPicture(".png")
        Driver.Run(Program, Sub(Run)
                                Dim Home As Object = Run.Form("Home")
                                ' Calls TwitPicUpload late-bound on Home without signing in to
                                ' Twitter, since the upload checks only the account name and
                                ' password.
                                Dim MediaUrl As String = Home.TwitPicUpload(Picture, Unique("picture"), "bob", "builder")
                                ' The bytes must come back unchanged; the server maps body text to
                                ' bytes through Latin-1 both ways, and Latin-1 turns each byte
                                ' into one character and back.
                                Assert.Equal(IO.File.ReadAllBytes(Picture), New Net.WebClient().DownloadData(MediaUrl))
                            End Sub)
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub TwitPicSendsNothingWithAWrongPasswordOrAnotherKindOfFile(ByVal Program As String)
        Dim Message = Unique("not sent")
        Driver.Run(Program, Sub(Run)
                                Dim Home As Object = Run.Form("Home")
                                Dim MediaUrl As String = Nothing
                                ' A wrong password makes the server answer 401, which must show
                                ' one "TwitPic error" dialog and return an empty URL.
                                Assert.Equal({"TwitPic error"}, Run.Dialogs(Sub() MediaUrl = Home.TwitPicUpload(NewPicture(".png"), Message, "bob", "wrong")))
                                Assert.Equal("", MediaUrl)
                                ' The .bmp file must be refused silently, with no dialog, and
                                ' still give an empty URL.
                                Assert.Empty(Run.Dialogs(Sub() MediaUrl = Home.TwitPicUpload(NewPicture(".bmp"), Message, "bob", "builder")))
                                Assert.Equal("", MediaUrl)
                                Run.SignIn("bob")
                                ' The server posts a status for every upload it accepts, so the
                                ' message missing from bob's home timeline shows that neither
                                ' upload got through.
                                Assert.DoesNotContain(Message, Run.Control("Home", "txtTweets").Text)
                            End Sub)
    End Sub

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub TwitPicOpensTheLoginDialogOnceTellsOnlyOfAnUploadAndCancelForgetsTheLogin(ByVal Program As String)
        Dim Login As Action(Of Form) = Sub(Dialog)
                                           Dialog.Controls.Find("UsernameTextBox", True)(0).Text = "alice"
                                           Dialog.Controls.Find("PasswordTextBox", True)(0).Text = "wonderland"
                                           CType(Dialog.Controls.Find("OK", True)(0), Button).PerformClick()
                                       End Sub
        Dim Cancel As Action(Of Form) = Sub(Dialog) CType(Dialog.Controls.Find("Cancel", True)(0), Button).PerformClick()
        Driver.Run(Program, Sub(Run)
                                Run.SignIn("alice")
                                Dim Home = Run.Form("Home")
                                ' Fills in Mono's managed file dialog through its private fields:
                                ' it types the path into the file name box and presses the open
                                ' button, as a person choosing the file would.
                                Dim Choose = Function(Picture As String) Sub(Dialog As Form)
                                                                             Dim Files = Home.GetType().GetProperty("OpenFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Home)
                                                                             CType(GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Files), ComboBox).Text = Picture
                                                                             CType(GetType(FileDialog).GetField("openSaveButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Files), Button).PerformClick()
                                                                         End Sub
                                ' Answers in order: the first login dialog is closed unanswered,
                                ' the second gets alice's login, the file dialog gets a PNG, and
                                ' the "TwitPic Upload" dialog that follows is closed.
                                Assert.Equal({"TwitPic Login", "TwitPic Login", "Open", "TwitPic Upload"}, Run.Click("Home", "btnTwitPic", Nothing, Login, Choose(NewPicture(".png"))))
                                ' A .bmp choice must end after the file dialog, with no upload
                                ' dialog.
                                Assert.Equal({"TwitPic Login", "TwitPic Login", "Open"}, Run.Click("Home", "btnTwitPic", Nothing, Login, Choose(NewPicture(".bmp"))))
                                ' The file dialog is closed with no file chosen, so nothing may
                                ' follow it.
                                Assert.Equal({"TwitPic Login", "TwitPic Login", "Open"}, Run.Click("Home", "btnTwitPic", Nothing, Login))
                                ' Cancel in the second login dialog must end the click before any
                                ' file dialog opens.
                                Assert.Equal({"TwitPic Login", "TwitPic Login"}, Run.Click("Home", "btnTwitPic", Nothing, Cancel))
                                ' After Cancel, Home must keep neither a user name nor a password
                                ' from the earlier logins.
                                Assert.Null(Home.GetType().GetField("Username", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Home))
                                Assert.Null(Home.GetType().GetField("UserPassword", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Home))
                            End Sub)
    End Sub
End Class
