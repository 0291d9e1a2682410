Imports System.Threading

' Everything that shows a window runs in one collection, one test at a time.
<CollectionDefinition("ui", DisableParallelization:=True)>
Public Class UiCollection
End Class

Public Module Helpers
    ' The texts of the message boxes that AnswerDialogs answered.
    Public ReadOnly Shown As New List(Of String)
    Private answers As New Queue(Of Action(Of Form))

    ' The main window, made once as Global.main makes it, with a dialog watcher on its thread.
    Public Function Main() As frmMain
        If MainForm Is Nothing Then
            ' The test host does not read a config for the program, so its settings point here in memory.
            Global.TorvaVan.My.MySettings.Default("ServerAddress") = "127.0.0.1"
            Global.TorvaVan.My.MySettings.Default("SMTPServer") = "127.0.0.1"
            MainForm = New frmMain
            ' A control used from a thread other than the window's throws, as when debugging on Windows.
            Control.CheckForIllegalCrossThreadCalls = True
            MainForm.Show()
            Dim watcher As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler watcher.Tick, AddressOf AnswerDialogs
            watcher.Start()
            Application.DoEvents()
        End If
        Return MainForm
    End Function

    ' The window logged in to the server stand-in (accounts from stubs/SmsServer/accounts.csv) as one
    ' user's session for all the tests.
    Public Function LoggedIn() As frmMain
        Dim form As frmMain = Main()
        answers.Clear()
        If ServerConnection Is Nothing OrElse Not ServerConnection.running Then
            StartServer()
            ServerConnection = New clsServerConnection("07700900001", "secret", False)
        End If
        form.EnableComponents = True
        Return form
    End Function

    Public Sub StartServer()
        If Server.Accounts.Count = 0 Then Server.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.csv"))
    End Sub

    Public ReadOnly Property MyAccount() As Account
        Get
            Return Server.Accounts("07700900001")
        End Get
    End Property

    ' What Python's smtpd debugging server on 127.0.0.1:25 has printed of the mails it got.
    Private smtpOutput As Text.StringBuilder

    Public Function MailReceived() As String
        If smtpOutput Is Nothing Then
            smtpOutput = New Text.StringBuilder
            Dim smtpd As New Process With {.StartInfo = New ProcessStartInfo("python3", "-u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:25") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
            AddHandler smtpd.OutputDataReceived, Sub(o, e) SyncLockAppend(e.Data)
            smtpd.Start()
            smtpd.BeginOutputReadLine()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() smtpd.Kill()
            Thread.Sleep(1000)
        End If
        SyncLock smtpOutput
            Return smtpOutput.ToString()
        End SyncLock
    End Function

    Private Sub SyncLockAppend(ByVal line As String)
        SyncLock smtpOutput
            smtpOutput.AppendLine(line)
        End SyncLock
    End Sub

    ' The messages that the session's account sent to a number, read under the server's lock.
    Public Function SentTo(ByVal number As String) As IEnumerable(Of Message)
        SyncLock Server.Lock
            Return MyAccount.Sent.Where(Function(m) m.Number = number).ToList()
        End SyncLock
    End Function

    ' A new group of these entries on the server, in the shared session's account.
    Public Function NewGroup(ByVal ParamArray entries As Entry()) As Group
        Dim g As New Group With {.Id = Server.NewId(), .Name = "Group" & Server.NewId()}
        For Each e As Entry In entries
            e.Id = Server.NewId()
            g.Entries.Add(e)
        Next
        SyncLock Server.Lock
            MyAccount.Groups.Add(g)
        End SyncLock
        Return g
    End Function

    ' Runs another login beside the shared session, then puts the session back as it was.
    Public Sub BesideSession(ByVal test As Action)
        LoggedIn()
        Dim connection As clsServerConnection = ServerConnection
        Try
            test()
        Finally
            ServerConnection = connection
            MobileNumber = "07700900001"
            Password = "secret"
            MainForm.EnableComponents = True
        End Try
    End Sub

    ' The next dialog that opens is answered by this action; an unexpected message box by its first button.
    Public Sub Answer(ByVal action As Action(Of Form))
        answers.Enqueue(action)
    End Sub

    ' Types the text into the dialog's first text box and clicks OK.
    Public Function Type(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   TextBoxes(f).First().Text = text
                   Click("OK")(f)
               End Sub
    End Function

    Private Function TextBoxes(ByVal f As Control) As IEnumerable(Of TextBox)
        Return f.Controls.OfType(Of TextBox).Concat(f.Controls.Cast(Of Control).SelectMany(Function(c) TextBoxes(c)))
    End Function

    ' A user's click on a control (a grid's click on its current cell).
    Public Sub UserClick(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Public Function Click(ByVal buttonText As String) As Action(Of Form)
        Return Sub(f) Buttons(f).First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
    End Function

    Private Function Buttons(ByVal f As Control) As IEnumerable(Of Button)
        Return f.Controls.OfType(Of Button).Concat(f.Controls.Cast(Of Control).SelectMany(Function(c) Buttons(c)))
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text IsNot Nothing Then Shown.Add(CStr(text.GetValue(f)))
            If answers.Count > 0 Then
                answers.Dequeue()(f)
            ElseIf text IsNot Nothing Then
                Buttons(f).First().PerformClick()
            End If
        Next
    End Sub

    ' Waits until the window's state from a server answer holds and that answer is handled in full: the
    ' receive thread shows "Done." before it handles an answer and "Done" after.
    Public Sub WaitForAnswer(ByVal condition As Func(Of Boolean), ByVal what As String)
        WaitFor(Function() condition() AndAlso MainForm.statProgramStatus.Text = "Done", what)
    End Sub

    ' Pumps the window's messages until the condition holds, failing after ten seconds.
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal what As String = "condition")
        Dim until As Date = Now.AddSeconds(10)
        While Not condition()
            If Now > until Then Throw New TimeoutException("timed out waiting for " & what)
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub
End Module
