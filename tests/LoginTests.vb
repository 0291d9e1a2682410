<Collection("ui")>
Public Class LoginTests
    <Fact>
    Public Sub GoodLoginEnablesComponentsAndShowsCredit()
        Dim form As frmMain = LoggedIn()
        Assert.True(ServerConnection.running)
        Assert.True(form.tbLeftToolbar.Enabled)
        Assert.Equal("Connected.", form.statProgramStatus.Text)
        Assert.Equal("Account Credit: " & ChrW(163) & "20.00", form.lblCreditLeft.Text)
        Assert.True(EnableConcat)
        Assert.True(ReplyServiceEnabled)
    End Sub

    <Fact>
    Public Sub WrongPasswordAndSuspendedAccountAreRefused()
        Dim form As frmMain = Main()
        Server.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.csv"))
        Shown.Clear()
        Answer(Click("Cancel"))
        Dim wrong As New clsServerConnection("07700900001", "wrong", False)
        Assert.False(wrong.running)
        Assert.Contains("Invalid Username/Password", Shown)
        Dim suspended As New clsServerConnection("07700900003", "secret", False)
        Assert.False(suspended.running)
        Assert.Contains("Account Suspended.", Shown)
        Assert.False(form.tbLeftToolbar.Enabled)
    End Sub
End Class
