Partial Public Class frmUpload2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Packs grid entries for the main form's selected group into "|"-terminated records and sends
    ''' them to the server in batches.
    ''' </summary>
    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click
        Dim strBuildString As String = ""
        Dim intCounter As Integer

        MainForm.Cursor = Cursors.WaitCursor

        ' If it has in the grid, upload the contact
        For intCounter = 1 To lstCSVContacts.Rows.Count - 1

            ' Each record is "groupID;0;cell1;cell2;cell3|", with cells 1 and 3 cut to letters,
            ' digits and spaces and cell 2 to digits and spaces.
            strBuildString = strBuildString & MainForm.pbfPhoneBookGroupIDs(MainForm.pbfPhoneBookGroup.SelectedIndex) & ";0;" & _
                StripOutNonCharacters(lstCSVContacts.Item(intCounter, 1), ValueType.AlphaNumeric) & ";" & _
                StripOutNonCharacters(lstCSVContacts.Item(intCounter, 2), ValueType.Numeric) & ";" & _
                StripOutNonCharacters(lstCSVContacts.Item(intCounter, 3), ValueType.AlphaNumeric) & "|"

            Application.DoEvents()

            ' Flushing once the buffer passes 7000 characters keeps each line near that size plus
            ' one record.
            If Len(strBuildString) > 7000 Then
                ServerConnection.SendLine(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.AddPhoneBookEntries) & "|" & strBuildString, False)
                strBuildString = ""
            End If


        Next

        ' Sends the remainder, even when the buffer is empty.
        ServerConnection.SendLine(CommsEnum(_CommsEnum.StoreData) & "|" & CommsEnum(_CommsEnum.AddPhoneBookEntries) & "|" & strBuildString, False)

        ' Passing through index 0 and back re-selects the current group so code reacting to a
        ' selection change runs again.
        intCounter = MainForm.pbfPhoneBookGroup.SelectedIndex
        MainForm.pbfPhoneBookGroup.SelectedIndex = 0
        MainForm.pbfPhoneBookGroup.SelectedIndex = intCounter

        Me.Close()

        MainForm.Cursor = Cursors.Default
    End Sub

End Class
