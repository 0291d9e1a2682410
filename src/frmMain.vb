' Declares the controls, timers, menus and shared state of the main window. The window is a
' Windows Forms form built from standard controls plus DevExpress navigation-bar items, C1FlexGrid
' grids and an ActiveX web browser. Each WithEvents field lets any method of the class bind to
' that object's events through a Handles clause. The two integer arrays and the Public helper
' fields are state that the class's methods share.
#Region "Imports"
Imports System.Text.RegularExpressions
Imports DevExpress.XtraNavBar
Imports System.ComponentModel

Imports Microsoft.VisualBasic 'Imports the Visual Basic Namespace
Imports C1.Win.C1FlexGrid


#End Region

Partial Public Class frmMain : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or sized with ReDim,
    ''' and indexing it before then throws a NullReferenceException.
    ''' </summary>
    Public pbfPhoneBookGroupIDs() As Integer 'Used by the phonebook to get the index of the selected group
    ''' <summary>
    ''' Kept apart from pbfPhoneBookGroupIDs so that the two selection lists can each hold their own
    ''' ordering. Like that array, it is Nothing until assigned.
    ''' </summary>
    Public lstfPhoneBookGroupIDs() As Integer 'Used by the send text box to know which group was selected (requirerd due to cursor pointing the wrong way)
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCreditLeft As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler may touch these controls
    ''' directly. Ticks queue behind any long-running work on that thread.
    ''' </summary>
    Friend WithEvents tmrHalfSecTick As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdInsertPersonalName As System.Windows.Forms.Button
    Friend WithEvents mnuComments As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportBug As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A DevExpress navigation bar whose groups and items are the NavBarGroup and NavBarItem fields
    ''' declared below. Clicks on an item are handled through that item's own WithEvents field
    ''' rather than through this one.
    ''' </summary>
    Friend WithEvents tbLeftToolbar As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents NavBarGroup1 As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents cmdSendSMS As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents cmdPhonebook As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents cmdSentItems As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarGroup2 As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents cmdAddCredit As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents cmdGetSupport As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarGroup3 As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents cmdFailedSMS As System.Windows.Forms.Button
    Friend WithEvents tabIncomingSMS As System.Windows.Forms.TabPage
    Friend WithEvents cmdIncomingSMS As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents lstIncomingSMS As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radSenderID As System.Windows.Forms.RadioButton
    Friend WithEvents radReplyService As System.Windows.Forms.RadioButton
    Friend WithEvents tsIncomingSMS As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdRefreshIncomingList As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdDeleteIncomingItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdReply As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' DoWork of a BackgroundWorker runs on a thread-pool thread, so code in it must not touch this
    ''' form's controls directly. ProgressChanged and RunWorkerCompleted are raised back on the
    ''' creating UI thread, where control updates are allowed.
    ''' </summary>
    Friend WithEvents bgShowIncomingMessageNotice As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Public and not WithEvents, so no Handles clause can bind to it. It is Nothing until some
    ''' method assigns it.
    ''' </summary>
    Public progBar As ProgressStatus
    Friend WithEvents cmdExportPhonebook As System.Windows.Forms.Button
    ''' <summary>
    ''' A field holding a separate form instance. It stays Nothing until assigned, and any closing
    ''' or disposing of that form is done through this reference.
    ''' </summary>
    Public LongWaitForm As frmLongWait

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The older MainMenu component, which a form shows only after it is set as the form's Menu
    ''' property. The MenuItem fields below are its entries.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents pictLanteNorBigWelcome As System.Windows.Forms.PictureBox
    Friend WithEvents pnlLogin As System.Windows.Forms.Panel
    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents statProgramStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tabPhoneBook As System.Windows.Forms.TabPage
    Friend WithEvents statBar As System.Windows.Forms.StatusBar
    Friend WithEvents lstContacts As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDELETEPHONEBOOKGROUP As System.Windows.Forms.Button
    Friend WithEvents cmdADDPHONEBOOKGROUP As System.Windows.Forms.Button
    Friend WithEvents tabSendText As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lstPhoneBookGroups As System.Windows.Forms.ComboBox
    Friend WithEvents lstContacts2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents imglistStatus As System.Windows.Forms.ImageList
    Friend WithEvents pnlFailedNumber As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdSelectNone As System.Windows.Forms.Button
    Friend WithEvents cmdSelectDown As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents dattimSendAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtSenderId As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalChars As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdReload As System.Windows.Forms.Button
    Friend WithEvents lstDeliveryReports As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtFilterSentOn As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtFilterSentTo As System.Windows.Forms.TextBox
    Friend WithEvents tabDeliveryReports As System.Windows.Forms.TabPage
    Friend WithEvents tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents imgsMenu As System.Windows.Forms.ImageList
    Friend WithEvents groupFilterDeliverys As System.Windows.Forms.GroupBox
    Friend WithEvents progbarSend As System.Windows.Forms.ProgressBar
    Friend WithEvents tabCredit As System.Windows.Forms.TabPage
    Friend WithEvents statbarAddCredit As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' An ActiveX WebBrowser wrapper. Hosting it requires the UI thread to run in a single-threaded
    ''' apartment, and it must be created and used only on that thread.
    ''' </summary>
    Friend WithEvents wbAddCredit As AxSHDocVw.AxWebBrowser
    Friend WithEvents cmdSmallClose As System.Windows.Forms.Button
    Friend WithEvents cmdCSVUpload As System.Windows.Forms.Button
    ''' <summary>
    ''' The dialog's ShowDialog result must be checked before FileName is read, because a cancelled
    ''' dialog leaves the previous or empty name in place.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A second UI-thread timer, independent of tmrHalfSecTick. Each timer fires only while its
    ''' Enabled property is True.
    ''' </summary>
    Friend WithEvents tmrLongWait As System.Windows.Forms.Timer
    Friend WithEvents pbfPhoneBookGroup As System.Windows.Forms.ComboBox
    Friend WithEvents tabWelcome As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuODBC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendSMS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddCredit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPhonebook As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeliveryReports As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    ''' <summary>
    ''' Also a UI-thread timer, so any blocking network call inside its Tick handler freezes the
    ''' window until the call returns.
    ''' </summary>
    Friend WithEvents tmrPing As System.Windows.Forms.Timer
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A NotifyIcon stays in the system tray until it is hidden or disposed. If the form exits
    ''' without doing either, the icon can linger until the pointer passes over it.
    ''' </summary>
    Friend WithEvents sysTrayIcon As System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' An old-style ContextMenu, so it pairs with the NotifyIcon through that icon's ContextMenu
    ''' property rather than ContextMenuStrip.
    ''' </summary>
    Friend WithEvents sysTrayMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPhonebookCount As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMoreOptions As System.Windows.Forms.MenuItem
End Class
