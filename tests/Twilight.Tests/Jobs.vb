''' <summary>
''' One test a job, for each of the two programs, through the program's own forms.
''' </summary>
Public Class Jobs
    Implements IClassFixture(Of StandIn)

    Shared Function Unique(ByVal Text As String) As String
        Return Text & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Theory, InlineData("WindowsApplication1"), InlineData("TwilightDesktop")>
    Sub SignInWithThePinFromTheSignInPage(ByVal Program As String)
        Driver.Run(Program, Sub(Run)
                                Dim Pin = Run.GetPin("alice")
                                Run.Control("Form1", "TextBox1").Text = Pin & "0"
                                Assert.Equal({"Authenticate Error"}, Run.Click("Form1", "btnValidate"))
                                Assert.True(Run.Form("Form1").Visible)
                                Run.Control("Form1", "TextBox1").Text = Pin
                                Assert.Equal({"OAuth Status"}, Run.Click("Form1", "btnValidate"))
                                Assert.False(Run.Form("Form1").Visible)
                                Assert.True(Run.Form("Home").Visible)
                            End Sub)
    End Sub
End Class
