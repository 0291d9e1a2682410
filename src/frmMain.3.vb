Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid.Util
Imports CSVLibrary
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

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
