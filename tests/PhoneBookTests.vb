''' <summary>
''' Tests of the main form's Phone Book page, driven through its controls against the in-process
''' server, checking both the grids and the server's group data. Friends creates a fresh group with
''' one entry, opens the page, selects the group and waits until its grid shows it. Each test then
''' types into cells, clicks buttons or calls upload and export, and waits for the server side to
''' change. Dialog answers are queued with Answer before the action that opens the dialog. The "ui"
''' collection keeps these tests from running in parallel with the other UI test classes.
''' </summary>
<Collection("ui")>
Public Class PhoneBookTests
    ' A new group with one entry on the server, shown on the Phone Book page.
    Private Function Friends(ByVal form As frmMain) As Group
        Dim g As Group = NewGroup(New Entry With {.Name = "Ann", .Number = "07700900111", .Personalisation = "Annie"})
        form.mnuPhonebook.PerformClick()
        WaitForAnswer(Function() form.pbfPhoneBookGroup.Items.Contains(g.Name), "groups")
        form.pbfPhoneBookGroup.SelectedIndex = form.pbfPhoneBookGroup.Items.IndexOf(g.Name)
        ' Two rows are the header row and the single entry. The grid must also be enabled before
        ' the later steps edit it.
        WaitForAnswer(Function() form.lstContacts.Rows.Count = 2 AndAlso form.lstContacts.Enabled, "entries")
        Return g
    End Function

    ''' <summary>
    ''' Sets Row and Col to choose the cell, then starts and commits an edit with the text, so the
    ''' change goes through the grid's own edit path.
    ''' </summary>
    Private Sub TypeCell(ByVal form As frmMain, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        form.lstContacts.Row = row
        form.lstContacts.Col = col
        form.lstContacts.StartEdit(text)
        form.lstContacts.CommitEdit()
    End Sub

    <Fact>
    Public Sub EntriesListAndAreAddedChangedAndDeleted()
        Dim form As frmMain = LoggedIn()
        Dim g As Group = Friends(form)
        Assert.Equal("Ann", form.lstContacts(1, 1))
        Assert.Equal("07700900111", form.lstContacts(1, 2))
        Assert.Equal("Annie", form.lstContacts(1, 3))

        ' Row 2 is the empty row after the last entry. A name and then a number typed there add an
        ' entry, and the test waits for the row's UserData to hold its id before reading the
        ' server copy.
        TypeCell(form, 2, 1, "Bob")
        TypeCell(form, 2, 2, "07700900222")
        WaitFor(Function() form.lstContacts.Rows(2).UserData IsNot Nothing, "new entry's id")
        Assert.Equal("07700900222", g.Entries(1).Number)

        ' Typing into row 2 again, now that it holds an id, changes the same server entry rather
        ' than adding one.
        TypeCell(form, 2, 2, "07700900333")
        WaitFor(Function() g.Entries(1).Number = "07700900333", "changed number")

        ' Selecting column 4 of row 1 and clicking the grid asks to delete that entry. The queued
        ' Yes confirms it, and the remaining entry moves up to row 1.
        form.lstContacts.Row = 1
        form.lstContacts.Col = 4
        Answer(Click("Yes"))
        UserClick(form.lstContacts)
        WaitFor(Function() form.lstContacts.Rows.Count = 2, "deleted row")
        Assert.Equal("Bob", form.lstContacts(1, 1))
        Assert.Equal(1, g.Entries.Count)
    End Sub

    <Fact>
    Public Sub GroupsAreAddedAndDeleted()
        Dim form As frmMain = LoggedIn()
        Friends(form)
        Answer(Type("Family"))
        form.cmdADDPHONEBOOKGROUP.PerformClick()
        WaitForAnswer(Function() form.pbfPhoneBookGroup.Text = "Family", "added group")
        ' The count is taken after the add, so the delete is checked as exactly one group fewer.
        Dim count As Integer = form.pbfPhoneBookGroup.Items.Count
        Assert.Equal("Family", MyAccount.Groups.Last().Name)
        Answer(Click("Yes"))
        form.cmdDELETEPHONEBOOKGROUP.PerformClick()
        WaitForAnswer(Function() form.pbfPhoneBookGroup.Items.Count = count - 1, "deleted group")
        Assert.DoesNotContain("Family", MyAccount.Groups.Select(Function(x) x.Name))
    End Sub

    <Fact>
    Public Sub CsvUploadsIntoGroupAndExportsBackTheSameLines()
        Dim form As frmMain = LoggedIn()
        Dim g As Group = Friends(form)
        Dim source As String = IO.Path.GetTempFileName()
        ' The second line quotes its name and leaves the personalisation empty. After upload the
        ' grid holds a header plus three entries.
        IO.File.WriteAllLines(source, {"Cat,07700900444,Kitty", """Dan"",07700900555,"})
        Answer(Click("Upload"))
        form.UploadCSV(source)
        WaitForAnswer(Function() form.lstContacts.Rows.Count = 4, "uploaded entries")
        Assert.Equal({"Ann", "Cat", "Dan"}, g.Entries.Select(Function(x) x.Name))
        Dim exported As String = IO.Path.GetTempFileName()
        form.ExportPhonebook(exported)
        ' Everything exported but its first line is uploaded again. The count of five and the
        ' comparison below expect this to add back exactly the two uploaded entries, with the same
        ' name, number and personalisation.
        IO.File.WriteAllLines(source, IO.File.ReadAllLines(exported).Skip(1))
        Answer(Click("Upload"))
        form.UploadCSV(source)
        WaitFor(Function() g.Entries.Count = 5, "entries uploaded again")
        Assert.Equal(g.Entries.Skip(1).Take(2).Select(Function(x) x.Name & x.Number & x.Personalisation), g.Entries.Skip(3).Select(Function(x) x.Name & x.Number & x.Personalisation))
    End Sub
End Class
