''' <summary>
''' Tests of the Send SMS page, the delivery report list and the failed message form, run through
''' the main form while what the server received is read back through SentTo. SendPage takes
''' alternating names and numbers, builds a group through PickNewGroup, waits for the recipient grid
''' to list them under a header, and sets send-after to now. Dialog answers are queued with Answer
''' before the click that opens them. Some tests hold Server.Lock to look at the form while a
''' request is pending. Tests that change shared state, such as EnableConcat or the failed form's
''' grid, set it back themselves.
''' </summary>
<Collection("ui")>
Public Class SendTests
    ' A new group of these entries (name, number) on the server, chosen on the Send SMS page.
    Private Function SendPage(ByVal ParamArray entries As String()) As frmMain
        Dim form As frmMain = LoggedIn()
        ' Names and numbers pair up by index. Six arguments make three entries and a wait for four
        ' rows, and integer division drops an odd trailing argument.
        PickNewGroup(form, Enumerable.Range(0, entries.Length \ 2).Select(Function(i) New Entry With {.Name = entries(2 * i), .Number = entries(2 * i + 1), .Personalisation = ""}).ToArray())
        WaitForAnswer(Function() form.lstContacts2.Rows.Count = 1 + entries.Length \ 2, "recipients")
        form.dattimSendAfter.Value = Now
        Return form
    End Function

    ' Picks a new group of these entries on the server on the Send SMS page.
    Private Sub PickNewGroup(ByVal form As frmMain, ByVal entries As Entry())
        Dim g As Group = NewGroup(entries)
        form.mnuSendSMS.PerformClick()
        WaitForAnswer(Function() form.lstPhoneBookGroups.Items.Contains(g.Name), "groups")
        form.lstPhoneBookGroups.SelectedIndex = form.lstPhoneBookGroups.Items.IndexOf(g.Name)
    End Sub

    <Fact>
    Public Sub PersonalisedMessageReachesServerOnceForEachTickedEntry()
        Dim form As frmMain = SendPage("Eve", "07700900601", "Fay", "07700900602", "Gus", "07700900603")
        form.txtMessage.Text = "Hello "
        form.txtMessage.SelectionStart = 6
        ' The field is inserted at the end of "Hello ". A counter of 12 means it counts as six
        ' characters after those six.
        form.cmdInsertPersonalName.PerformClick()
        Assert.Equal("12", form.txtTotalChars.Text)
        ' Select all, then clear from row 3, then tick from row 2 down. The assertions below
        ' expect this to leave the first entry unticked and the second and third ticked.
        form.cmdSelectAll.PerformClick()
        form.lstContacts2.Row = 3
        form.cmdSelectNone.PerformClick()
        form.lstContacts2.Row = 2
        form.cmdSelectDown.PerformClick()
        form.cmdSend.PerformClick()
        WaitFor(Function() SentTo("07700900603").Count = 1, "messages on the server")
        Assert.Empty(SentTo("07700900601"))
        ' The inserted field is replaced by each recipient's own name in the stored text.
        Assert.Equal("Hello Fay", SentTo("07700900602").Single().Text)
        Assert.Equal("Hello Gus", SentTo("07700900603").Single().Text)
    End Sub

    <Fact>
    Public Sub SentItemsListsTodaysMessagesAndShowsThemDelivered()
        Dim form As frmMain = LoggedIn()
        Dim m As New Message With {.Id = Server.NewId(), .Number = "07700900701", .Name = "", .Text = "Seen", .Status = 1, .SendAfter = Now, .Created = Now, .From = MyAccount}
        SyncLock Server.Lock
            ' The server's account lists are changed under its lock, the same lock the request
            ' handling is held back by below.
            MyAccount.Sent.Add(m)
        End SyncLock
        form.mnuDeliveryReports.PerformClick()
        form.txtFilterSentOn.Value = Now
        ' The filter is today's date plus part of the number, so exactly one row should match
        ' below the header.
        form.txtFilterSentTo.Text = "900701"
        SyncLock Server.Lock ' no answer before the filter is seen disabled
            form.cmdReload.PerformClick()
            Assert.False(form.groupFilterDeliverys.Enabled)
        End SyncLock
        WaitForAnswer(Function() form.lstDeliveryReports.Rows.Count = 2, "the sent message")
        Assert.Equal("Seen", form.lstDeliveryReports(1, 3))
        Assert.Equal("07700900701", form.lstDeliveryReports(1, 2))
        WaitFor(Function() form.lstDeliveryReports(1, 4) = "Delivered", "delivered status")
        ' Seeing the filter group enabled again is the counterpart of the disabled check made
        ' while the server was held.
        Assert.True(form.groupFilterDeliverys.Enabled)
    End Sub

    <Fact>
    Public Sub BadNumberArrivesInFailedSmsAndIsResent()
        Dim form As frmMain = SendPage("Hal", "12345")
        ' Leaving only the header row lets the final count show that the resent message left the
        ' failed list.
        FailedSMSForm.lstFailedSMSs.Rows.Count = 1
        form.txtMessage.Text = "Bad"
        form.cmdSelectAll.PerformClick()
        form.cmdSend.PerformClick()
        ' The button's caption carries the count of failed messages.
        WaitFor(Function() form.cmdFailedSMS.Text = "Failed SMS(1)", "the failed message")
        form.cmdFailedSMS.PerformClick()
        FailedSMSForm.lstFailedSMSs.Row = 1
        Assert.Equal("12345", FailedSMSForm.txtRecipientNumber.Text)
        Assert.Equal("Bad", FailedSMSForm.txtMessageBody.Text)
        FailedSMSForm.txtRecipientNumber.Text = "07700900801"
        FailedSMSForm.cmdResendSMS.PerformClick()
        WaitFor(Function() SentTo("07700900801").Count = 1, "the resent message")
        Assert.Equal("Bad", SentTo("07700900801").Single().Text)
        Assert.Equal(1, FailedSMSForm.lstFailedSMSs.Rows.Count)
        FailedSMSForm.Hide()
    End Sub

    <Fact>
    Public Sub QuestionOnLastTimesFailedEntriesStaysUncoveredAndYesHidesThem()
        Dim form As frmMain = LoggedIn()
        ' The question is left open 2.5 s from when it opens, past the wait notice's two seconds, then answered Yes.
        Dim until As Date
        Dim noticeShown As Boolean
        ' The handler is declared first because it queues itself again. The first call sets the
        ' deadline, and each call before it passes re-queues instead of answering, so the dialog
        ' stays open.
        Dim yesLater As Action(Of Form) = Nothing
        yesLater = Sub(f)
                       If until = Date.MinValue Then until = Now.AddSeconds(2.5)
                       If Now < until Then
                           Answer(yesLater)
                       Else
                           ' Records whether the wait notice had covered the form by the moment
                           ' Yes is given.
                           noticeShown = form.LongWaitForm.Visible
                           Click("Yes")(f)
                       End If
                   End Sub
        Answer(yesLater)
        ' The first entry is marked failed, which brings up the question. Yes hides it, so only
        ' the second entry is left under the header.
        PickNewGroup(form, {New Entry With {.Name = "Jo", .Number = "12345", .Personalisation = "", .Failed = True}, New Entry With {.Name = "Kit", .Number = "07700900902", .Personalisation = ""}})
        WaitForAnswer(Function() form.lstContacts2.Rows.Count = 2, "recipients")
        Assert.False(noticeShown)
        Assert.Equal("Kit", form.lstContacts2(1, 1))
    End Sub

    <Fact>
    Public Sub OverLongMessageWithoutConcatIsRefused()
        Dim form As frmMain = SendPage("Ida", "07700900901")
        ' 161 characters, one over the 160 allowed without concatenation.
        form.txtMessage.Text = New String("x"c, 161)
        form.cmdSelectAll.PerformClick()
        ' Cleared so the Contains check sees only what this send showed.
        Shown.Clear()
        EnableConcat = False
        Try
            form.cmdSend.PerformClick()
        Finally
            ' Restored in Finally so later tests keep concatenation even if the click throws.
            EnableConcat = True
        End Try
        Assert.Contains("Your account can send messages of up to 160 characters.", Shown)
        ' Gives any message that was sent time to reach the server before checking that none
        ' arrived.
        Threading.Thread.Sleep(500)
        Assert.Empty(SentTo("07700900901"))
    End Sub
End Class
