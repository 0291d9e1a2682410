<Collection("ui")>
Public Class IncomingTests
    ''' <summary>
    ''' Runs under the server's lock because its sender thread adds to Incoming. It gives Nothing
    ''' once the message is deleted, which the last wait relies on.
    ''' </summary>
    Private Function Incoming(ByVal text As String) As Message
        SyncLock Server.Lock
            Return MyAccount.Incoming.FirstOrDefault(Function(m) m.Text = text)
        End SyncLock
    End Function

    <Fact>
    Public Sub MessageToOwnNumberArrivesIsReadRepliedToAndDeleted()
        Dim form As frmMain = LoggedIn()
        Dim noticed As Boolean = False
        AddHandler form.bgShowIncomingMessageNotice.DoWork, Sub() noticed = True
        form.cmdIncomingSMS.PerformClick(Nothing)
        WaitFor(Function() form.groupFilterDeliverys.Enabled, "the incoming list")
        Dim text As String = "To myself " & Server.NewId()
        ' The send-after time is now, in the format SendSms parses, so the next Advance tick makes
        ' the message sent and the one after delivers it. The account's own number is the
        ' recipient, so Deliver adds it to this account's Incoming.
        ServerConnection.SendLine("16|" & text & "|me|" & Now.ToString("yyyy-MMM-d HH:mm", Globalization.CultureInfo.InvariantCulture) & "|07700900001|")
        ' Rows from 1 on hold messages, and the newest is expected at row 1.
        WaitForAnswer(Function() form.lstIncomingSMS.Rows.Count > 1 AndAlso form.lstIncomingSMS(1, 2) = text, "the new message at the top")
        WaitFor(Function() noticed, "the notice")
        ' An unread row has the Frozen style, and clicking the row (below) turns it Normal.
        Assert.Same(form.lstIncomingSMS.Styles.Frozen, form.lstIncomingSMS.Rows(1).Style)

        form.cmdRefreshIncomingList.PerformClick()
        WaitForAnswer(Function() Enumerable.Range(1, form.lstIncomingSMS.Rows.Count - 1).Any(Function(r) form.lstIncomingSMS(r, 2) = text), "the message after Refresh")
        Dim row As Integer = Enumerable.Range(1, form.lstIncomingSMS.Rows.Count - 1).First(Function(r) form.lstIncomingSMS(r, 2) = text)
        Assert.Equal("07700900001", form.lstIncomingSMS(row, 1))

        form.lstIncomingSMS.Row = row
        UserClick(form.lstIncomingSMS)
        Assert.Same(form.lstIncomingSMS.Styles.Normal, form.lstIncomingSMS.Rows(row).Style)
        ' Status 2 is what the server's 20|28 request sets, so this proves that the click sent it.
        WaitFor(Function() Incoming(text).Status = 2, "read on the server")

        Dim reply As String = "Answer " & Server.NewId()
        Answer(Type(reply))
        form.cmdReply.PerformClick()
        WaitFor(Function() SentTo("07700900001").Any(Function(m) m.Text = reply), "the reply on the server")

        form.lstIncomingSMS.Row = row
        form.cmdDeleteIncomingItem.PerformClick()
        WaitFor(Function() Incoming(text) Is Nothing, "deleted on the server")
        Assert.DoesNotContain(text, Enumerable.Range(1, form.lstIncomingSMS.Rows.Count - 1).Select(Function(r) CStr(form.lstIncomingSMS(r, 2))))
    End Sub
End Class
