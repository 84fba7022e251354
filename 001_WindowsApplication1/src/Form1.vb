''' <summary>
''' Runs a PIN-based OAuth sign-in through one shared tw object. Get PIN loads the authorization
''' link, built from the consumer key and secret, into the embedded browser. Validate sends the PIN
''' typed into TextBox1 to that same object. On success it hides this form and shows Home. The
''' status strip shows a hint only while the pointer is over a button.
''' </summary>
Public Class Form1
    Public tw As New TwitterVB2.TwitterAPI
    Public Const ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Public Const ConsumerSecret As String = "YOUR_CONSUMER_SECRET"

    ''' <summary>
    ''' These are read once, when the form is constructed, after tw has been created above.
    ''' </summary>
    Public OAuthToken = tw.OAuth_Token
    Public OAuthTokenSecret = tw.OAuth_TokenSecret

    Private Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click
        Dim result As Boolean
        result = tw.ValidatePIN(TextBox1.Text)
        
        ' A False result leaves this form open, so the user can retry with another PIN.
        If result = False Then
            MsgBox("An error occured!, Please re-enter your PIN", MsgBoxStyle.Exclamation, "Authenticate Error")
        End If

        If result = True Then
            MsgBox("Authernication successful!", vbInformation, "OAuth Status")

            ' This hides the form rather than closing it, so this form and its tw object stay
            ' alive.
            Me.Hide()
            Home.Show()
        End If
    End Sub

    Private Sub btnGetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPin.Click

        ' The user reads the PIN from the page shown in the browser and types it into TextBox1.
        WebBrowser1.Url = New Uri(tw.GetAuthorizationLink(ConsumerKey, ConsumerSecret))

    End Sub

    Private Sub btnGetPin_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetPin.MouseEnter
        lblStatusStrip.Text = "Click this button to obtain your PIN"
    End Sub

    Private Sub btnGetPin_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetPin.MouseLeave
        lblStatusStrip.Text = Nothing
    End Sub

    Private Sub btnValidate_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnValidate.MouseEnter
        lblStatusStrip.Text = "Enter your pin here to get going!"
    End Sub

    Private Sub btnValidate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnValidate.MouseLeave
        lblStatusStrip.Text = Nothing
    End Sub
End Class
