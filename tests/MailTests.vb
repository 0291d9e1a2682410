''' <summary>
''' Checks the mails that arrive at the Python smtpd debugging server MailReceived starts: a comment
''' typed into the comments dialog, and a report of a server line the window does not know. It also
''' checks the credit page address that Add Credit shows.
''' </summary>
<Collection("ui")>
Public Class MailTests
    <Fact>
    Public Sub CommentReachesSmtpServerWithSubjectAndText()
        Dim form As frmMain = LoggedIn()
        ' The first call starts the mail server and waits a second, so it must come before
        ' anything is mailed.
        MailReceived()
        Dim text As String = "Lovely program " & Server.NewId()
        Answer(Type(text))
        form.mnuComments.PerformClick()
        WaitFor(Function() MailReceived().Contains(text), "the comment")
        Assert.Contains("Subject: Desktop Messenger Comments and Suggestions", MailReceived())
        Assert.Contains("Mobile Number: 07700900001", MailReceived())
    End Sub

    <Fact>
    Public Sub UnknownDataFromServerIsReportedByMail()
        LoggedIn()
        MailReceived()
        Dim odd As String = "99|odd " & Server.NewId()
        SyncLock Server.Lock
            ' No request code in Handle is 99, and Push writes the line to every session of the
            ' account, the window's included.
            MyAccount.Push(odd)
        End SyncLock
        WaitFor(Function() MailReceived().Contains(odd), "the error report")
        Assert.Contains("Subject: Desktop Messenger Unknown Data", MailReceived())
    End Sub

    <Fact>
    Public Sub AddCreditShowsTheAddCreditAddress()
        Dim form As frmMain = LoggedIn()
        form.cmdAddCredit.PerformClick(Nothing)
        Assert.Same(form.tabCredit, form.TabControl1.SelectedTab)
        Assert.Equal("http://www.sms-service.example/login.asp?MobileNumber=07700900001&Password=secret&target=/addcredit.asp", form.wbAddCredit.Text)
    End Sub
End Class
