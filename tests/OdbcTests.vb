''' <summary>
''' Makes a SQLite database behind an ODBC data source of its own, then defines two ODBC phonebooks
''' through the ODBC Phonebooks dialog: one with a good query and one whose query cannot run. It
''' checks that the send page lists both, fills its contact grid from the good one and sends to
''' those contacts. For the bad one it checks that the query's error is shown in a message box and
''' that the grid is left with only one row.
''' </summary>
<Collection("ui")>
Public Class OdbcTests
    ' A SQLite database of two contacts behind the data source TorvaVanContacts, in an odbc.ini of its own.
    Private Shared Sub MakeDataSource()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "torvavan-odbc")
        IO.Directory.CreateDirectory(folder)
        Dim database As String = IO.Path.Combine(folder, "contacts.db")
        ' The database is made afresh each run so that CREATE TABLE does not meet a table from an
        ' earlier run.
        If IO.File.Exists(database) Then IO.File.Delete(database)
        IO.File.WriteAllText(IO.Path.Combine(folder, "odbc.ini"), "[TorvaVanContacts]" & vbLf & "Driver = /usr/lib/x86_64-linux-gnu/odbc/libsqlite3odbc.so" & vbLf & "Database = " & database & vbLf)
        ' ODBCINI makes unixODBC read this file, so the data source needs no system-wide setup.
        Environment.SetEnvironmentVariable("ODBCINI", IO.Path.Combine(folder, "odbc.ini"))
        Using connection As New Data.Odbc.OdbcConnection("DSN=TorvaVanContacts")
            connection.Open()
            For Each sql As String In {"CREATE TABLE people (fullname TEXT, mobile TEXT)", "INSERT INTO people VALUES ('Jo', '07700900991')", "INSERT INTO people VALUES ('Kim', '07700900992')"}
                Using command As New Data.Odbc.OdbcCommand(sql, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ' Defines the phonebooks in the ODBC Phonebooks dialog and saves them.
    Private Shared Sub Define(ByVal form As frmMain, ByVal ParamArray queries As String())
        ' The dialog is modal, so this answer, queued before the menu click, runs from the watcher
        ' timer once the dialog shows. Deleting the first phonebook until the list is empty clears
        ' phonebooks from earlier runs.
        Answer(Sub(f)
                   Dim odbc As frmODBC = DirectCast(f, frmODBC)
                   While odbc.lstPhonebooks.Items.Count > 0
                       odbc.lstPhonebooks.SelectedIndex = 0
                       odbc.cmdDelete.PerformClick()
                   End While
                   ' Names follow the order of the queries, so Club0 has the people query and
                   ' Club1 the one that fails.
                   For i As Integer = 0 To queries.Length - 1
                       odbc.cmdAdd.PerformClick()
                       odbc.txtName.Text = "Club" & i
                       odbc.txtSource.Text = "TorvaVanContacts"
                       odbc.txtSQLQuery.Text = queries(i)
                       odbc.txtNameField.Text = "fullname"
                       odbc.txtNumberField.Text = "mobile"
                   Next
                   odbc.cmdSave.PerformClick()
               End Sub)
        form.mnuODBC.PerformClick()
    End Sub

    <Fact>
    Public Sub SavedPhonebookIsListedAndItsContactsCanBeSentTo()
        Dim form As frmMain = LoggedIn()
        MakeDataSource()
        ' Cleared so that the wait needs the list from this send page.
        form.lstPhoneBookGroups.Items.Clear()
        form.mnuSendSMS.PerformClick()
        WaitForAnswer(Function() form.lstPhoneBookGroups.Items.Count > 0, "the phonebooks")
        ' Only the list that saving the phonebooks asks for fills it again.
        form.lstPhoneBookGroups.Items.Clear()
        Define(form, "SELECT fullname, mobile FROM people ORDER BY fullname", "SELECT nothing FROM nowhere")
        WaitForAnswer(Function() form.lstPhoneBookGroups.Items.Contains("Club1 {ODBC}"), "the ODBC phonebooks in the list")
        Assert.True(IO.File.Exists(Application.LocalUserAppDataPath & "\odbc001.xml"))

        form.lstPhoneBookGroups.SelectedIndex = form.lstPhoneBookGroups.Items.IndexOf("Club0 {ODBC}")
        ' One header row plus Jo and Kim in fullname order; column 1 holds the name and column 2
        ' the number, so row 2 is Kim's.
        Assert.Equal(3, form.lstContacts2.Rows.Count)
        Assert.Equal("Jo", form.lstContacts2(1, 1))
        Assert.Equal("07700900992", form.lstContacts2(2, 2))
        ' Contacts start unchecked, so only Select All makes them recipients of the send.
        Assert.Equal(C1.Win.C1FlexGrid.CheckEnum.Unchecked, form.lstContacts2.GetCellRange(1, 0).Checkbox)
        form.txtMessage.Text = "Club night"
        form.cmdSelectAll.PerformClick()
        form.cmdSend.PerformClick()
        WaitFor(Function() SentTo("07700900992").Any(Function(m) m.Text = "Club night"), "the message on the server")

        ' Cleared so that only message boxes from selecting Club1 are searched for the error.
        Shown.Clear()
        form.lstPhoneBookGroups.SelectedIndex = form.lstPhoneBookGroups.Items.IndexOf("Club1 {ODBC}")
        WaitFor(Function() Shown.Any(Function(text) text.StartsWith("The ODBC Phonebook Club1 could not be read:")), "the query's error")
        ' Only the header row remains once the query fails.
        Assert.Equal(1, form.lstContacts2.Rows.Count)
    End Sub
End Class
