' Dialog whose OK and Cancel buttons both just hide the form without closing it. It keeps the same
' key fields as the messaging form.
Imports TwitterVB2

Public Class LoginForm1
    Dim Twitter As TwitterAPI
    Private ConsumerKey As String = "YOUR_CONSUMER_KEY"
    Private ConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    ''' <summary>
    ''' The token pair is copied from Form1.tw when this form is constructed, so later changes there
    ''' are not seen by this instance.
    ''' </summary>
    Private AuthToken As String = Form1.tw.OAuth_Token
    Private AuthTokenSecret As String = Form1.tw.OAuth_TokenSecret
    Private TwitterFriends As String

    Private Sub OK_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles OK.Click
        Me.Hide()
    End Sub
    Private Sub Cancel_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Cancel.Click
        Me.Hide()
    End Sub

    Private Sub LoginForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
