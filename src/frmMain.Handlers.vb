Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The form opens with the features that need a login turned off and only the Welcome page
        ' shown.
        EnableComponents = False
    End Sub

    ' Closing the window hides it to the tray icon; Exit ends the program.
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling the close keeps the form and all its state alive; the program is ended
        ' through mnuExit_Click's End statement.
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Shows the window again after it was hidden to the tray, and Activate brings it to the
        ' front.
        Me.Show()
        Me.Activate()
    End Sub

    ' Logs off when logged in (the server's END answer ends the program), else ends it here.
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click, MenuItem4.Click
        ' A log-off is sent only while a connection is running. The two-second pause gives the
        ' log-off time to be sent and answered before this handler ends the program itself.
        If ServerConnection IsNot Nothing AndAlso ServerConnection.running Then
            ServerConnection.LogOff()
            Threading.Thread.Sleep(2000)
        End If
        ' End stops the process at once, without the usual form cleanup, so the tray icon is
        ' hidden first to avoid leaving it behind.
        sysTrayIcon.Visible = False
        End
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' Application.ProductVersion comes from the assembly's version attributes.
        MsgBox("TorvaVan - Bulk SMS Services" & vbNewLine & "Version " & Application.ProductVersion, MsgBoxStyle.Information, "About TorvaVan")
    End Sub

    Private Sub mnuMoreOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoreOptions.Click
        Dim options As New frmMoreOptions
        options.ShowDialog(Me)
    End Sub

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim login As New frmLogin
        ' Any answer but OK leaves the button enabled and the current connection untouched.
        If login.ShowDialog(Me) <> DialogResult.OK Then Return
        ' The button is disabled so a second login can't be started from it.
        cmdLogin.Enabled = False
        ' A Retry inside Logon logs in again through this handler; keep the connection that is running.
        Dim connection As New clsServerConnection(login.txtMobileNumber.Text, login.txtPassword.Text, login.chkRemember.Checked)
        ' Worked cases: with no connection stored, the new one is kept even if it failed. With one
        ' stored, a new connection that isn't running is dropped, and the stored one stays.
        If connection.running OrElse ServerConnection Is Nothing Then ServerConnection = connection
    End Sub

    Private Sub tmrPing_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPing.Tick
        ' A ping is sent only while a connection is running; like every message here, it ends with
        ' the "|" separator.
        If ServerConnection IsNot Nothing AndAlso ServerConnection.running Then ServerConnection.SendLine(CommsEnum(_CommsEnum.Ping) & "|")
    End Sub

    Private Sub tmrLongWait_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrLongWait.Tick
        ' Request starts this timer. The timer turns itself off here, so each Request shows the
        ' wait notice at most once.
        tmrLongWait.Enabled = False
        LongWaitForm.Show()
    End Sub

    ' The small close button shows only while a page other than Welcome is open.
    Private Sub tmrHalfSecTick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrHalfSecTick.Tick
        ' This is polled rather than tied to an event, so it follows whichever page ShowPage or
        ' the tab strip leaves selected.
        cmdSmallClose.Visible = TabControl1.SelectedTab IsNot Nothing AndAlso TabControl1.SelectedTab IsNot tabWelcome
    End Sub

    Private Sub cmdSmallClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmallClose.Click
        ShowPage(tabWelcome)
    End Sub

    ''' <summary>
    ''' True enables what needs a login; False disables it and shows the Welcome page alone.
    ''' </summary>
    Public WriteOnly Property EnableComponents() As Boolean
        Set(ByVal value As Boolean)
            ' Each login-only control is switched together, so the menus and toolbar never
            ' disagree about the login state.
            tbLeftToolbar.Enabled = value
            MenuItem6.Enabled = value
            MenuItem3.Enabled = value
            mnuODBC.Enabled = value
            ' Disabling also returns to the Welcome page, so no page that needs a login stays
            ' open; enabling leaves the current page as it is.
            If Not value Then ShowPage(tabWelcome)
        End Set
    End Property

    ' Shows one page alone in TabControl1, the constructor's way.
    Private Sub ShowPage(ByVal page As TabPage)
        Me.ActiveControl = TabControl1 ' Mono fails to clear the pages while a control on one has the focus
        ' Controls.Clear removes the pages without disposing them, so they can be added back
        ' later; the page added becomes the only tab.
        TabControl1.Controls.Clear()
        TabControl1.Controls.Add(page)
    End Sub

    Public Sub lstPhoneBookGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPhoneBookGroups.SelectedIndexChanged
        ' Index 0 is not a group, so choosing it (or nothing, -1) shrinks the recipient grid to
        ' its header row.
        If lstPhoneBookGroups.SelectedIndex < 1 Then
            lstContacts2.Rows.Count = 1
        ElseIf lstfPhoneBookGroupIDs(lstPhoneBookGroups.SelectedIndex) >= 0 Then
            Request(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.PhoneBookList) & "|" & lstfPhoneBookGroupIDs(lstPhoneBookGroups.SelectedIndex) & "|")
        Else
            ' A negative ID encodes an ODBC phonebook index: -1 gives index 0, and -3 gives index
            ' 2.
            ReadODBCPhonebook(-lstfPhoneBookGroupIDs(lstPhoneBookGroups.SelectedIndex) - 1)
        End If
    End Sub


    ' The server request that a handler sends and whose answer is awaited.
    Private Sub Request(ByVal line As String)
        ' ServerConnection must already exist. The wait timer starts after the line is sent, so a
        ' slow answer brings up the wait notice.
        ServerConnection.SendLine(line)
        tmrLongWait.Enabled = True
    End Sub

    Private Sub mnuPhonebook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPhonebook.Click, cmdPhonebook.LinkClicked
        ShowPage(tabPhoneBook)
    End Sub

    Private Sub mnuSendSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendSMS.Click, cmdSendSMS.LinkClicked
        ' When the account has no reply service, its option is disabled and Sender ID is selected,
        ' so SendSMS uses the typed sender id.
        radReplyService.Enabled = ReplyServiceEnabled
        If Not ReplyServiceEnabled Then radSenderID.Checked = True
        ShowPage(tabSendText)
    End Sub

    Private Sub mnuDeliveryReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeliveryReports.Click, cmdSentItems.LinkClicked
        ShowPage(tabDeliveryReports)
    End Sub

    Private Sub cmdIncomingSMS_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIncomingSMS.LinkClicked
        ShowPage(tabIncomingSMS)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The Phonebook and Send pages both list groups, so entering either one asks the server
        ' for them.
        If TabControl1.SelectedTab Is tabPhoneBook OrElse TabControl1.SelectedTab Is tabSendText Then
            Request(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.PhoneBookGroups) & "|")
        ElseIf TabControl1.SelectedTab Is tabIncomingSMS Then
            ' The Incoming page reloads its list through the same handler as its Refresh button.
            cmdRefreshIncomingList_Click(sender, e)
        End If
    End Sub

    Private Sub pbfPhoneBookGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbfPhoneBookGroup.SelectedIndexChanged
        ' Unlike the recipient list, this list holds only server groups, so every index from 1 up
        ' is sent as a group id.
        If pbfPhoneBookGroup.SelectedIndex < 1 Then
            lstContacts.Rows.Count = 1
        Else
            Request(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.PhoneBookList) & "|" & pbfPhoneBookGroupIDs(pbfPhoneBookGroup.SelectedIndex) & "|")
        End If
    End Sub

    ' A typed row without an id is added once it has a name and a number; a row with an id is changed.
    Private Sub lstContacts_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles lstContacts.AfterEdit
        ' No group is shown, so edits are not stored.
        If pbfPhoneBookGroup.SelectedIndex < 1 Then Return
        ' Concatenating "" turns an empty (Nothing) cell into "" before stripping; columns 1, 2
        ' and 3 hold the name, number and personalisation.
        Dim name As String = StripOutNonCharacters(lstContacts(e.Row, 1) & "", ValueType.AlphaNumeric)
        Dim number As String = StripOutNonCharacters(lstContacts(e.Row, 2) & "", ValueType.Numeric)
        Dim personalisation As String = StripOutNonCharacters(lstContacts(e.Row, 3) & "", ValueType.AlphaNumeric)
        ' UserData holds the stored entry's id; a row without it has not been added on the server
        ' yet.
        If lstContacts.Rows(e.Row).UserData IsNot Nothing Then
            Request(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.EditPhoneBookEntry) & "|" & lstContacts.Rows(e.Row).UserData & "|" & name & "|" & number & "|" & personalisation & "|")
        ElseIf name <> "" And number <> "" Then
            ' The grid row number is sent ahead of the group id and the fields.
            Request(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.AddPhoneBookEntry) & "|" & e.Row & "|" & pbfPhoneBookGroupIDs(pbfPhoneBookGroup.SelectedIndex) & "|" & name & "|" & number & "|" & personalisation & "|")
        End If
    End Sub

    ' A click on an entry's picture in column 4 deletes it; a failed entry shows the failed notice.
    Private Sub lstContacts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContacts.Click
        ' Row 0 is the header, and -1 means no row is selected, so both are ignored.
        Dim row As Integer = lstContacts.Row
        If row < 1 OrElse row >= lstContacts.Rows.Count Then Return
        ' Column 0 holding "1" marks a failed number; any other row hides the notice.
        pnlFailedNumber.Visible = (lstContacts(row, 0) & "" = "1")
        ' Only entries already stored (with an id in UserData) can be deleted; a new typed row has
        ' nothing to delete.
        If lstContacts.Col = 4 AndAlso lstContacts.Rows(row).UserData IsNot Nothing Then
            If MsgBox("Delete " & lstContacts(row, 1) & " from this PhoneBook?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete Entry") = MsgBoxResult.Yes Then
                ' The row number is sent with the entry's id.
                Request(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.DeletePhoneBookEntry) & "|" & row & "|" & lstContacts.Rows(row).UserData & "|")
            End If
        End If
    End Sub

    Private Sub cmdADDPHONEBOOKGROUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdADDPHONEBOOKGROUP.Click
        ' InputBox returns "" on Cancel, so Cancel and a name stripped down to nothing both stop
        ' here.
        Dim name As String = StripOutNonCharacters(InputBox("Name of the new PhoneBook Group:", "Add PhoneBook Group"), ValueType.AlphaNumeric)
        If name = "" Then Return
        Request(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.AddPhoneBookGroup) & "|" & name & "|")
    End Sub

    Private Sub cmdDELETEPHONEBOOKGROUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDELETEPHONEBOOKGROUP.Click
        If pbfPhoneBookGroup.SelectedIndex < 1 Then Return
        ' The prompt uses the shown group's name; the request carries only its id.
        If MsgBox("Delete the PhoneBook Group " & pbfPhoneBookGroup.Text & " and all its entries?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete PhoneBook Group") = MsgBoxResult.Yes Then
            Request(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.DeletePhoneBookGroup) & "|" & pbfPhoneBookGroupIDs(pbfPhoneBookGroup.SelectedIndex) & "|")
        End If
    End Sub

    Private Sub cmdExportPhonebook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportPhonebook.Click
        Dim save As New SaveFileDialog With {.Filter = "CSV Files (*.csv)|*.csv", .FileName = pbfPhoneBookGroup.Text & ".csv"}
        ' AndAlso means the save dialog appears only when a real group is selected. The suggested
        ' name comes from the group, e.g. Friends.csv.
        If pbfPhoneBookGroup.SelectedIndex > 0 AndAlso save.ShowDialog(Me) = DialogResult.OK Then ExportPhonebook(save.FileName)
    End Sub

    ' Writes the shown group's entries, name, number and personalisation a line.
    Public Sub ExportPhonebook(ByVal fileName As String)
        Using writer As New System.IO.StreamWriter(fileName)
            ' Row 0 is the header. Rows without an id in UserData have not been stored, so they
            ' are left out.
            For row As Integer = 1 To lstContacts.Rows.Count - 1
                If lstContacts.Rows(row).UserData IsNot Nothing Then
                    ' Each field is quoted and any inner quotes are doubled, so Ann "Jo" is
                    ' written as "Ann ""Jo""" and commas inside a field survive.
                    writer.WriteLine(String.Join(",", New String() {lstContacts(row, 1) & "", lstContacts(row, 2) & "", lstContacts(row, 3) & ""}.Select(Function(field) """" & Replace(field, """", """""") & """")))
                End If
            Next
        End Using
    End Sub

    Private Sub cmdCSVUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCSVUpload.Click
        If pbfPhoneBookGroup.SelectedIndex < 1 Then
            MsgBox("Please choose the PhoneBook Group to upload to.", MsgBoxStyle.Exclamation, "Upload")
            Return
        End If
        ' The filter is set on the shared OpenFileDialog component each time before it is shown.
        OpenFileDialog.Filter = "CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
        If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then UploadCSV(OpenFileDialog.FileName)
    End Sub

    ' Lists the file's lines (name, number, personalisation) in frmUpload2, whose Upload sends them.
    Public Sub UploadCSV(ByVal fileName As String)
        Dim upload As New frmUpload2
        ' TextFieldParser understands quoted fields, so a file written by ExportPhonebook reads
        ' back with "Ann ""Jo""" becoming Ann "Jo".
        Using parser As New FileIO.TextFieldParser(fileName)
            parser.SetDelimiters(",")
            While Not parser.EndOfData
                Dim fields As String() = parser.ReadFields()
                Dim newRow As C1.Win.C1FlexGrid.Row = upload.lstCSVContacts.Rows.Add()
                ' Only the first three fields are used, and shorter lines fill fewer columns:
                ' "Ann,12345" fills the name and number and leaves personalisation empty.
                For col As Integer = 1 To Math.Min(3, fields.Length)
                    newRow(col) = fields(col - 1)
                Next
            End While
        End Using
        ' The dialog is modal, so this method returns only after the upload window closes.
        upload.ShowDialog(Me)
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        TickRecipients(1, C1.Win.C1FlexGrid.CheckEnum.Checked)
    End Sub

    Private Sub cmdSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectNone.Click
        TickRecipients(1, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
    End Sub

    Private Sub cmdSelectDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectDown.Click
        ' Ticks from the current row downward; Max with 1 keeps header row 0, and -1 when no row
        ' is selected, out of the range.
        TickRecipients(Max(lstContacts2.Row, 1), C1.Win.C1FlexGrid.CheckEnum.Checked)
    End Sub

    Private Sub TickRecipients(ByVal fromRow As Integer, ByVal state As C1.Win.C1FlexGrid.CheckEnum)
        For row As Integer = fromRow To lstContacts2.Rows.Count - 1
            ' Column 0 holds the tick box that cmdSend_Click reads to choose recipients.
            lstContacts2.GetCellRange(row, 0).Checkbox = state
        Next
    End Sub

    Private Sub txtMessage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMessage.TextChanged
        ' The count is of the typed text, so [NAME] counts as its six characters rather than as
        ' any contact's name.
        txtTotalChars.Text = Len(txtMessage.Text)
    End Sub

    ' The placeholder becomes each recipient's Contact Name when the message is sent.
    Private Const PersonalName As String = "[NAME]"

    Private Sub cmdInsertPersonalName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsertPersonalName.Click
        ' Replaces the selected text or inserts at the caret; focusing the box again lets typing
        ' continue there.
        txtMessage.SelectedText = PersonalName
        txtMessage.Focus()
    End Sub

    ' One SMS a recipient; send after is in the server's clock, written as frmFailedSMS writes it.
    Private Sub SendSMS(ByVal body As String, ByVal recipient As String, ByVal sendAfter As Date)
        ' The fields are body, sender ("REPLY" or the typed sender id), send-after time and
        ' recipient. The invariant culture keeps the month abbreviation the same whatever the
        ' user's locale. With a difference of +90, 14:00 is sent as 15:30.
        ServerConnection.SendLine(CommsEnum(_CommsEnum.SendSMS) & "|" & body & "|" & If(radReplyService.Checked, "REPLY", txtSenderId.Text) & "|" & _
            DateAdd(DateInterval.Minute, TimeDifferenceInMinutes, sendAfter).ToString("yyyy-MMM-d HH:mm", Globalization.CultureInfo.InvariantCulture) & "|" & recipient & "|")
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim recipients As New List(Of Integer)
        ' Ticked rows are collected first, so the checks below can count them before anything is
        ' sent.
        For row As Integer = 1 To lstContacts2.Rows.Count - 1
            If lstContacts2.GetCellRange(row, 0).Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked Then recipients.Add(row)
        Next
        If Trim(txtMessage.Text) = "" Then
            MsgBox("Please type your message.", MsgBoxStyle.Exclamation, "Send SMS")
        ElseIf recipients.Count = 0 Then
            MsgBox("Please tick at least one recipient.", MsgBoxStyle.Exclamation, "Send SMS")
        ElseIf Not EnableConcat And Len(txtMessage.Text) > 160 Then
            MsgBox("Your account can send messages of up to 160 characters.", MsgBoxStyle.Exclamation, "Send SMS")
        Else
            progbarSend.Maximum = recipients.Count
            progbarSend.Value = 0
            progbarSend.Visible = True
            For Each row As Integer In recipients
                ' [NAME] is replaced by column 1 for each recipient, so "Hi [NAME]" goes to Ann as
                ' "Hi Ann". Every message uses the same send-after time.
                SendSMS(Replace(txtMessage.Text, PersonalName, lstContacts2(row, 1) & ""), lstContacts2(row, 2) & "", dattimSendAfter.Value)
                progbarSend.Value += 1
                ' DoEvents lets the progress bar repaint during the loop, and it also lets other
                ' queued events run between sends.
                Application.DoEvents()
            Next
            progbarSend.Visible = False
            ' SendSMS writes straight to the connection, without Request's wait timer, so the
            ' count is of lines handed to the connection.
            statProgramStatus.Text = recipients.Count & " message(s) sent."
        End If
    End Sub

    Private Sub cmdReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReload.Click
        ' The grid shrinks to its header and the filters are locked; this handler doesn't unlock
        ' them.
        lstDeliveryReports.Rows.Count = 1
        groupFilterDeliverys.Enabled = False
        ' The date goes as yyyy-MM-dd, and the Sent To text is passed as typed.
        Request(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.DeliveryReportsList) & "|" & Format(txtFilterSentOn.Value, "yyyy-MM-dd") & "|" & txtFilterSentTo.Text & "|")
    End Sub

    Private Sub cmdFailedSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFailedSMS.Click
        FailedSMSForm.Show()
    End Sub

    Private Sub cmdRefreshIncomingList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshIncomingList.Click
        ' Also runs when the Incoming page is opened, through TabControl1_SelectedIndexChanged.
        lstIncomingSMS.Rows.Count = 1
        Request(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.IncomingSMSList) & "|")
    End Sub

    Private Sub lstIncomingSMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstIncomingSMS.Click
        Dim row As Integer = lstIncomingSMS.Row
        If row < 1 OrElse row >= lstIncomingSMS.Rows.Count Then Return
        ' Rows in the Frozen style are unread. Switching them to Normal means the read notice goes
        ' to the server only once per message.
        If lstIncomingSMS.Rows(row).Style Is lstIncomingSMS.Styles.Frozen Then
            ServerConnection.SendLine(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.IncomingSMSRead) & "|" & lstIncomingSMS.Rows(row).UserData & "|")
            lstIncomingSMS.Rows(row).Style = lstIncomingSMS.Styles.Normal
            lstIncomingSMS.Invalidate()
        End If
    End Sub

    Private Sub cmdDeleteIncomingItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteIncomingItem.Click
        Dim row As Integer = lstIncomingSMS.Row
        If row < 1 OrElse row >= lstIncomingSMS.Rows.Count Then Return
        ' The id is read from the row before the row is removed; this goes straight through
        ' SendLine, so no wait notice starts.
        ServerConnection.SendLine(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.IncomingSMSDelete) & "|" & lstIncomingSMS.Rows(row).UserData & "|")
        lstIncomingSMS.Rows.Remove(row)
    End Sub

    ' Answers the selected message's number (the From column holds "name <number>" or the number).
    Private Sub cmdReply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReply.Click
        Dim row As Integer = lstIncomingSMS.Row
        If row < 1 OrElse row >= lstIncomingSMS.Rows.Count Then Return
        Dim from As String = lstIncomingSMS(row, 1) & ""
        ' For "Ann <12345>", splitting at "<" gives "12345>", and splitting that at ">" leaves
        ' "12345".
        If InStr(from, "<") > 0 Then from = Split(Split(from, "<")(1), ">")(0)
        Dim text As String = InputBox("Your reply to " & from & ":", "Reply")
        ' Now as the send-after time asks for immediate sending; SendSMS shifts it to the server's
        ' clock and picks the sender as for any send.
        If text <> "" Then SendSMS(text, from, Now)
    End Sub

    Private Sub bgShowIncomingMessageNotice_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgShowIncomingMessageNotice.DoWork
        ' Invoke blocks this worker until the window's thread has shown the balloon, which stays
        ' for up to 5000 ms.
        Invoke(Sub() sysTrayIcon.ShowBalloonTip(5000, "TorvaVan", "A new SMS has arrived.", ToolTipIcon.Info)) 'The tray icon belongs to the window's thread
    End Sub

    Private Sub mnuAddCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddCredit.Click, cmdAddCredit.LinkClicked
        ShowPage(tabCredit)
        ' Any page still loading is stopped before the credit page is opened.
        wbAddCredit.Stop()
        ' The account's mobile number and password are passed in the query string.
        wbAddCredit.Navigate("http://www.sms-service.example/login.asp?MobileNumber=" & MobileNumber & "&Password=" & Password & "&target=/addcredit.asp", 1, "_blank", New Object, New Object)
    End Sub

    ' Comments, bug reports and support requests are mailed where the program's error reports go.
    Private Sub mnuComments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComments.Click, mnuReportBug.Click, cmdGetSupport.LinkClicked
        Dim subject As String = "Comments and Suggestions"
        ' The sender is compared by reference to pick the subject; mnuComments keeps the default.
        If sender Is mnuReportBug Then
            subject = "Bug Report"
        ElseIf sender Is cmdGetSupport Then
            subject = "Support Request"
        End If
        ' LCase puts the subject in the prompt's sentence, e.g. "Please type your bug report:".
        Dim text As String = InputBox("Please type your " & LCase(subject) & ":", subject)
        If text = "" Then Return
        ' The body starts with the account's mobile number, so each message can be matched to its
        ' account.
        SendEmail("reports@sms-service.example", "reports@sms-service.example", "Desktop Messenger " & subject, "Mobile Number: " & MobileNumber & vbNewLine & vbNewLine & text, False)
    End Sub

    Private Sub mnuODBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuODBC.Click
        Dim odbc As New frmODBC
        odbc.ShowDialog(Me)
    End Sub

    ' Lists the contacts of the ODBC phonebook at index as unticked recipients, as server entries are.
    Private Sub ReadODBCPhonebook(ByVal index As Integer)
        ' The index comes from lstPhoneBookGroups_SelectedIndexChanged, which has already decoded
        ' the negative group id.
        Dim book As clsODBCPhonebook = ODBCPhonebookArray.ODBCPhonebookArray(index)
        Dim connection As IDbConnection
        ' The grid is cleared before connecting, so a failed read leaves an empty list rather than
        ' the previous group's contacts.
        lstContacts2.Rows.Count = 1
        ' An Access file is opened through the Jet OLE DB provider; any other type is treated as
        ' an ODBC data source name. Either way, the book's user name and password go into the
        ' connection string.
        If book.intConnType = clsODBCPhonebook.enumConnType.AccessFile Then
            connection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & book.strODBCSource & ";User Id=" & book.strUsername & ";Password=" & book.strPassword)
        Else
            connection = New Odbc.OdbcConnection("DSN=" & book.strODBCSource & ";UID=" & book.strUsername & ";PWD=" & book.strPassword)
        End If
        Try
            ' Open is inside the Try, so connection failures reach the same message as query
            ' failures.
            connection.Open()
            Dim command As IDbCommand = connection.CreateCommand()
            command.CommandText = book.strSQLQuery
            Using reader As IDataReader = command.ExecuteReader()
                While reader.Read()
                    Dim newRow As C1.Win.C1FlexGrid.Row = lstContacts2.Rows.Add()
                    ' Field names come from the phonebook's settings; concatenating "" turns an
                    ' empty database value into "".
                    newRow(1) = reader(book.strRecNameField) & ""
                    newRow(2) = reader(book.strMobNumField) & ""
                    ' Each row gets an unticked box, as server entries do, so the tick and send
                    ' buttons work on it.
                    lstContacts2.GetCellRange(newRow.Index, 0).Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
                End While
            End Using
        Catch ex As Exception
            MsgBox("The ODBC Phonebook " & book.strPhonebookName & " could not be read:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "ODBC Phonebook")
        Finally
            ' Finally closes the connection after both success and failure.
            connection.Close()
        End Try
        ' The grid is enabled even when the read failed, showing whatever rows were added.
        lstContacts2.Enabled = True
    End Sub

End Class
