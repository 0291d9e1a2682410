''' <summary>
''' Logs in beside the shared session with a good, a wrong-password and a suspended account. It also
''' drops the shared session's connection mid-message to check that the window logs in again and
''' reads each answer whole. Last, it runs LogOff.exe as a process of its own to check that Exit
''' ends the program and leaves no session on the server.
''' </summary>
<Collection("ui")>
Public Class LoginTests
    <Fact>
    Public Sub GoodLoginEnablesComponentsAndShowsCredit()
        BesideSession(
            Sub()
                ' Turned off first, so the Enabled assert below can pass only if the new login
                ' turns components on again.
                MainForm.EnableComponents = False
                Dim other As New clsServerConnection("07700900004", "secret", False)
                Assert.True(other.running)
                Assert.True(MainForm.tbLeftToolbar.Enabled)
                Assert.Equal("Connected.", MainForm.statProgramStatus.Text)
                Assert.Equal("Account Credit: " & ChrW(163) & "20.00", MainForm.lblCreditLeft.Text)
                Assert.True(EnableConcat)
                Assert.True(ReplyServiceEnabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordAndSuspendedAccountAreRefused()
        BesideSession(
            Sub()
                Shown.Clear()
                ' Cancel answers only the first dialog the failed logins open; any later message
                ' box gets its first button from AnswerDialogs, and Shown still records its text.
                Answer(Click("Cancel"))
                Dim wrong As New clsServerConnection("07700900001", "wrong", False)
                Assert.False(wrong.running)
                Assert.Contains("Invalid Username/Password", Shown)
                Dim suspended As New clsServerConnection("07700900003", "secret", False)
                Assert.False(suspended.running)
                Assert.Contains("Account Suspended.", Shown)
                Assert.False(MainForm.tbLeftToolbar.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub AConnectionClosedMidMessageLogsInAgainAndAnswersAsBefore()
        Dim form As frmMain = LoggedIn()
        Dim dropped As Session = Sessions().Single()
        ' The server sends the start of a message that promises 20 characters, then closes.
        Dim client = GetType(Session).GetField("client", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dropped)
        ' The header says 20 bytes and 20 characters (six digits each), but only the six
        ' characters "01|05|" follow, so the client is left inside a message when the socket
        ' closes.
        client.Send(Text.Encoding.UTF7.GetBytes("000020000020" & "01|05|"))
        ' Close removes the session from the account under the server's lock, so the Sessions wait
        ' below can only pass on a fresh login.
        dropped.Close()
        ' The group goes straight into the account on the server, so only a new 17|05 answer can
        ' put its name in the window's list.
        Dim g As Group = NewGroup()
        WaitFor(Function() Sessions().Length = 1 AndAlso Sessions()(0) IsNot dropped, "a new login")
        ' Each answer on the new connection is read whole; a second reader of the socket would split them.
        For i As Integer = 1 To 3
            form.mnuPhonebook.PerformClick()
            WaitForAnswer(Function() form.pbfPhoneBookGroup.Items.Contains(g.Name), "groups")
            ' Clearing the list makes each round's wait depend on a new answer rather than on the
            ' previous one.
            form.pbfPhoneBookGroup.Items.Clear()
        Next
        Assert.Equal(1, Sessions().Length)
    End Sub

    Private Function Sessions() As Session()
        SyncLock Server.Lock
            Return MyAccount.Sessions.ToArray()
        End SyncLock
    End Function

    <Fact>
    Public Sub ExitLogsOffAndEndsTheProgram()
        StartServer()
        Dim program As Process = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LogOff.exe")) With {.UseShellExecute = False})
        ' Code 0 means the server's END answer ended the program; LogOff uses 2 for a failed login
        ' and 3 for an Exit that returned.
        Assert.True(program.WaitForExit(20000))
        Assert.Equal(0, program.ExitCode)
        ' Handle returns False for 04, so the session's Run loop ends and Close takes the session
        ' off the account.
        Assert.Empty(Server.Accounts("07700900005").Sessions)
    End Sub
End Class
