Imports System.Threading
Imports System.Net.Sockets
Imports System.IO
Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports System.Net
Imports System.Text

''' <summary>
''' Keeps one TCP connection to the SMS server. A send thread drains a queue of outgoing lines. A
''' receive thread reads length-prefixed lines and applies each one to MainForm on the window's
''' thread. Logon rebuilds the socket and both threads, and is called again whenever a send or read
''' fails.
''' </summary>
Public Class clsServerConnection
    ''' <summary>
    ''' Shared by the send thread, the receive thread and Logon; Logon replaces it with a new socket
    ''' on every reconnect.
    ''' </summary>
    Private tcpConnection As Socket
    ''' <summary>
    ''' Each thread loop checks that it is still the thread stored here, so storing a new thread in
    ''' Logon makes the old one stop after its current line.
    ''' </summary>
    Private ReceiveThread As Thread

    Private SendThread As Thread
    ''' <summary>
    ''' Set by SendLine so the send thread wakes at once instead of waiting out its one-second
    ''' timeout.
    ''' </summary>
    Private SendWaiter As New ManualResetEvent(False)

    ''' <summary>
    ''' Set True by Logon just before the login request is queued, and False on every failure path;
    ''' both thread loops stop when it is False.
    ''' </summary>
    Public running As Boolean
    ''' <summary>
    ''' Holds the last raw status line received, the whole "|"-separated text, for other code to
    ''' check; InternalSendLine clears it before each send.
    ''' </summary>
    Public IncomingStatusMessage As String

    ''' <summary>
    ''' Items are CommunicationQueueItem values, sent in the order they were added.
    ''' </summary>
    Private SendQueue As ArrayList = ArrayList.Synchronized(New ArrayList) 'Filled by any thread, emptied by the send thread

    ''' <summary>
    ''' One queued send: the text, and whether it came from Logon or LogOff, which keeps
    ''' InternalSendLine from reconnecting when it fails.
    ''' </summary>
    Private Structure CommunicationQueueItem
        Dim Line As String
        Dim fromLogon As String
    End Structure

    ''' <summary>
    ''' Connects and logs on at once; the Boolean from Logon is not kept, so callers see the outcome
    ''' through running, which is True only after a successful logon.
    ''' </summary>
    Sub New(ByVal _Username As String, ByVal _Password As String, ByVal _RememberLogin As Boolean)
        Logon(_Username, _Password, _RememberLogin)
    End Sub

    ''' <summary>
    ''' Body of the receive thread. Each line is split on "|": field 0 picks the kind of message,
    ''' field 1 usually a sub-kind, and later fields carry the data, with records inside a field
    ''' split on ";". Invoke runs the handler synchronously on MainForm's thread, so lines are
    ''' applied strictly in arrival order and the locals shared with the lambda are not reused
    ''' before it ends.
    ''' </summary>
    Private Sub ThreadCode()
        Dim x As Integer
        Dim tmpArr As String()
        Dim tmpArr2 As String()
        Dim NewRow As Row
        Dim SMSDataRow As Row
        Dim GroupIndex As Integer
        ' accept and warned live across lines, but PhoneBookList resets both at its start, so
        ' their values hold for one list only.
        Dim accept As Integer
        accept = 0
        Dim warned As Boolean = False


        Dim rngChecked As CellRange


        tcpConnection.Blocking = True
        While running And Thread.CurrentThread Is ReceiveThread 'A thread that a new logon replaced stops
            Try
                ' Blocks until a full framed line arrives; after a failed read ReadLine reconnects
                ' and returns "", which reaches Case 0 below and is ignored.
                Dim ServerResponse As String = ReadLine()

                Debug.WriteLine(ServerResponse)
                'The response is shown on the window's own thread
                MainForm.Invoke(Sub()
                tmpArr = Split(ServerResponse, "|")
                ' The "0" prefix makes an empty first field parse as 0 and fall into Case 0
                ' instead of raising; "7" becomes "07", which is still 7.
                Select Case Int("0" & tmpArr(0))
                    Case _CommsEnum.Quit 'Disconnected from server
                        ' Only a quit line whose second field is "END" ends the program; the tray
                        ' icon is hidden and End stops the process whether or not closing the
                        ' socket succeeded.
                        If tmpArr(1) = "END" Then
                            Try
                                tcpConnection.Close()
                                MainForm.sysTrayIcon.Visible = False

                                End
                            Catch
                                MainForm.sysTrayIcon.Visible = False

                                End

                            End Try
                        End If
                    Case _CommsEnum.Ping
                        ' Answers a ping through the send queue, so the reply is written on the
                        ' send thread.
                        SendLine("PONG")
                    Case _CommsEnum.Pong

                    Case _CommsEnum.IncomingData 'Incoming data from server
                        Select Case Int(tmpArr(1)) 'Code indicating what type of data was sent
                            Case _CommsEnum.FailedSMS
                                ' Fields 2 to 5 are added after a leading tab in the order 2, 3,
                                ' 5, 4.
                                FailedSMSForm.lstFailedSMSs.AddItem(vbTab & tmpArr(2) & vbTab & tmpArr(3) & vbTab & tmpArr(5) & vbTab & tmpArr(4))
                                ' The count leaves out the header row: a header plus 3 failures
                                ' shows "Failed SMS(3)".
                                MainForm.cmdFailedSMS.Text = "Failed SMS(" & CStr(FailedSMSForm.lstFailedSMSs.Rows.Count - 1) & ")"
                            Case _CommsEnum.PhoneBookGroups
                                Dim tmpCount As Integer
                                Dim PhoneBookGroup As String()


                                ' The group list fills the combo on whichever tab is visible:
                                ' pbfPhoneBookGroup on the "Phone Book" tab, otherwise
                                ' lstPhoneBookGroups. Each combo has its own ID array whose index
                                ' matches the item index.
                                If MainForm.TabControl1.SelectedTab.Text = "Phone Book" Then
                                    ' The ID array is emptied and the placeholder added at index
                                    ' 0, so real groups start at index 1 and ReDim Preserve below
                                    ' leaves ID slot 0 at its default.
                                    ReDim MainForm.pbfPhoneBookGroupIDs(-1)
                                    If MainForm.pbfPhoneBookGroup.Items.Count > 0 Then MainForm.pbfPhoneBookGroup.SelectedIndex = 0
                                    MainForm.pbfPhoneBookGroup.Items.Clear()
                                    MainForm.pbfPhoneBookGroup.Items.Add("Select a PhoneBook")
                                Else
                                    ReDim MainForm.lstfPhoneBookGroupIDs(-1)
                                    If MainForm.lstPhoneBookGroups.Items.Count > 0 Then MainForm.lstPhoneBookGroups.SelectedIndex = 0
                                    MainForm.lstPhoneBookGroups.Items.Clear()
                                    MainForm.lstPhoneBookGroups.Items.Add("Select a PhoneBook")
                                End If
                                ' Each field from 2 on is "id;name". The name is shown and the ID
                                ' stored at the same index: "12;Staff" added as item 1 puts 12 at
                                ' index 1 of the ID array.
                                For x = 2 To UBound(tmpArr)
                                    PhoneBookGroup = Split(tmpArr(x), ";")

                                    If MainForm.TabControl1.SelectedTab.Text = "Phone Book" Then
                                        tmpCount = MainForm.pbfPhoneBookGroup.Items.Add(PhoneBookGroup(1))
                                        ReDim Preserve MainForm.pbfPhoneBookGroupIDs(tmpCount)
                                        MainForm.pbfPhoneBookGroupIDs(tmpCount) = PhoneBookGroup(0)
                                    Else
                                        tmpCount = MainForm.lstPhoneBookGroups.Items.Add(PhoneBookGroup(1))
                                        ReDim Preserve MainForm.lstfPhoneBookGroupIDs(tmpCount)
                                        MainForm.lstfPhoneBookGroupIDs(tmpCount) = PhoneBookGroup(0)
                                    End If
                                Next
                                ' Local ODBC phonebooks are added only to lstPhoneBookGroups, with
                                ' negative IDs -(x+1): the first gets -1, the third -3. The array
                                ' is emptied at logon, so without a saved ODBC file this loop does
                                ' not run.
                                For x = 0 To UBound(ODBCPhonebookArray.ODBCPhonebookArray)
                                    If MainForm.TabControl1.SelectedTab.Text = "Phone Book" Then
                                    Else
                                        tmpCount = MainForm.lstPhoneBookGroups.Items.Add(ODBCPhonebookArray.ODBCPhonebookArray(x).strPhonebookName & " {ODBC}")
                                        ReDim Preserve MainForm.lstfPhoneBookGroupIDs(tmpCount)
                                        MainForm.lstfPhoneBookGroupIDs(tmpCount) = -(x + 1)
                                    End If
                                Next
                                If MainForm.pbfPhoneBookGroup.Items.Count > 0 Then MainForm.pbfPhoneBookGroup.SelectedIndex = 0
                                If MainForm.lstPhoneBookGroups.Items.Count > 0 Then
                                    MainForm.lstPhoneBookGroups.SelectedIndex = 0
                                    ' The change handler is called directly after selecting the
                                    ' placeholder, so lstPhoneBookGroups reacts to the new list as
                                    ' if the user had changed it.
                                    MainForm.lstPhoneBookGroups_SelectedIndexChanged(New Object, New System.EventArgs)
                                End If
                                ' Leaves the visible tab's combo enabled on its placeholder and
                                ' disables its contact grid until a group's entries arrive as a
                                ' PhoneBookList.
                                If MainForm.TabControl1.SelectedTab.Text = "Phone Book" Then
                                    MainForm.pbfPhoneBookGroup.SelectedIndex = 0
                                    MainForm.pbfPhoneBookGroup.Enabled = True
                                    MainForm.lstContacts.Enabled = False

                                Else
                                    MainForm.lstPhoneBookGroups.SelectedIndex = 0
                                    MainForm.lstPhoneBookGroups.Enabled = True
                                    MainForm.lstContacts2.Enabled = False
                                End If
                            Case _CommsEnum.PhoneBookList
                                ' Resets the per-list state: warned guards the missing-number
                                ' notice, and accept = -99 means the user has not yet been asked
                                ' about failed entries.
                                warned = False
                                accept = -99
                                ' Sets up the "Phone Book" tab's grid: every row below the header
                                ' is removed and the headers set. Column 4 is fixed and read-only
                                ' for its image. AllowAddNew stays off while filling and is turned
                                ' back on after the loop.
                                If MainForm.TabControl1.SelectedTab.Text = "Phone Book" Then
                                    MainForm.lstContacts.Cols(0).Width = 20
                                    MainForm.lstContacts.Cols(1).Width = 200
                                    MainForm.lstContacts.Cols(2).Width = 200
                                    MainForm.lstContacts.Cols(3).Width = 200
                                    MainForm.lstContacts.Cols(4).Width = 81
                                    MainForm.lstContacts.Cols(4).AllowResizing = False
                                    MainForm.lstContacts.Cols(4).AllowEditing = False
                                    MainForm.lstContacts.AllowAddNew = False
                                    MainForm.lstContacts.Rows.RemoveRange(1, MainForm.lstContacts.Rows.Count - 1)
                                    MainForm.lstContacts(0, 1) = "Contact Name"
                                    MainForm.lstContacts(0, 2) = "Mobile Number"
                                    MainForm.lstContacts(0, 3) = "Personalisation"
                                    MainForm.lstContacts.Cols(2).DataType = GetType(String)
                                    MainForm.lstContacts.Enabled = True

                                Else

                                    MainForm.lstContacts2.Rows.RemoveRange(1, MainForm.lstContacts2.Rows.Count - 1)
                                    MainForm.lstContacts2(0, 1) = "Contact Name"
                                    MainForm.lstContacts2(0, 2) = "Mobile Number"
                                    MainForm.lstContacts2.Cols(0).Width = 20
                                    MainForm.lstContacts2.Cols(1).Width = 200
                                    MainForm.lstContacts2.Cols(2).Width = 200
                                    MainForm.lstContacts2.Enabled = True
                                End If
                                ' The last "|" field is empty, so the entry count is UBound - 2.
                                ' "x|y|a|b|" splits into 5 fields with UBound 4, giving 2 entries
                                ' at indexes 2 and 3, which is the range the loop covers.
                                MainForm.lblPhonebookCount.Text = "Total Entries: " & UBound(tmpArr) - 2
                                For x = 2 To UBound(tmpArr) - 1
                                    ' Each entry is "id;name;number;failure
                                    ' value;personalisation"; the ID goes into the row's UserData.
                                    tmpArr2 = Split(tmpArr(x), ";")
                                    If MainForm.TabControl1.SelectedTab.Text = "Phone Book" Then
                                        ' The grid stays hidden while rows are added and is shown
                                        ' again after the loop.
                                        MainForm.lstContacts.Visible = False
                                        NewRow = MainForm.lstContacts.Rows.Add()
                                        NewRow.UserData = tmpArr2(0)
                                        MainForm.lstContacts(NewRow.Index, 1) = tmpArr2(1)
                                        MainForm.lstContacts(NewRow.Index, 2) = tmpArr2(2)
                                        MainForm.lstContacts(NewRow.Index, 3) = tmpArr2(4)
                                        MainForm.lstContacts.SetCellImage(NewRow.Index, 4, MainForm.ImageList1.Images(0))
                                        ' A failure value above 0 puts "1" in column 0 together
                                        ' with the status image.
                                        If Int(tmpArr2(3)) > 0 Then
                                            MainForm.lstContacts(NewRow.Index, 0) = "1"
                                            MainForm.lstContacts.SetCellImage(NewRow.Index, 0, MainForm.imglistStatus.Images(0))
                                        End If

                                    Else
                                        ' Entries without a number are never added to
                                        ' lstContacts2; the notice about them is shown at most
                                        ' once per list.
                                        If tmpArr2(2) = "" And Not warned Then
                                            MsgBox("This phonebook contains entries that have no phone number. They have been hidden from this list." & vbNewLine & vbNewLine & "To view the entries, please use the Phonebook button on the left.", MsgBoxStyle.Information, "Entries Hidden")
                                            warned = True
                                        End If

                                        If Int(tmpArr2(3)) > 0 Then
                                            ' The question is asked at the first failed entry
                                            ' only. Yes sets accept to 1, which hides every failed
                                            ' entry for the rest of this list; No sets 0, which
                                            ' keeps them. A list with no failed entries never
                                            ' asks.
                                            If accept = -99 Then
                                                If MsgBox("This Phonebook includes entries that failed last time you sent them a message." & vbNewLine & vbNewLine & "Would you like to hide them in this list for now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Show Failed SMS?") = MsgBoxResult.Yes Then
                                                    accept = 1
                                                Else
                                                    accept = 0
                                                End If
                                            End If
                                        End If
                                        ' A row is added unless it is failed while hiding was
                                        ' chosen, or has no number. With accept 1, an entry whose
                                        ' failure value is 2 is skipped; with accept 0 it is
                                        ' added.
                                        If Not ((accept = 1 And Int(tmpArr2(3)) > 0) Or (tmpArr2(2) = "")) Then
                                            MainForm.lstContacts2.Visible = False
                                            NewRow = MainForm.lstContacts2.Rows.Add()
                                            NewRow.UserData = tmpArr2(0)
                                            MainForm.lstContacts2(NewRow.Index, 1) = tmpArr2(1)
                                            MainForm.lstContacts2(NewRow.Index, 2) = tmpArr2(2)
                                            ' Column 0 of each added row gets an unchecked
                                            ' checkbox.
                                            rngChecked = MainForm.lstContacts2.GetCellRange(NewRow.Index, 0)
                                            rngChecked.Checkbox = CheckEnum.Unchecked
                                            rngChecked = Nothing
                                        End If
                                    End If
                                Next
                                ' Re-enables both group combos, shows both grids and repaints
                                ' them, whichever tab was filled.
                                MainForm.pbfPhoneBookGroup.Enabled = True
                                MainForm.lstPhoneBookGroups.Enabled = True
                                MainForm.lstContacts.AllowAddNew = True
                                MainForm.lstContacts.Visible = True
                                MainForm.lstContacts2.Visible = True
                                MainForm.lstContacts.Invalidate()
                                MainForm.lstContacts2.Invalidate()
                        End Select
                    Case _CommsEnum.IncomingStatusMessage 'Status Update
                        '[IncomingStatusMessage] and is called by other sub's like [SendSMS] when data is
                        '  sent from the server and needs to be processed
                        IncomingStatusMessage = ServerResponse
                        Dim NewSMSRow As Row
                        Dim DeliveryStatus As String
                        ' For the phonebook replies, field 1 names the request being answered and
                        ' field 2 holds its result, compared with Success.
                        Select Case Int(tmpArr(1))
                            Case _CommsEnum.AddPhoneBookEntry, _CommsEnum.DeletePhoneBookEntry, _CommsEnum.EditPhoneBookEntry
                                ' For entry changes, field 3 is a row index in lstContacts. An
                                ' added entry gets its server ID from field 4 into that row's
                                ' UserData, a deleted one has that row removed, and an edit only
                                ' updates the status text.
                                If Int(tmpArr(2)) = _CommsEnum.Success Then
                                    MainForm.statProgramStatus.Text = "Done"
                                    If Int(tmpArr(1)) = _CommsEnum.AddPhoneBookEntry Then
                                        MainForm.lstContacts.Rows(CInt(tmpArr(3))).UserData = tmpArr(4)
                                    ElseIf Int(tmpArr(1)) = _CommsEnum.DeletePhoneBookEntry Then
                                        MainForm.lstContacts.Rows.Remove(CInt(tmpArr(3)))
                                    End If


                                Else
                                    MsgBox("Update Failed. Please try restarting the LanteNor program. If you continue receiving this message, please contact LanteNor Support.")
                                    MainForm.statProgramStatus.Text = "Update Failed"
                                End If
                            ' The new group (name in field 3) is appended to pbfPhoneBookGroup,
                            ' its ID from field 4 is stored at the same index in
                            ' pbfPhoneBookGroupIDs, and it is then selected.
                            Case _CommsEnum.AddPhoneBookGroup
                                If Int(tmpArr(2)) = _CommsEnum.Success Then
                                    GroupIndex = MainForm.pbfPhoneBookGroup.Items.Add(tmpArr(3))
                                    ReDim Preserve MainForm.pbfPhoneBookGroupIDs(GroupIndex)
                                    MainForm.pbfPhoneBookGroupIDs(GroupIndex) = tmpArr(4)
                                    MainForm.pbfPhoneBookGroup.SelectedIndex = GroupIndex
                                Else
                                    MsgBox("Update Failed. Please try restarting the LanteNor program. If you continue receiving this message, please contact LanteNor Support.")
                                    MainForm.statProgramStatus.Text = "Update Failed"
                                End If
                            Case _CommsEnum.DeletePhoneBookGroup
                                If Int(tmpArr(2)) = _CommsEnum.Success Then
                                    ' Instead of removing the item locally, the full group list is
                                    ' requested again; the reply is handled by the PhoneBookGroups
                                    ' case, which rebuilds the combo and its ID array.
                                    SendLine(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.PhoneBookGroups) & "|")
                                Else
                                    MsgBox("Update Failed. Please try restarting the LanteNor program. If you continue receiving this message, please contact LanteNor Support.")
                                    MainForm.statProgramStatus.Text = "Update Failed"
                                End If

                            Case _CommsEnum.IncomingSMSListShort 'Filtered list of incoming messages
                                MainForm.statProgramStatus.Text = "Processing Data..."
                                ' Record layout, as in the full list:
                                ' "id;number;name;text;status;time".
                                tmpArr2 = Split(tmpArr(2), ";")
                                ' The single new message is inserted at row 1, just under the
                                ' header, and the grid is then sorted descending on column 3.
                                NewSMSRow = MainForm.lstIncomingSMS.Rows.Insert(1) 'Add New row to table
                                NewSMSRow.UserData = tmpArr2(0)
                                If Not tmpArr2(2) = "" Then
                                    NewSMSRow.Item(1) = tmpArr2(2) & " <" & tmpArr2(1) & ">"
                                Else
                                    NewSMSRow.Item(1) = tmpArr2(1)
                                End If

                                ' Times arrive in server time; subtracting TimeDifferenceInMinutes
                                ' (server minus local, set at logon) gives local time, so a
                                ' difference of 60 turns a server 14:30 into 13:30.
                                NewSMSRow.Item(3) = Format(DateAdd(DateInterval.Minute, -TimeDifferenceInMinutes, CDate(tmpArr2(5))), "dd/MM/yyyy HH:mm")
                                NewSMSRow.Item(2) = tmpArr2(3)
                                ' Only Pending (Frozen style) and Sent (Normal style) change the
                                ' row's look; the other listed codes keep the default style.
                                Select Case tmpArr2(4)
                                    Case 0 'Cancelled Status
                                    Case 1 'Pending Status
                                        NewSMSRow.Style = MainForm.lstIncomingSMS.Styles.Frozen
                                    Case 2 'Sent Status
                                        NewSMSRow.Style = MainForm.lstIncomingSMS.Styles.Normal
                                    Case 4 'Delivered Status
                                    Case 5 'Failed Status
                                End Select
                                MainForm.lstIncomingSMS.Refresh()
                                MainForm.lstIncomingSMS.Sort(SortFlags.Descending, 3)
                                MainForm.statProgramStatus.Text = "Done."
                                ' Starts the notice worker only when it is idle, since
                                ' RunWorkerAsync on a busy BackgroundWorker throws.
                                If Not MainForm.bgShowIncomingMessageNotice.IsBusy Then MainForm.bgShowIncomingMessageNotice.RunWorkerAsync()
                            Case _CommsEnum.IncomingSMSList

                                MainForm.statProgramStatus.Text = "Processing Data..."

                                ' Rows are added between BeginInit and EndInit, and the grid is
                                ' refreshed and sorted once afterwards.
                                MainForm.lstIncomingSMS.BeginInit()

                                ' Same framing as PhoneBookList: fields 2 to UBound-1, skipping
                                ' the empty last field. Rows are appended after whatever the grid
                                ' already holds.
                                For x = 2 To UBound(tmpArr) - 1
                                    tmpArr2 = Split(tmpArr(x), ";")
                                    SMSDataRow = MainForm.lstIncomingSMS.Rows.Add()

                                    SMSDataRow.UserData = tmpArr2(0)
                                    If tmpArr2(2) <> "" Then
                                        SMSDataRow.Item(1) = tmpArr2(2) & " <" & tmpArr2(1) & ">"
                                    Else
                                        SMSDataRow.Item(1) = tmpArr2(1)
                                    End If
                                    SMSDataRow.Item(3) = Format(DateAdd(DateInterval.Minute, -TimeDifferenceInMinutes, CDate(tmpArr2(5))), "dd/MM/yyyy HH:mm")
                                    SMSDataRow.Item(2) = tmpArr2(3)
                                    DeliveryStatus = tmpArr2(4)
                                    Select Case DeliveryStatus
                                        Case 0 'Cancelled Status
                                        Case 1 'Pending Status
                                            SMSDataRow.Style = MainForm.lstIncomingSMS.Styles.Frozen
                                        Case 2 'Sent Status
                                            SMSDataRow.Style = MainForm.lstIncomingSMS.Styles.Normal
                                        Case 4 'Delivered Status
                                        Case 5 'Failed Status
                                    End Select
                                Next
                                MainForm.lstIncomingSMS.EndInit()
                                MainForm.lstIncomingSMS.Refresh()
                                MainForm.lstIncomingSMS.Sort(SortFlags.Descending, 3)
                                MainForm.groupFilterDeliverys.Enabled = True
                                MainForm.statProgramStatus.Text = "Done."
                                MainForm.LongWaitForm.Hide()
                            Case _CommsEnum.DeliveryUpdate
                                MainForm.statProgramStatus.Text = "Processing Data..."
                                MainForm.lstDeliveryReports.BeginInit()
                                ' UBound - 1 < 2 means there are no record fields: "x|y|" splits
                                ' into 3 fields with UBound 2, so 1 < 2 and the notice is shown,
                                ' and the loop then does nothing.
                                If UBound(tmpArr) - 1 < 2 Then
                                    MsgBox("No SMS Messages Found.", MsgBoxStyle.Exclamation, " ")
                                End If
                                For x = 2 To UBound(tmpArr) - 1
                                    tmpArr2 = Split(tmpArr(x), ";")
                                    ' Each record fills the just-added last row: column 1 local
                                    ' time, 2 name or else number, 3 text, 4 status. Column 4
                                    ' first gets the raw code and is overwritten with a word for
                                    ' the listed codes, so an unlisted code such as 3 stays a
                                    ' digit.
                                    MainForm.lstDeliveryReports.Rows.Add()
                                    MainForm.lstDeliveryReports.Rows(MainForm.lstDeliveryReports.Rows.Count - 1).UserData = tmpArr2(0)
                                    MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 4) = tmpArr2(4)
                                    If tmpArr2(2) <> "" Then
                                        MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 2) = tmpArr2(2)
                                    Else
                                        MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 2) = tmpArr2(1)
                                    End If
                                    MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 1) = Format(DateAdd(DateInterval.Minute, -TimeDifferenceInMinutes, CDate(tmpArr2(5))), "dd/MM/yyyy HH:mm")
                                    MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 3) = tmpArr2(3)
                                    DeliveryStatus = tmpArr2(4)
                                    Select Case DeliveryStatus
                                        Case 0 'Cancelled Status
                                            MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 4) = "Cancelled"
                                        Case 1 'Pending Status
                                            MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 4) = "Pending"
                                        Case 2 'Sent Status
                                            MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 4) = "Sent"
                                        Case 4 'Delivered Status
                                            MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 4) = "Delivered"
                                        Case 5 'Failed Status
                                            MainForm.lstDeliveryReports(MainForm.lstDeliveryReports.Rows.Count - 1, 4) = "Failed"
                                    End Select
                                Next
                                MainForm.lstDeliveryReports.EndInit()
                                MainForm.lstDeliveryReports.Refresh()
                                MainForm.groupFilterDeliverys.Enabled = True
                                MainForm.statProgramStatus.Text = "Done."

                            Case _CommsEnum.DeliveryUpdateShort
                                ' Field 2 is a message ID matched against each row's UserData, and
                                ' only the first match is updated. Field 3 is the new status. For
                                ' Sent, field 4 is the new balance, shown with a pound sign and
                                ' two decimals, so "12.5" shows as £12.50.
                                With MainForm.lstDeliveryReports
                                    For x = 0 To .Rows.Count - 1
                                        If .Rows(x).UserData = tmpArr(2) Then
                                            DeliveryStatus = tmpArr(3)
                                            Select Case DeliveryStatus
                                                Case 0 'Cancelled Status
                                                    MainForm.lstDeliveryReports(x, 4) = "Cancelled"
                                                Case 1 'Pending Status
                                                    MainForm.lstDeliveryReports(x, 4) = "Pending"
                                                Case 2 'Sent Status
                                                    MainForm.lstDeliveryReports(x, 4) = "Sent"
                                                    MainForm.lblCreditLeft.Text = "Account Balance: " & ChrW(163) & Format(Val(tmpArr(4)), "0.00")
                                                    MainForm.lblCreditLeft.ForeColor = Color.Red
                                                Case 4 'Delivered Status
                                                    MainForm.lstDeliveryReports(x, 4) = "Delivered"
                                                Case 5 'Failed Status
                                                    MainForm.lstDeliveryReports(x, 4) = "Failed"
                                            End Select
                                            Exit For
                                        End If
                                    Next
                                End With
                        End Select
                    ' Empty lines, which ReadLine returns after a failed read, land here and are
                    ' ignored.
                    Case 0
                    Case Else
                        ' An unknown kind is shown to the user and mailed as a report containing
                        ' the raw line.
                        MsgBox("Unknown Data Received" & vbNewLine & vbNewLine & ServerResponse, MsgBoxStyle.Information, "Unknown Data")
                        SendEmail("reports@sms-service.example", "reports@sms-service.example", "Desktop Messenger Unknown Data", ServerResponse, False)
                End Select
                ' Runs after every handled line, so the long-wait timer is stopped once the server
                ' has answered.
                MainForm.tmrLongWait.Enabled = False
                MainForm.statProgramStatus.Text = "Done"
                                End Sub)
            Catch ex As Exception
                ' Control.Invoke passes exceptions from the handler back to this thread, so errors
                ' raised on the window's side end up here too; the loop then goes on with the next
                ' line.
                SendEmail("reports@sms-service.example", "reports@sms-service.example", "Desktop Messenger Error", ex.ToString, False)
                MsgBox(ex.ToString)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Reads one framed line: 6 digits giving the byte count, 6 giving the character count, then
    ''' the UTF-7 body. It blocks until the line is complete. On a socket failure it reconnects
    ''' through Logon and returns ""; on any other failure it logs off. The ping timer is stopped
    ''' while it waits.
    ''' </summary>
    Public Function ReadLine() As String
        MainForm.Invoke(Sub() MainForm.tmrPing.Enabled = False)
        Dim PacketSize As Integer
        Dim buffer As Byte()
        Dim rcvSize As Integer
        Dim Data As String = ""
        Dim Result As String = ""
        tcpConnection.Blocking = True 'This allows the socket to block until data is received.

        ' One six-byte buffer is reused for both length headers.
        buffer = New Byte(5) {}
        Try
            Dim databuffer() As Byte
            Dim databuffer2() As Byte
            ReDim databuffer(-1)
            ReDim databuffer2(-1)

            ' A header can arrive in pieces. The loop reads one byte at a time at offset rcvSize
            ' until all six are in, and stops early if a Receive returns no byte.
            rcvSize = tcpConnection.Receive(buffer, 6, SocketFlags.Partial) 'This Recieves the Data packet size
            Do While rcvSize < 6 AndAlso tcpConnection.Receive(buffer, rcvSize, 1, SocketFlags.Partial) = 1 'The rest of a size split across packets
                rcvSize += 1
            Loop

            Try
                ' Non-numeric header text is turned into a SocketException, so it takes the
                ' reconnect path below.
                PacketSize = Int(System.Text.Encoding.UTF7.GetString(buffer)) 'Convert the Data packet size into an int
            Catch
                Throw New SocketException(1)
            End Try

            ' Second header: the character count, which is used only in the check before
            ' returning.
            rcvSize = tcpConnection.Receive(buffer, 6, SocketFlags.Partial)
            Do While rcvSize < 6 AndAlso tcpConnection.Receive(buffer, rcvSize, 1, SocketFlags.Partial) = 1
                rcvSize += 1
            Loop

            Dim TotalInBytes As Integer

            Try
                TotalInBytes = Int(System.Text.Encoding.UTF7.GetString(buffer))

            Catch
                Throw New SocketException(1)
            End Try

            ' Collects exactly PacketSize bytes into databuffer2. Each pass sizes databuffer from
            ' what is already available. It reads at least one byte, so Receive blocks when
            ' nothing is waiting, and never reads past the end of the body.
            While PacketSize <> databuffer2.Length
                ' ReDim takes an upper bound, so this makes Minimum(...)+1 bytes. With nothing
                ' received yet, PacketSize 10 and 50 bytes available, the bound is Minimum(10, 49)
                ' = 10, or 11 bytes, which the next check trims. With nothing available the bound
                ' is 0, one byte.
                ReDim databuffer(Minimum(PacketSize - databuffer2.Length, Max(tcpConnection.Available, 1) - 1)) 'Set the buffer length to that of the data packet, at least one byte to wait for

                ' Trims the one surplus byte: in that example -1 + 10 + 1 = 10 = PacketSize, so
                ' databuffer shrinks to 10 bytes. The read then stops exactly at the body's end,
                ' leaving the next line's header in the socket.
                If UBound(databuffer2) + UBound(databuffer) + 1 = PacketSize Then
                    ReDim databuffer(UBound(databuffer) - 1)
                End If
                'This checks if there is only 1 another byte coming (which is the end of line marker)


                If tcpConnection.Receive(databuffer, databuffer.Length, SocketFlags.Partial) = 0 Then Throw New SocketException(1) 'Receive the data; none means the server closed the connection

                ' Grows databuffer2 by databuffer's length and copies the chunk in at the old end,
                ' an offset equal to the previous length.
                ReDim Preserve databuffer2(UBound(databuffer2) + UBound(databuffer) + 1)
                Array.Copy(databuffer, 0, databuffer2, UBound(databuffer2) - UBound(databuffer), databuffer.Length)

                ' Waits briefly between chunks while the body is still incomplete.
                If PacketSize <> databuffer2.Length Then Thread.Sleep(100)
            End While

            Data = System.Text.Encoding.UTF7.GetString(databuffer2, 0, databuffer2.Length)

            MainForm.Invoke(Sub()
                                MainForm.tmrLongWait.Enabled = False ' the answer is here, so the wait is over
                                MainForm.LongWaitForm.Hide()
                            End Sub)

            ' When the byte count is 32, the character count 16 and the text at least 24
            ' characters long, the line is dropped and "" is returned, which the receive thread
            ' ignores as Case 0.
            If PacketSize = 32 And TotalInBytes = 16 And Len(Data) >= 24 Then
                Result = ""
            Else
                Result = Data
            End If

        Catch ex As SocketException
            ' Socket failures, including a closed connection or a bad header, reconnect with the
            ' stored credentials on MainForm's thread, and Result stays "". Logon stores a new
            ' ReceiveThread, so a receive thread that called this exits after handling the "".
            tcpConnection.Close()
            MainForm.Invoke(Sub() Logon(MobileNumber, Password, False))

        Catch ex As Exception
            ' Any other failure queues a logoff and shows the exception.
            LogOff()
            MsgBox(ex.ToString)
        End Try
        ' Resets the status text and cursor on every path, failures included.
        MainForm.Invoke(Sub()
                            MainForm.statProgramStatus.Text = "Done."
                            MainForm.Cursor = Cursors.Arrow
                        End Sub)
        Return Result
    End Function

    ''' <summary>
    ''' Only queues the line and wakes the send thread; the socket write happens later on that
    ''' thread, so the result is always True and says nothing about delivery. fromLogon travels with
    ''' the item.
    ''' </summary>
    Public Function SendLine(ByVal line As String, Optional ByVal fromLogon As Boolean = False) As Boolean
        Dim tmp As CommunicationQueueItem
        tmp.Line = line
        tmp.fromLogon = fromLogon

        SendQueue.Add(tmp)
        SendWaiter.Set()
        Return True
    End Function

    ''' <summary>
    ''' Sends queued lines one at a time, oldest first, while this is the current send thread. After
    ''' draining, the event is reset and the wait lasts up to one second, so a line queued just
    ''' before the Reset still goes out within a second.
    ''' </summary>
    Private Sub SendThreadLoop()
        While running And Thread.CurrentThread Is SendThread 'A thread that a new logon replaced stops
            While SendQueue.Count <> 0 And running And Thread.CurrentThread Is SendThread
                Dim item As CommunicationQueueItem = SendQueue(0) 'Taken off before sending, so that a new send thread does not send it too
                SendQueue.RemoveAt(0)
                InternalSendLine(item.Line, item.fromLogon)
            End While

            SendWaiter.Reset()
            SendWaiter.WaitOne(1000)
        End While
    End Sub

    ''' <summary>
    ''' Frames and writes one line in the form ReadLine expects: "PONG" becomes "000004000004PONG",
    ''' the byte count then the character count, each padded to six digits. The two counts differ
    ''' when UTF-7 needs more than one byte for a character. The ping timer is paused during the
    ''' write.
    ''' </summary>
    Private Function InternalSendLine(ByVal line As String, Optional ByVal fromLogon As Boolean = False) As Boolean
        'Sends a standard message to the server
        MainForm.BeginInvoke(Sub() MainForm.tmrPing.Enabled = False)

        ' Cleared before each send, so afterwards the field holds only a status line that arrived
        ' since.
        IncomingStatusMessage = ""
        Dim rawBytes As Byte()
        Try
            Dim lineBytes As Byte()
            lineBytes = Encoding.UTF7.GetBytes(line)
            rawBytes = Encoding.UTF7.GetBytes(Format$(lineBytes.Length, "000000") & Format$(line.Length, "000000") & line)
            tcpConnection.Send(rawBytes)
            InternalSendLine = True
        Catch ex As SocketException
            ' Failed lines from Logon or LogOff are not retried, which keeps Logon from calling
            ' itself; any other failed line triggers a reconnect.
            If fromLogon = False Then
                tcpConnection.Close()
                ' Logon runs on MainForm's thread through Invoke. If it fails, the session is
                ' logged off and False returned; otherwise the line is queued again for the new
                ' connection.
                If MainForm.Invoke(Function() Logon(MobileNumber, Password, False)) = False Then
                    LogOff()

                    InternalSendLine = False
                Else
                    SendLine(line) 'Sent again once logged in again
                End If
            End If

        Catch ex As Exception
            ' Non-socket failures reconnect the same way, but the line is not queued again.
            If fromLogon = False Then
                tcpConnection.Close()
                If MainForm.Invoke(Function() Logon(MobileNumber, Password, False)) = False Then
                    LogOff()
                    InternalSendLine = False
                End If
            End If
        End Try
        ' The ping timer is re-enabled whether or not the send worked.
        MainForm.BeginInvoke(Sub() MainForm.tmrPing.Enabled = True)
    End Function

    ''' <summary>
    ''' Builds a new connection. It stops the old threads, connects, and reads the greeting to set
    ''' TimeDifferenceInMinutes. It then starts the send thread, sends the login, and reads the
    ''' reply itself before starting the receive thread, so ThreadCode does not take those two
    ''' replies. On success it loads saved settings and account flags; every failure leaves running
    ''' False.
    ''' </summary>
    Public Function Logon(ByVal _Username As String, ByVal _Password As String, ByVal _RememberLogin As Boolean) As Boolean
        Dim ServerResponse As String = ""
        Try
            ' With running False the old loops stop. The new threads are stored below before
            ' either starts, so the old ones also fail their current-thread check.
            running = False


            MobileNumber = _Username
            Password = _Password


            MainForm.statProgramStatus.Text = "Connecting... Please wait..."

            ReceiveThread = New Thread(AddressOf Me.ThreadCode)
            SendThread = New Thread(AddressOf Me.SendThreadLoop)

            Try
                tcpConnection = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

                ' Uses the first address that the configured server name resolves to.
                tcpConnection.Connect(New IPEndPoint(Dns.Resolve(My.Settings.ServerAddress).AddressList(0), 30001))

            Catch ex As SocketException
                MsgBox("Unable to connect")
                ' LogOff(True) only queues a quit line and does not reconnect if sending it fails.
                LogOff(True)
                Return False
            End Try

            ' running is still False here, so this wait is skipped and the blocking Receive in
            ' ReadLine does the waiting.
            While (running And tcpConnection.Available = 0)
                Thread.Sleep(500)
            End While


            ServerResponse = ReadLine()

            ' Field 1 of the greeting is the server's time; the difference is server minus local
            ' in minutes. Server 10:45 against local 10:15 gives 30, which the SMS grids subtract
            ' from server times.
            TimeDifferenceInMinutes = DateDiff(DateInterval.Minute, Now, CDate(Split(ServerResponse, "|")(1)))
            MainForm.statProgramStatus.Text = "Logging In... Please wait..."
            running = True 'Needed for reading from server

            ' Started before the login line is queued, since only this thread writes queued lines
            ' to the socket.
            SendThread.Start()

            ' Login fields: login code, mobile number, password and a fixed fourth field.
            SendLine(CommsEnum(_CommsEnum.Login) & "|" & MobileNumber & "|" & Password & "|" & "aaaa")

            ' Polls every half second until the login reply is waiting.
            While (running And tcpConnection.Available = 0)
                Thread.Sleep(500)
            End While

            'Receive ACK message.
            'When an Ack Logon message is received it loads the necessary data and enables the GUI components
            ServerResponse = ReadLine()
            MainForm.cmdLogin.Enabled = True
            ' A reply beginning "loggedi" means success; its fields 2, 3 and 4 hold the credit,
            ' the concatenation flag and the reply-service flag.
            If Left(ServerResponse, 7) = "loggedi" Then 'Logged in

                With MainForm
                    .EnableComponents = True
                    MainForm.statProgramStatus.Text = "Connected."
                End With

                Logon = True


                ' Only now does the receive thread start, so it reads only lines that come after
                ' the login reply.
                ReceiveThread.Start()


                Dim xs As XmlSerializer

                Dim info As clsLoginInfo
                Dim fs As FileStream
                xs = New XmlSerializer(GetType(clsLoginInfo))
                info = New clsLoginInfo

                ' With remember-login set, the number and password are saved as XML in the user's
                ' app-data folder; otherwise nothing is written.
                If _RememberLogin Then
                    info.MobileNumber = _Username
                    info.Password = _Password
                    fs = New FileStream(Application.LocalUserAppDataPath & "\options1.xml", FileMode.Create, FileAccess.Write)
                    xs.Serialize(fs, info)
                    fs.Close()
                    fs = Nothing
                End If

                ' Emptied first so a previous user's ODBC phonebooks do not remain. Per-account
                ' files end in the last three digits of the mobile number: a number ending 789
                ' reads "odbc789.xml" and "options789.xml".
                ODBCPhonebookArray.ODBCPhonebookArray = New clsODBCPhonebook(-1) {}
                If System.IO.File.Exists(Application.LocalUserAppDataPath & "\odbc" & Right(MobileNumber, 3) & ".xml") Then
                    xs = New XmlSerializer(GetType(xmlODBCPhonebook))
                    fs = New FileStream(Application.LocalUserAppDataPath & "\odbc" & Right(MobileNumber, 3) & ".xml", FileMode.Open, FileAccess.Read)
                    ODBCPhonebookArray = xs.Deserialize(fs)
                    fs.Close()
                    fs = Nothing
                End If
                ' A failed read of the options file is ignored and the current Options are kept;
                ' the stream is closed if it was opened.
                Try
                    If System.IO.File.Exists(Application.LocalUserAppDataPath & "\options" & Right(MobileNumber, 3) & ".xml") Then
                        xs = New XmlSerializer(GetType(clsOptions))
                        fs = New FileStream(Application.LocalUserAppDataPath & "\options" & Right(MobileNumber, 3) & ".xml", FileMode.Open, FileAccess.Read)

                        Options = xs.Deserialize(fs)

                        fs.Close()
                        fs = Nothing
                    End If

                Catch ex As Exception
                    If fs IsNot Nothing Then fs.Close()
                End Try

                ' Field 2 is shown as the credit with two decimals; Val gives 0 for non-numeric
                ' text.
                MainForm.lblCreditLeft.Text = "Account Credit: " & ChrW(163) & Format(Val(Split(ServerResponse, "|")(2)), "0.00")
                MainForm.lblCreditLeft.ForeColor = Color.Red
                If Int(Split(ServerResponse, "|")(3)) = 1 Then
                    EnableConcat = True
                Else
                    EnableConcat = False
                End If
                ' A balance under 5 offers to open the add-credit page in wbAddCredit; errors from
                ' the browser control are ignored.
                If Val(Split(ServerResponse, "|")(2)) < 5 Then
                    If MsgBox("Your Balance is less than " & ChrW(163) & "5." & vbNewLine & "Would you like to Add Credit now?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Low Credit") = MsgBoxResult.Yes Then
                        Try
                            MainForm.wbAddCredit.Stop()
                            MainForm.wbAddCredit.Navigate("http://www.sms-service.example/login.asp?MobileNumber=" & MobileNumber & "&Password=" & Password & "&target=/addcredit.asp", 1, "_blank", New Object, New Object)
                        Catch
                        End Try
                    End If
                End If
                If Val(Split(ServerResponse, "|")(4)) = 1 Then
                    ReplyServiceEnabled = True
                Else
                    ReplyServiceEnabled = False
                End If


            Else 'Not Logged On
                ' A failed login closes the socket and disables the UI. A field 1 of "suspended"
                ' gets its own message; otherwise Retry clicks the login button to try again.
                running = False
                Logon = False
                tcpConnection.Close()
                MainForm.EnableComponents = False 'Disable all components
                If Split(ServerResponse, "|")(1) = "suspended" Then
                    MsgBox("Account Suspended.", MsgBoxStyle.Critical, "Account Suspended")
                ElseIf MsgBox("Invalid Username/Password", MsgBoxStyle.Critical + MsgBoxStyle.RetryCancel + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, "Login Failed") = MsgBoxResult.Retry Then
                    MainForm.cmdLogin.PerformClick()
                End If
            End If

        Catch ex As Exception
            ' Any unexpected error leaves running False, so both thread loops stop.
            running = False
            Logon = False

            MsgBox(ex.ToString)
            MainForm.EnableComponents = False
        End Try
    End Function

    ''' <summary>
    ''' Queues a quit line; fromLogon True keeps a failed send from starting a reconnect.
    ''' </summary>
    Public Sub LogOff(Optional ByVal fromLogon As Boolean = False)
        Try
            If SendLine(CommsEnum(_CommsEnum.Quit) & "|" & "LOGOFF" & "|", fromLogon) = False Then
                running = False
                MainForm.EnableComponents = False
            End If

        Catch
            ' If queuing throws, the socket is closed and the UI disabled directly.
            tcpConnection.Close()
            running = False
            MainForm.EnableComponents = False
        End Try
    End Sub

End Class
