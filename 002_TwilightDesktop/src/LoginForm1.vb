''' <summary>
''' A dialog whose OK and Cancel buttons both only hide it, keeping the instance alive to be shown
''' again. Its fields copy the OAuth token and secret from Form1.tw when the form is constructed.
''' </summary>
Public Class LoginForm1


    Dim Twitter As TwitterVB2.TwitterAPI
    Dim ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Dim ConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    Dim AuthToken As String = Form1.tw.OAuth_Token
    Dim AuthTokenSecret As String = Form1.tw.OAuth_TokenSecret
    Dim TwitterFriends As String


    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.Hide()


    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Hide()


    End Sub

    Private Sub LoginForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
