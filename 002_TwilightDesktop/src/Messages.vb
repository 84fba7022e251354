''' <summary>
''' Lets the user read and send Twitter direct messages through TwitterVB2. Loading fills ComboBox1
''' with follower screen names, the receive button lists incoming messages in txtMessages, and the
''' send button sends txtSendMessage's text to the selected name. Each action builds a fresh
''' TwitterAPI and signs in with the same four credential fields, so no connection carries over
''' between handlers. The mouse enter and leave handlers show and clear a status-bar hint for each
''' control.
''' </summary>
Public Class Messages
    Dim Twitter As TwitterVB2.TwitterAPI
    Dim ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Dim ConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    ''' <summary>
    ''' Read once, when this form instance is constructed, so Form1.tw must already hold its tokens;
    ''' later changes there are not seen by this form.
    ''' </summary>
    Dim AuthToken As String = Form1.tw.OAuth_Token
    Dim AuthTokenSecret As String = Form1.tw.OAuth_TokenSecret
    Dim TwitterFriends As String

    Private Sub Messages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Twitter = New TwitterVB2.TwitterAPI
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' A failure while signing in or listing ends the loop at once, keeping whatever names
            ' were already added.
            For Each lFriend As TwitterVB2.TwitterUser In Twitter.Followers

                ComboBox1.Items.Add(lFriend.ScreenName)
            Next
        Catch
            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Followers")
        End Try

    End Sub

    Private Sub btnRecieveMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecieveMessage.Click
        Try
            Twitter = New TwitterVB2.TwitterAPI
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' Cleared first, so each click shows the whole list afresh, one message a line.
            txtMessages.Clear()
            For Each message As TwitterVB2.TwitterDirectMessage In Twitter.DirectMessages

                ' Each line holds the sender's screen name, the text and the creation time,
                ' separated by single spaces.
                txtMessages.AppendText(message.Sender.ScreenName & " " & message.Text & " " & message.CreatedAt & ControlChars.CrLf)

            Next
        Catch
            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Show Messages")
        End Try

    End Sub

    Private Sub btnSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendMessage.Click
        Try


            ' With nothing selected, SelectedItem is Nothing and ToString throws a
            ' NullReferenceException, which is caught by the first handler below.
            TwitterFriends = ComboBox1.SelectedItem.ToString
            Twitter = New TwitterVB2.TwitterAPI
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' The recipient is whatever name was picked from the follower list filled at load.
            Twitter.SendDirectMessage(TwitterFriends, txtSendMessage.Text)

            ' Reached only once the message is sent, so the form stays open after a warning.
            Me.Hide()

        Catch ex As NullReferenceException
            ' Any NullReferenceException in the block lands here, not only an empty selection.
            MsgBox("Friend not detected, please send messages to existing followers ONLY..", MsgBoxStyle.Exclamation, "Warning Message")
        Catch ex As Exception
            ' A failure of sign-in or of the send itself shows its own error.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning Message")
        End Try

    End Sub

    ''' <summary>
    ''' Each MouseEnter sets a hint and the matching MouseLeave clears the label back to Nothing.
    ''' </summary>
    Private Sub ComboBox1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.MouseEnter
        ToolStripStatusLabel1.Text = "Please select a friend to message using the drop down box.. (note only existing friends are valid)"
    End Sub

    Private Sub ComboBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub txtSendMessage_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSendMessage.MouseEnter
        ToolStripStatusLabel1.Text = "Enter your message here.."
    End Sub

    Private Sub txtSendMessage_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSendMessage.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnSendMessage_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendMessage.MouseEnter
        ToolStripStatusLabel1.Text = "Send Message!"
    End Sub

    Private Sub btnSendMessage_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendMessage.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnRecieveMessage_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecieveMessage.MouseEnter
        ToolStripStatusLabel1.Text = "Display recieved messages from your twitter account"
    End Sub

    Private Sub btnRecieveMessage_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecieveMessage.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub
End Class
