' The splash shown while the program starts; it offers a downloaded update.
Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As New Label With {.Text = "TorvaVan - Bulk SMS Services", .Location = New Point(12, 92), .Size = New Size(336, 24), .Font = New Font("Arial", 12, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
    Friend WithEvents pictLogo As New PictureBox With {.Location = New Point(12, 12), .Size = New Size(336, 72), .BackColor = Color.White}
    Friend WithEvents lblUpdate As New Label With {.Location = New Point(12, 12), .Size = New Size(336, 72), .Visible = False}
    Friend WithEvents cmdUpdate As New Button With {.Text = "Run Update", .Location = New Point(248, 124), .Size = New Size(100, 24), .Visible = False}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(12, 124), .Size = New Size(100, 24), .Visible = False}

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ControlBox = False
        Me.ClientSize = New Size(360, 160)
        Me.Text = "TorvaVan"
        Me.Controls.AddRange(New Control() {lblTitle, pictLogo, lblUpdate, cmdUpdate, cmdCancel})
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ' Both branches are followed by End, which stops the whole process at once rather than
        ' only closing this form.
        If GlobalOptions.OnlyUpdateEXE Then
            Dim exe As String = Application.ExecutablePath
            ' File.Move throws if the target already exists, so a .old file left by an earlier
            ' update is removed first.
            If System.IO.File.Exists(exe & ".old") Then System.IO.File.Delete(exe & ".old")
            ' Windows lets a running executable be renamed but not overwritten, so the current one
            ' is moved aside before the downloaded TorvaVan.ex_ from the per-user application data
            ' folder is moved into its path, where it runs from the next start.
            System.IO.File.Move(exe, exe & ".old")
            System.IO.File.Move(Application.LocalUserAppDataPath & "\TorvaVan.ex_", exe)
        Else
            ' Otherwise the downloaded installer in that same folder is started as a separate
            ' process, and this copy then ends so it does not hold its files open.
            Process.Start(System.IO.Path.Combine(Application.LocalUserAppDataPath, "setup.exe"))
        End If
        End
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
