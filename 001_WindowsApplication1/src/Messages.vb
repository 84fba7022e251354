' Lets the signed-in user read their direct messages and send one to a follower through the
' TwitterVB2 library. Each handler builds a fresh TwitterAPI and authenticates it with the four
' key fields before its call, so no API state carries over between clicks, and the Twitter field
' only holds the latest one. Loading fills the combo box with follower screen names, which the
' send handler later reads as the recipient. The other handlers put a hint in the status strip
' while the mouse is over a control and clear it when the mouse leaves.
Imports TwitterVB2

Public Class Messages
    Dim Twitter As TwitterAPI
    Private ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Private ConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    ''' <summary>
    ''' Like the token secret below, this is read from Form1.tw when this form is constructed, so
    ''' every later request uses the values present at that moment.
    ''' </summary>
    Private AuthToken As String = Form1.tw.OAuth_Token
    Private AuthTokenSecret As String = Form1.tw.OAuth_TokenSecret
    Private TwitterFriends As String

    Private Sub Messages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Twitter = New TwitterAPI()
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)

            ' A failure while signing in or listing lands in the catch, and names added before the
            ' failure stay in the box.
            For Each follower As TwitterUser In Twitter.Followers()
                ComboBox1.Items.Add(follower.ScreenName)

            Next
        Catch
            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation, "Followers")
        End Try
    End Sub

    Private Sub btnRecieveMessage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecieveMessage.Click
        Try
            Twitter = New TwitterAPI()
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
            ' Each click shows the whole list afresh, one message a line.
            txtMessages.Clear()
            For Each msg As TwitterDirectMessage In Twitter.DirectMessages()
                ' For example, a message from ann saying hi is appended as "ann hi " followed by
                ' its CreatedAt text and a line break.
                txtMessages.AppendText(msg.Sender.ScreenName & " " & msg.Text & " " & msg.CreatedAt & ControlChars.CrLf)

            Next
        Catch
            MsgBox("An error was detected, please try again", MsgBoxStyle.Exclamation, "Show Messages")
        End Try
    End Sub

    Private Sub btnSendMessage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSendMessage.Click
        Try
            ' With nothing selected, SelectedItem is Nothing and ToString throws
            ' NullReferenceException, so no request is made and the first catch reports that no
            ' friend was chosen.
            TwitterFriends = ComboBox1.SelectedItem.ToString()
            Twitter = New TwitterAPI()
            Twitter.AuthenticateWith(ConsumerKey, ConsumerSecret, AuthToken, AuthTokenSecret)
            Twitter.SendDirectMessage(TwitterFriends, txtSendMessage.Text)
            ' The form is hidden only once the message is sent.
            Me.Hide()
        Catch ex As NullReferenceException
            ' VB runs the first Catch that matches, so this one must stay above the general
            ' Exception catch or it would never run.
            MsgBox("Friend not detected, please send messages to existing followers ONLY..", MsgBoxStyle.Exclamation, "Warning Message")
        Catch ex As Exception
            ' A failure of sign-in or sending shows its own error.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning Message")
        End Try
    End Sub


    Private Sub ComboBox1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.MouseEnter
        ToolStripStatusLabel1.Text = "Please select a friend to message using the drop down box.. (note only existing friends are valid)"
    End Sub

    Private Sub ComboBox1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.MouseLeave
        ' Setting the text to Nothing empties the status label, and every MouseLeave handler here
        ' does the same.
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub txtSendMessage_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtSendMessage.MouseEnter
        ToolStripStatusLabel1.Text = "Enter your message here.."
    End Sub

    Private Sub txtSendMessage_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles txtSendMessage.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnSendMessage_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles btnSendMessage.MouseEnter
        ToolStripStatusLabel1.Text = "Send Message!"
    End Sub

    Private Sub btnSendMessage_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnSendMessage.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub

    Private Sub btnRecieveMessage_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecieveMessage.MouseEnter
        ToolStripStatusLabel1.Text = "Display recieved messages from your twitter account"
    End Sub

    Private Sub btnRecieveMessage_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecieveMessage.MouseLeave
        ToolStripStatusLabel1.Text = Nothing
    End Sub
End Class
