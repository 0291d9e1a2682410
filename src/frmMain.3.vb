Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid.Util
Imports CSVLibrary
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        EnableComponents = False
    End Sub

    ' Closing the window hides it to the tray icon; Exit ends the program.
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.Show()
        Me.Activate()
    End Sub

    ' Logs off when logged in (the server's END answer ends the program), else ends it here.
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click, MenuItem4.Click
        If ServerConnection IsNot Nothing AndAlso ServerConnection.running Then
            ServerConnection.LogOff()
            Threading.Thread.Sleep(2000)
        End If
        sysTrayIcon.Visible = False
        End
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        MsgBox("TorvaVan - Bulk SMS Services" & vbNewLine & "Version " & Application.ProductVersion, MsgBoxStyle.Information, "About TorvaVan")
    End Sub

    Private Sub mnuMoreOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoreOptions.Click
        Dim options As New frmMoreOptions
        options.ShowDialog(Me)
    End Sub

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim login As New frmLogin
        If login.ShowDialog(Me) <> DialogResult.OK Then Return
        cmdLogin.Enabled = False
        ' A Retry inside Logon logs in again through this handler; keep the connection that is running.
        Dim connection As New clsServerConnection(login.txtMobileNumber.Text, login.txtPassword.Text, login.chkRemember.Checked)
        If connection.running OrElse ServerConnection Is Nothing Then ServerConnection = connection
    End Sub

    Private Sub tmrPing_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPing.Tick
        If ServerConnection IsNot Nothing AndAlso ServerConnection.running Then ServerConnection.SendLine(CommsEnum(_CommsEnum.Ping) & "|")
    End Sub

    Private Sub tmrLongWait_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrLongWait.Tick
        tmrLongWait.Enabled = False
        LongWaitForm.Show()
    End Sub

    ' The small close button shows only while a page other than Welcome is open.
    Private Sub tmrHalfSecTick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrHalfSecTick.Tick
        cmdSmallClose.Visible = TabControl1.SelectedTab IsNot Nothing AndAlso TabControl1.SelectedTab IsNot tabWelcome
    End Sub

    Private Sub cmdSmallClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmallClose.Click
        ShowPage(tabWelcome)
    End Sub

    ''' <summary>
    ''' True enables what needs a login; False disables it and shows the Welcome page alone.
    ''' </summary>
    Public WriteOnly Property EnableComponents() As Boolean
        Set(ByVal value As Boolean)
            tbLeftToolbar.Enabled = value
            MenuItem6.Enabled = value
            MenuItem3.Enabled = value
            mnuODBC.Enabled = value
            If Not value Then ShowPage(tabWelcome)
        End Set
    End Property

    ' Shows one page alone in TabControl1, the constructor's way.
    Private Sub ShowPage(ByVal page As TabPage)
        TabControl1.Controls.Clear()
        TabControl1.Controls.Add(page)
    End Sub

    Public Sub lstPhoneBookGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPhoneBookGroups.SelectedIndexChanged
        If lstPhoneBookGroups.SelectedIndex < 1 Then
            lstContacts2.Rows.Count = 1
        ElseIf lstfPhoneBookGroupIDs(lstPhoneBookGroups.SelectedIndex) >= 0 Then
            ServerConnection.SendLine(CommsEnum(_CommsEnum.RequestData) & "|" & CommsEnum(_CommsEnum.PhoneBookList) & "|" & lstfPhoneBookGroupIDs(lstPhoneBookGroups.SelectedIndex) & "|")
            tmrLongWait.Enabled = True
        End If
    End Sub


End Class
