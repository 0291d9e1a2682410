Imports System.Xml.Serialization

' More Options: the options of every user of this copy, saved to options.xml beside the program.
Public Class frmMoreOptions
    Inherits System.Windows.Forms.Form

    Friend chkOnlyUpdateEXE As New CheckBox With {.Text = "When updating, download only the program file", .Location = New Point(12, 12), .Size = New Size(300, 20)}
    ''' <summary>
    ''' WithEvents wires the Click handler. The button has no DialogResult, so the form stays open
    ''' until cmdOK_Click has written the file and set the result.
    ''' </summary>
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(156, 44), .Size = New Size(75, 24)}
    Friend cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(237, 44), .Size = New Size(75, 24)}

    Public Sub New()
        MyBase.New()
        Me.Text = "More Options"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(324, 80)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {chkOnlyUpdateEXE, cmdOK, cmdCancel})
        ' Only OK copies the box back into GlobalOptions, so Cancel leaves the shared options
        ' unchanged.
        chkOnlyUpdateEXE.Checked = GlobalOptions.OnlyUpdateEXE
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        GlobalOptions.OnlyUpdateEXE = chkOnlyUpdateEXE.Checked
        ' FileMode.Create replaces the whole file. StartupPath is the program's own folder, so
        ' every user of this copy shares the setting.
        Using fs As New System.IO.FileStream(Application.StartupPath & "\options.xml", System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Dim xs As New XmlSerializer(GetType(clsGlobalOptions))
            xs.Serialize(fs, GlobalOptions)
        End Using
        ' Setting DialogResult closes the modal dialog with OK.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
