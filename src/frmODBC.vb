Imports System.Xml.Serialization

' ODBC Phonebooks: lists the phonebooks read from databases and edits each one's fields; Save
' writes them to odbc<last 3 digits of the mobile number>.xml, where Logon reads them.
Public Class frmODBC
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstPhonebooks As New ListBox With {.Location = New Point(8, 8), .Size = New Size(160, 238)}
    Friend WithEvents txtName As New TextBox
    Friend WithEvents txtSource As New TextBox
    Friend WithEvents txtUsername As New TextBox
    Friend WithEvents txtPassword As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents txtSQLQuery As New TextBox With {.Multiline = True, .Height = 60}
    Friend WithEvents txtNameField As New TextBox
    Friend WithEvents txtNumberField As New TextBox
    Friend WithEvents cboConnType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmdAdd As New Button With {.Text = "Add", .Location = New Point(8, 254), .Size = New Size(75, 24)}
    Friend WithEvents cmdDelete As New Button With {.Text = "Delete", .Location = New Point(93, 254), .Size = New Size(75, 24)}
    Friend WithEvents cmdSave As New Button With {.Text = "Save", .Location = New Point(342, 254), .Size = New Size(75, 24)}
    Friend cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(423, 254), .Size = New Size(75, 24)}
    ''' <summary>
    ''' Working list whose indexes match lstPhonebooks.Items one for one. Adds and deletes stay here
    ''' until Save, but field edits change the phonebook objects directly.
    ''' </summary>
    Private ReadOnly phonebooks As New List(Of clsODBCPhonebook)
    ''' <summary>
    ''' True while code fills the fields or renames a list item, so the events this raises neither
    ''' write back nor reload.
    ''' </summary>
    Private loading As Boolean

    Public Sub New()
        MyBase.New()
        Me.Text = "ODBC Phonebooks"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(506, 286)
        Me.CancelButton = cmdCancel
        ' The item order is relied on: index 0 is ODBC and index 1 is an Access file, in both
        ' ShowFields and Field_Changed.
        cboConnType.Items.AddRange(New Object() {"ODBC Data Source", "Access File"})
        Dim y As Integer = 8
        For Each field As KeyValuePair(Of String, Control) In New Dictionary(Of String, Control) From {
                {"Phonebook Name:", txtName}, {"Connection Type:", cboConnType}, {"Data Source / File:", txtSource}, {"User Name:", txtUsername},
                {"Password:", txtPassword}, {"Name Field:", txtNameField}, {"Mobile Number Field:", txtNumberField}, {"SQL Query:", txtSQLQuery}}
            ' Each row puts its label at x 176 and its control at x 290, 26 pixels below the
            ' previous row, so the third row sits at y 60.
            Me.Controls.Add(New Label With {.Text = field.Key, .Location = New Point(176, y + 3), .AutoSize = True})
            field.Value.Location = New Point(290, y)
            field.Value.Width = 208
            Me.Controls.Add(field.Value)
            y += 26
        Next
        Me.Controls.AddRange(New Control() {lstPhonebooks, cmdAdd, cmdDelete, cmdSave, cmdCancel})
        ' The shared array is Nothing when no phonebooks are loaded, and the list then starts
        ' empty.
        If ODBCPhonebookArray.ODBCPhonebookArray IsNot Nothing Then phonebooks.AddRange(ODBCPhonebookArray.ODBCPhonebookArray)
        For Each book As clsODBCPhonebook In phonebooks
            lstPhonebooks.Items.Add(book.strPhonebookName)
        Next
        ' Selecting index 0 raises SelectedIndexChanged, which shows the first book; with no
        ' books, the fields are shown blank and disabled.
        If phonebooks.Count > 0 Then lstPhonebooks.SelectedIndex = 0 Else ShowFields(Nothing)
    End Sub

    Private Sub ShowFields(ByVal book As clsODBCPhonebook)
        loading = True
        For Each box As Control In New Control() {txtName, txtSource, txtUsername, txtPassword, txtSQLQuery, txtNameField, txtNumberField, cboConnType}
            ' The boxes are disabled when no book is selected, so text can't be typed that would
            ' belong to no phonebook.
            box.Enabled = book IsNot Nothing
        Next
        ' A new empty phonebook supplies the blank values to show.
        If book Is Nothing Then book = New clsODBCPhonebook
        txtName.Text = book.strPhonebookName
        txtSource.Text = book.strODBCSource
        txtUsername.Text = book.strUsername
        txtPassword.Text = book.strPassword
        txtSQLQuery.Text = book.strSQLQuery
        txtNameField.Text = book.strRecNameField
        txtNumberField.Text = book.strMobNumField
        ' Any connection type other than AccessFile is shown as ODBC.
        cboConnType.SelectedIndex = If(book.intConnType = clsODBCPhonebook.enumConnType.AccessFile, 1, 0)
        loading = False
    End Sub

    Private Sub lstPhonebooks_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPhonebooks.SelectedIndexChanged
        If Not loading Then ShowFields(If(lstPhonebooks.SelectedIndex < 0, Nothing, phonebooks(lstPhonebooks.SelectedIndex)))
    End Sub

    Private Sub Field_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged, txtSource.TextChanged, txtUsername.TextChanged, txtPassword.TextChanged, txtSQLQuery.TextChanged, txtNameField.TextChanged, txtNumberField.TextChanged, cboConnType.SelectedIndexChanged
        ' Changes made while loading, or made with nothing selected, are not written back.
        If loading OrElse lstPhonebooks.SelectedIndex < 0 Then Return
        Dim book As clsODBCPhonebook = phonebooks(lstPhonebooks.SelectedIndex)
        book.strPhonebookName = txtName.Text
        book.strODBCSource = txtSource.Text
        book.strUsername = txtUsername.Text
        book.strPassword = txtPassword.Text
        book.strSQLQuery = txtSQLQuery.Text
        book.strRecNameField = txtNameField.Text
        book.strMobNumField = txtNumberField.Text
        ' Index 1 maps back to AccessFile; any other index maps to ODBC.
        book.intConnType = If(cboConnType.SelectedIndex = 1, clsODBCPhonebook.enumConnType.AccessFile, clsODBCPhonebook.enumConnType.ODBC)
        ' Replacing the item's text can make the ListBox raise SelectedIndexChanged, and loading
        ' stops that from reloading the fields while the user types.
        loading = True
        lstPhonebooks.Items(lstPhonebooks.SelectedIndex) = book.strPhonebookName
        loading = False
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAdd.Click
        phonebooks.Add(New clsODBCPhonebook With {.strPhonebookName = "New Phonebook", .intConnType = clsODBCPhonebook.enumConnType.ODBC})
        ' Items.Add returns the new index, and both lists grow at their ends, so they stay
        ' aligned; selecting it shows the new book's fields.
        lstPhonebooks.SelectedIndex = lstPhonebooks.Items.Add("New Phonebook")
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        If lstPhonebooks.SelectedIndex < 0 Then Return
        ' Both lists lose the same index while the selection still points at it; after that,
        ' nothing is selected, so the fields are blanked and disabled.
        phonebooks.RemoveAt(lstPhonebooks.SelectedIndex)
        lstPhonebooks.Items.RemoveAt(lstPhonebooks.SelectedIndex)
        ShowFields(Nothing)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        ' The shared array is replaced first, so the file and the running program agree. A mobile
        ' number ending in 789 writes odbc789.xml.
        ODBCPhonebookArray.ODBCPhonebookArray = phonebooks.ToArray()
        Using fs As New System.IO.FileStream(Application.LocalUserAppDataPath & "\odbc" & Strings.Right(MobileNumber, 3) & ".xml", System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Dim xs As New XmlSerializer(GetType(xmlODBCPhonebook))
            ' The whole holder object is serialized, together with the array of phonebooks it now
            ' holds.
            xs.Serialize(fs, ODBCPhonebookArray)
        End Using
        ' The group list is requested again straight through SendLine, so no wait notice starts.
        ServerConnection.SendLine(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.PhoneBookGroups) & "|")
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
