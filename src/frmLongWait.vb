' Shown while an answer from the server is slow.
Public Class frmLongWait
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "TorvaVan"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(220, 60)
        Me.ShowInTaskbar = False
        ' TopMost with no taskbar button keeps the wait notice above the main window without
        ' adding a second taskbar entry.
        Me.TopMost = True
        Me.Controls.Add(New Label With {.Text = "Please wait...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
