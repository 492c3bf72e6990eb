Imports System.Threading

''' <summary>
''' Runs a test's steps on a UI thread of its own, as the program runs them (a synchronization
''' context that hands work back to that thread, so the stand-ins' events come back to it), in a fresh working folder
''' holding the shipped settings. Dialogs that wait for a person are answered by a timer on that
''' thread through OnDialog, as a user would click them.
''' </summary>
Public Module Ui
    Private ReadOnly SettingsFile As String = Path.Combine(Path.GetDirectoryName(GetType(MainClass).Assembly.Location), "MCOptions.set")
    Private ReadOnly ShippedSettings As Byte() = File.ReadAllBytes(SettingsFile)
    Private _answers As New List(Of Func(Of Form, Boolean))
    Private _seen As New HashSet(Of Form)
    ''' <summary>Every modal dialog seen, with its labels; "unanswered" where no answer took it and it was shut.</summary>
    Public Dialogs As New List(Of String)

    ''' <summary>Runs body on a new STA thread with its own message pump, in a new working folder.</summary>
    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    WindowsFormsSynchronizationContext.AutoInstall = False
                                    SynchronizationContext.SetSynchronizationContext(New ThreadContext())
                                    Dim work As String = Path.Combine(Path.GetTempPath(), "mc-" & Guid.NewGuid().ToString("N"))
                                    Directory.CreateDirectory(work)
                                    Environment.CurrentDirectory = work
                                    Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                                    AddHandler timer.Tick, AddressOf AnswerDialogs
                                    timer.Start()
                                    Try
                                        body()
                                    Finally
                                        timer.Stop()
                                        ' Dialogs first, while the forms that own them stand: Mono finalizing one
                                        ' left behind lays out its disposed owner, which ends the test run.
                                        For Each f As Form In _seen.Concat(Application.OpenForms.Cast(Of Form)()).ToList()
                                            f.Dispose()
                                        Next
                                    End Try
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        _answers.Clear()
        _seen.Clear()
        Dialogs.Clear()
        t.Start()
        Dim finished As Boolean = t.Join(120000)
        File.WriteAllBytes(SettingsFile, ShippedSettings)
        If Not finished Then Throw New TimeoutException("UI test did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Mono's WindowsFormsSynchronizationContext hands everything to the first thread that ever
    ''' made one, which is gone by the second test, and each new control installs one again unless
    ''' AutoInstall is off; this context hands its work to the thread that made it.
    ''' </summary>
    Private Class ThreadContext
        Inherits SynchronizationContext
        Private ReadOnly _control As New Control

        Public Sub New()
            _control.CreateControl()
        End Sub

        Public Overrides Sub Send(ByVal d As SendOrPostCallback, ByVal state As Object)
            _control.Invoke(d, New Object() {state})
        End Sub

        Public Overrides Sub Post(ByVal d As SendOrPostCallback, ByVal state As Object)
            _control.BeginInvoke(d, New Object() {state})
        End Sub
    End Class

    ''' <summary>The settings the program ships with, loaded afresh; Run puts the shipped file back after each test.</summary>
    Public Sub LoadShippedSettings()
        options = New Mvm("MCOptions.set", False)
        audit = New log("test.log")
        InitSounds()
    End Sub

    ''' <summary>Starts the program as a user does: the exe's own main window, shown, which loads it.</summary>
    Public Function StartMainWindow() As frmStartup
        Dim main As frmStartup = Global.MobileClientCF2.My.MyProject.Forms.frmStartup
        main.Show()
        Return main
    End Function

    ''' <summary>Each open dialog is offered to the answers in turn; the first that returns True handled it.</summary>
    Public Sub OnDialog(ByVal answer As Func(Of Form, Boolean))
        _answers.Add(answer)
    End Sub

    ''' <summary>Clicks the button with that text on a dialog whose text (or one of whose labels) holds caption.</summary>
    Public Sub Click(ByVal caption As String, ByVal button As String)
        OnDialog(Function(f) Shows(f, caption) AndAlso ClickButton(f, button))
    End Sub

    Public Function Shows(ByVal f As Form, ByVal caption As String) As Boolean
        Return DialogText(f).Contains(caption)
    End Function

    ''' <summary>A dialog's title and labels; for a message box (Mono draws its text), its message.</summary>
    Public Function DialogText(ByVal f As Form) As String
        Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim texts As New List(Of String) From {f.Text}
        If message IsNot Nothing Then texts.Add(CStr(message.GetValue(f)))
        texts.AddRange(AllControls(f).Where(Function(c) TypeOf c Is Label).Select(Function(c) c.Text))
        Return String.Join(" | ", texts)
    End Function

    Public Function ClickButton(ByVal f As Form, ByVal text As String) As Boolean
        For Each c As Control In AllControls(f)
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                ' Posted, so a dialog the click opens is answered by a later tick.
                f.BeginInvoke(New MethodInvoker(AddressOf CType(c, Button).PerformClick))
                Return True
            End If
        Next
        Return False
    End Function

    Public Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            all.AddRange(AllControls(c))
        Next
        Return all
    End Function

    ''' <summary>Pumps messages until done returns True.</summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 10000)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(timeoutMs)
        Do Until done()
            If DateTime.Now > until Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private _answering As Boolean
    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        If _answering Then Return
        _answering = True
        Try
            For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                If Not f.Visible OrElse Not f.Modal Then Continue For
                _seen.Add(f)
                Dim seen As String = DialogText(f)
                Dim answered As Boolean = False
                For Each answer In New List(Of Func(Of Form, Boolean))(_answers)
                    If answer(f) Then
                        answered = True
                        Exit For
                    End If
                Next
                ' A dialog that no answer expects is shut, so a test fails on what it saw instead of waiting.
                If Not answered Then
                    seen = "unanswered " & seen
                    f.Close()
                End If
                Dialogs.Add(seen)
            Next
        Finally
            _answering = False
        End Try
    End Sub
End Module
