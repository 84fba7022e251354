' Signs the user in through a PIN-based OAuth flow on one shared TwitterAPI instance. The get-PIN
' handler shows the PIN box and validate button and loads the authorization page in the embedded
' browser. The validate handler then checks the typed PIN and, on success, hides this form and
' opens Home. Hover handlers show and clear status hints.
Imports TwitterVB2

Public Class Form1
    Public tw As New TwitterAPI
    Public Const ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Public Const ConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    ''' <summary>
    ''' Read once when the form is constructed, before any PIN is validated, so these keep whatever
    ''' values tw held at that moment.
    ''' </summary>
    Public OAuthToken = tw.OAuth_Token
    Public OAuthTokenSecret = tw.OAuth_TokenSecret


    Private Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click

        Dim Validated = tw.ValidatePIN(TextBox1.Text)

        If Not Validated Then
            MsgBox("An error occured!, Please re-enter your PIN", vbExclamation, "Authenticate Error")
        End If

        If Validated Then
            MsgBox("Authernication successful!", vbInformation, "OAuth Status")
            Me.Hide()
            Home.Show()
        End If


    End Sub

    
    Private Sub btnGetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPin.Click

        btnValidate.Visible = True
        TextBox1.Visible = True
        PictureBox1.SendToBack()

        ' The page loaded here is where the user obtains the PIN they then type into TextBox1 for
        ' validation.
        WebBrowser1.Url = New Uri(tw.GetAuthorizationLink(ConsumerKey, ConsumerSecret))
    End Sub


    
    Private Sub btnGetPin_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPin.MouseEnter
        lblStatusStrip.Text = "Click this button to obtain your PIN"
    End Sub


    Private Sub btnGetPin_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPin.MouseLeave
        lblStatusStrip.Text = Nothing
    End Sub


    Private Sub btnValidate_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.MouseEnter
        lblStatusStrip.Text = "Enter your pin here to get going!"
    End Sub

    Private Sub btnValidate_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.MouseLeave
        lblStatusStrip.Text = Nothing
    End Sub
End Class
