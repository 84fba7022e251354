Imports System.Net
Imports System.Reflection

''' <summary>
''' Drives one run of a program through its own default forms, as a person would, on a thread of
''' its own: each thread has its own default form instances, so each run signs in afresh.
''' </summary>
Public Class Driver
    ReadOnly Program As String

    Public Sub New(ByVal Program As String)
        Me.Program = Program
    End Sub

    ''' <summary>
    ''' Runs Job on a new STA thread and waits for it, passing on what it throws.
    ''' </summary>
    Public Shared Sub Run(ByVal Program As String, ByVal Job As Action(Of Driver))
        Dim Failure As Exception = Nothing
        Dim Worker As New Threading.Thread(Sub()
                                               Try
                                                   Job(New Driver(Program))
                                               Catch ex As Exception
                                                   Failure = ex
                                               End Try
                                           End Sub) With {.IsBackground = True}
        Worker.SetApartmentState(Threading.ApartmentState.STA)
        Worker.Start()
        Worker.Join()
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    ''' <summary>
    ''' The program's default instance of a form, as My.Forms gives it to the program's own code.
    ''' </summary>
    Public Function Form(ByVal Name As String) As Form
        Dim Forms = Type.GetType(Program & ".My.MyProject, " & Program).GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return Forms.GetType().GetProperty(Name).GetValue(Forms)
    End Function

    Public Function Control(ByVal FormName As String, ByVal Name As String) As Control
        Return Form(FormName).Controls.Find(Name, True)(0)
    End Function

    ''' <summary>
    ''' Runs Job and answers each modal dialog that opens meanwhile with the next of Answers; a dialog
    ''' whose answer is Nothing, or that has none, is closed. Returns the dialogs' captions, in order.
    ''' </summary>
    Public Function Dialogs(ByVal Job As Action, ByVal ParamArray Answers As Action(Of Form)()) As List(Of String)
        Dim Captions As New List(Of String)
        Dim Answered As Form = Nothing
        Dim Timer As New Timer With {.Interval = 50}
        AddHandler Timer.Tick, Sub()
                                   If Answered IsNot Nothing AndAlso Not (Answered.Visible AndAlso Answered.Modal) Then Answered = Nothing
                                   For Each Dialog In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso F.Visible AndAlso F IsNot Answered).ToList()
                                       Answered = Dialog
                                       Captions.Add(Dialog.Text)
                                       If Captions.Count <= Answers.Length AndAlso Answers(Captions.Count - 1) IsNot Nothing Then Answers(Captions.Count - 1)(Dialog) Else Dialog.Close()
                                   Next
                               End Sub
        Timer.Start()
        Job()
        Timer.Dispose()
        Return Captions
    End Function

    Public Function Click(ByVal FormName As String, ByVal Button As String, ByVal ParamArray Answers As Action(Of Form)()) As List(Of String)
        Return Dialogs(Sub() CType(Control(FormName, Button), Button).PerformClick(), Answers)
    End Function

    ''' <summary>
    ''' Opens Form1 and asks for the sign-in page, signs in there as Account, and returns its PIN.
    ''' </summary>
    Public Function GetPin(ByVal Account As String) As String
        Form("Form1").Show()
        Click("Form1", "btnGetPin")
        Dim Password = IO.File.ReadLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt")).First(Function(L) L.StartsWith(Account & " ")).Split(" "c)(1)
        Using Client As New WebClient
            Client.Headers("Content-Type") = "application/x-www-form-urlencoded"
            Dim Page = Client.UploadString(StandIn.SignInPages.Take(), "screen_name=" & Account & "&password=" & Password)
            Return Text.RegularExpressions.Regex.Match(Page, "id=""pin"">(\d+)<").Groups(1).Value
        End Using
    End Function

    ''' <summary>
    ''' Signs in as Account with the PIN from the sign-in page, which opens Home.
    ''' </summary>
    Public Sub SignIn(ByVal Account As String)
        Control("Form1", "TextBox1").Text = GetPin(Account)
        Click("Form1", "btnValidate")
    End Sub
End Class
