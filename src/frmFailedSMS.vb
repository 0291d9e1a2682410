''' <summary>
''' Lists failed SMS messages in a grid whose row 0 is treated as a header, and lets the user resend
''' or drop each one. Selecting a data row copies its recipient, body and sender columns into text
''' boxes and enables the resend group. Ignoring or resending removes the selected row, clears the
''' boxes and updates the main form's button caption with the remaining count. A resend sends one
''' pipe-delimited line over the server connection, stamped with the local time shifted by a minute
''' offset.
''' </summary>
Public Class frmFailedSMS

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Hiding rather than closing keeps this instance and its list for the next time it is
        ' shown.
        Me.Hide()
    End Sub

    Private Sub lstFailedSMSs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFailedSMSs.Click

    End Sub

    Private Sub lstFailedSMSs_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFailedSMSs.SelChange
        ' Row 0 is the header, so only rows from 1 up fill the boxes and enable resending.
        If lstFailedSMSs.Row > 0 Then
            txtMessageBody.Text = lstFailedSMSs(lstFailedSMSs.Row, 2)
            txtRecipientNumber.Text = lstFailedSMSs(lstFailedSMSs.Row, 1)
            txtSenderID.Text = lstFailedSMSs(lstFailedSMSs.Row, 4)
            grpResend.Enabled = True
        Else
            grpResend.Enabled = False
        End If
    End Sub

    Private Sub cmdIgnoreMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIgnoreMessage.Click
        lstFailedSMSs.RemoveItem(lstFailedSMSs.Row)
        txtMessageBody.Text = ""
        txtRecipientNumber.Text = ""
        txtSenderID.Text = ""
        ' The count subtracts one for the header row, so one remaining message shows as "Failed
        ' SMS(1)".
        MainForm.cmdFailedSMS.Text = "Failed SMS(" & lstFailedSMSs.Rows.Count - 1 & ")"
    End Sub

    Private Sub cmdResendSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResendSMS.Click
        ' Going through Format drops the seconds; at 10:55 with an offset of 90 minutes this
        ' yields 12:25.
        Dim ArrivalDate As Date = Format(DateAdd(DateInterval.Minute, TimeDifferenceInMinutes, Now), "yyyy-MMM-dd HH:mm")
        Dim ArrivalDateString As String = ""
        ArrivalDateString = Year(ArrivalDate) & "-"
        Select Case Month(ArrivalDate)
            Case 1
                ArrivalDateString = ArrivalDateString & "Jan-"
            Case 2
                ArrivalDateString = ArrivalDateString & "Feb-"
            Case 3
                ArrivalDateString = ArrivalDateString & "Mar-"
            Case 4
                ArrivalDateString = ArrivalDateString & "Apr-"
            Case 5
                ArrivalDateString = ArrivalDateString & "May-"
            Case 6
                ArrivalDateString = ArrivalDateString & "Jun-"
            Case 7
                ArrivalDateString = ArrivalDateString & "Jul-"
            Case 8
                ArrivalDateString = ArrivalDateString & "Aug-"
            Case 9
                ArrivalDateString = ArrivalDateString & "Sep-"
            Case 10
                ArrivalDateString = ArrivalDateString & "Oct-"
            Case 11
                ArrivalDateString = ArrivalDateString & "Nov-"
            Case 12
                ArrivalDateString = ArrivalDateString & "Dec-"
        End Select
        ' The day is not zero-padded, so day 5 gives "-5 " while hour and minute get two digits.
        ArrivalDateString = ArrivalDateString & ArrivalDate.Day & " " & Format(Hour(ArrivalDate), "00") & ":" & Format(Minute(ArrivalDate), "00")

        ' Fields go in the order command, body, sender ID, arrival time, recipient, then a
        ' trailing pipe.
        ServerConnection.SendLine(CommsEnum(_CommsEnum.SendSMS) & "|" & txtMessageBody.Text & "|" & txtSenderID.Text & "|" & _
                                  ArrivalDateString & "|" & txtRecipientNumber.Text & "|", False)

        lstFailedSMSs.RemoveItem(lstFailedSMSs.Row)
        txtMessageBody.Text = ""
        txtRecipientNumber.Text = ""
        txtSenderID.Text = ""
        MainForm.cmdFailedSMS.Text = "Failed SMS(" & lstFailedSMSs.Rows.Count - 1 & ")"
        MsgBox("Message Resent", MsgBoxStyle.Information, "")
    End Sub

    Private Sub txtMessageBody_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMessageBody.TextChanged
        ' Shows the body's length in characters.
        txtMessageLength.Text = txtMessageBody.Text.Length
    End Sub
End Class
