Imports System.Xml.Serialization

' Asks for the mobile number and password; filled from the login that Logon remembered.
Public Class frmLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are Friend so the caller can read the typed number, password and Remember
    ''' choice after the dialog closes.
    ''' </summary>
    Friend txtMobileNumber As New TextBox With {.Location = New Point(110, 12), .Size = New Size(160, 20)}
    Friend txtPassword As New TextBox With {.Location = New Point(110, 40), .Size = New Size(160, 20), .UseSystemPasswordChar = True}
    Friend chkRemember As New CheckBox With {.Text = "Remember my login", .Location = New Point(110, 66), .Size = New Size(160, 20)}
    ''' <summary>
    ''' The button's DialogResult closes the modal dialog with OK without a Click handler, and
    ''' AcceptButton makes Enter do the same.
    ''' </summary>
    Friend cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(114, 96), .Size = New Size(75, 24)}
    Friend cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(195, 96), .Size = New Size(75, 24)}

    Public Sub New()
        MyBase.New()
        Me.Text = "Login"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(284, 132)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {New Label With {.Text = "Mobile Number:", .Location = New Point(8, 15), .AutoSize = True}, txtMobileNumber,
            New Label With {.Text = "Password:", .Location = New Point(8, 43), .AutoSize = True}, txtPassword, chkRemember, cmdOK, cmdCancel})
        ' The remembered login lives in the per-user local application data folder, so each
        ' Windows user has their own.
        Dim file As String = Application.LocalUserAppDataPath & "\options1.xml"
        If System.IO.File.Exists(file) Then
            Using fs As New System.IO.FileStream(file, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' XmlSerializer rebuilds clsLoginInfo from its public fields; an exception from
                ' Deserialize propagates out of this constructor.
                Dim info As clsLoginInfo = New XmlSerializer(GetType(clsLoginInfo)).Deserialize(fs)
                txtMobileNumber.Text = info.MobileNumber
                txtPassword.Text = info.Password
                ' Remember starts ticked whenever the file exists, so closing with it still ticked
                ' keeps the login remembered.
                chkRemember.Checked = True
            End Using
        End If
    End Sub
End Class
