Imports System.Diagnostics

''' <summary>
''' Starts the stand-in server of stubs/TwitterServer for the tests, on the localhost port that this
''' test run's App.config names in TwitterApiUrl and TwitPicUploadUrl.
''' </summary>
Public Class StandIn
    Implements IDisposable

    ReadOnly Server As Process
    ''' <summary>
    ''' The sign-in addresses that the server prints, as they come: Mono's WebBrowser shows no page.
    ''' </summary>
    Public Shared ReadOnly SignInPages As New Concurrent.BlockingCollection(Of String)

    Public Sub New()
        Dim Port = New Uri(ConfigurationManager.AppSettings("TwitterApiUrl")).Port
        Server = Process.Start(New ProcessStartInfo("mono", "TwitterServer.exe " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        Dim Listening As New Threading.ManualResetEvent(False)
        AddHandler Server.OutputDataReceived, Sub(Sender, Line)
                                                  Listening.Set()
                                                  If Line.Data?.StartsWith("Sign-in page: ") Then SignInPages.Add(Line.Data.Substring(14))
                                              End Sub
        Server.BeginOutputReadLine()
        Listening.WaitOne()
        If Server.HasExited Then Throw New InvalidOperationException("The stand-in server did not start on port " & Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class
