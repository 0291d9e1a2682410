Imports System.Threading
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgsMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuPhonebook = New System.Windows.Forms.MenuItem
        Me.mnuDeliveryReports = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuSendSMS = New System.Windows.Forms.MenuItem
        Me.mnuAddCredit = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuODBC = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuMoreOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuComments = New System.Windows.Forms.MenuItem
        Me.mnuReportBug = New System.Windows.Forms.MenuItem
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabWelcome = New System.Windows.Forms.TabPage
        Me.pnlLogin = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pictLanteNorBigWelcome = New System.Windows.Forms.PictureBox
        Me.cmdLogin = New System.Windows.Forms.Button
        Me.tabSendText = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdInsertPersonalName = New System.Windows.Forms.Button
        Me.progbarSend = New System.Windows.Forms.ProgressBar
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTotalChars = New System.Windows.Forms.TextBox
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSend = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtSenderId = New System.Windows.Forms.TextBox
        Me.radSenderID = New System.Windows.Forms.RadioButton
        Me.radReplyService = New System.Windows.Forms.RadioButton
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.dattimSendAfter = New System.Windows.Forms.DateTimePicker
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cmdSelectDown = New System.Windows.Forms.Button
        Me.cmdSelectNone = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.lstContacts2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lstPhoneBookGroups = New System.Windows.Forms.ComboBox
        Me.tabPhoneBook = New System.Windows.Forms.TabPage
        Me.lblPhonebookCount = New System.Windows.Forms.Label
        Me.pnlFailedNumber = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdExportPhonebook = New System.Windows.Forms.Button
        Me.cmdCSVUpload = New System.Windows.Forms.Button
        Me.cmdDELETEPHONEBOOKGROUP = New System.Windows.Forms.Button
        Me.cmdADDPHONEBOOKGROUP = New System.Windows.Forms.Button
        Me.pbfPhoneBookGroup = New System.Windows.Forms.ComboBox
        Me.lstContacts = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.tabDeliveryReports = New System.Windows.Forms.TabPage
        Me.groupFilterDeliverys = New System.Windows.Forms.GroupBox
        Me.cmdFailedSMS = New System.Windows.Forms.Button
        Me.cmdReload = New System.Windows.Forms.Button
        Me.txtFilterSentTo = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFilterSentOn = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstDeliveryReports = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tabCredit = New System.Windows.Forms.TabPage
        Me.statbarAddCredit = New System.Windows.Forms.StatusBar
        Me.wbAddCredit = New AxSHDocVw.AxWebBrowser
        Me.tabIncomingSMS = New System.Windows.Forms.TabPage
        Me.tsIncomingSMS = New System.Windows.Forms.ToolStrip
        Me.cmdReply = New System.Windows.Forms.ToolStripButton
        Me.cmdRefreshIncomingList = New System.Windows.Forms.ToolStripButton
        Me.cmdDeleteIncomingItem = New System.Windows.Forms.ToolStripButton
        Me.lstIncomingSMS = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.statBar = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.statProgramStatus = New System.Windows.Forms.StatusBarPanel
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.imglistStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSmallClose = New System.Windows.Forms.Button
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.tmrLongWait = New System.Windows.Forms.Timer(Me.components)
        Me.tmrPing = New System.Windows.Forms.Timer(Me.components)
        Me.sysTrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.sysTrayMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblCreditLeft = New System.Windows.Forms.Label
        Me.tmrHalfSecTick = New System.Windows.Forms.Timer(Me.components)
        Me.tbLeftToolbar = New DevExpress.XtraNavBar.NavBarControl
        Me.NavBarGroup1 = New DevExpress.XtraNavBar.NavBarGroup
        Me.cmdSendSMS = New DevExpress.XtraNavBar.NavBarItem
        Me.cmdPhonebook = New DevExpress.XtraNavBar.NavBarItem
        Me.cmdIncomingSMS = New DevExpress.XtraNavBar.NavBarItem
        Me.cmdSentItems = New DevExpress.XtraNavBar.NavBarItem
        Me.NavBarGroup2 = New DevExpress.XtraNavBar.NavBarGroup
        Me.cmdAddCredit = New DevExpress.XtraNavBar.NavBarItem
        Me.NavBarGroup3 = New DevExpress.XtraNavBar.NavBarGroup
        Me.cmdGetSupport = New DevExpress.XtraNavBar.NavBarItem
        Me.bgShowIncomingMessageNotice = New System.ComponentModel.BackgroundWorker
        Me.TabControl1.SuspendLayout()
        Me.tabWelcome.SuspendLayout()
        Me.pnlLogin.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictLanteNorBigWelcome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSendText.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.lstContacts2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPhoneBook.SuspendLayout()
        Me.pnlFailedNumber.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.lstContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDeliveryReports.SuspendLayout()
        Me.groupFilterDeliverys.SuspendLayout()
        CType(Me.lstDeliveryReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCredit.SuspendLayout()
        CType(Me.wbAddCredit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabIncomingSMS.SuspendLayout()
        Me.tsIncomingSMS.SuspendLayout()
        CType(Me.lstIncomingSMS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.statProgramStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbLeftToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgsMenu
        '
        Me.imgsMenu.ImageStream = CType(resources.GetObject("imgsMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgsMenu.TransparentColor = System.Drawing.Color.White
        Me.imgsMenu.Images.SetKeyName(0, "")
        Me.imgsMenu.Images.SetKeyName(1, "")
        Me.imgsMenu.Images.SetKeyName(2, "")
        Me.imgsMenu.Images.SetKeyName(3, "")
        Me.imgsMenu.Images.SetKeyName(4, "")
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem6, Me.MenuItem3, Me.MenuItem11, Me.MenuItem8})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPhonebook, Me.mnuDeliveryReports})
        Me.MenuItem6.Text = "View"
        '
        'mnuPhonebook
        '
        Me.mnuPhonebook.Index = 0
        Me.mnuPhonebook.Text = "Phone Book"
        '
        'mnuDeliveryReports
        '
        Me.mnuDeliveryReports.Index = 1
        Me.mnuDeliveryReports.Text = "Delivery Reports"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSendSMS, Me.mnuAddCredit})
        Me.MenuItem3.Text = "Actions"
        '
        'mnuSendSMS
        '
        Me.mnuSendSMS.Index = 0
        Me.mnuSendSMS.Text = "Send SMS"
        '
        'mnuAddCredit
        '
        Me.mnuAddCredit.Index = 1
        Me.mnuAddCredit.Text = "Add Credit"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 3
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuODBC, Me.MenuItem5, Me.mnuMoreOptions})
        Me.MenuItem11.Text = "Options"
        '
        'mnuODBC
        '
        Me.mnuODBC.Index = 0
        Me.mnuODBC.Text = "ODBC Phonebooks"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuMoreOptions
        '
        Me.mnuMoreOptions.Index = 2
        Me.mnuMoreOptions.Text = "More Options..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 4
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.mnuComments, Me.mnuReportBug})
        Me.MenuItem8.Text = "Help"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 0
        Me.MenuItem9.Text = "About TorvaVan"
        '
        'mnuComments
        '
        Me.mnuComments.Index = 1
        Me.mnuComments.Text = "Comments and Suggestions"
        '
        'mnuReportBug
        '
        Me.mnuReportBug.Index = 2
        Me.mnuReportBug.Text = "Report a Bug"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabWelcome)
        Me.TabControl1.Controls.Add(Me.tabSendText)
        Me.TabControl1.Controls.Add(Me.tabPhoneBook)
        Me.TabControl1.Controls.Add(Me.tabDeliveryReports)
        Me.TabControl1.Controls.Add(Me.tabCredit)
        Me.TabControl1.Controls.Add(Me.tabIncomingSMS)
        Me.TabControl1.Location = New System.Drawing.Point(159, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(719, 646)
        Me.TabControl1.TabIndex = 1
        '
        'tabWelcome
        '
        Me.tabWelcome.BackColor = System.Drawing.Color.White
        Me.tabWelcome.Controls.Add(Me.pnlLogin)
        Me.tabWelcome.Location = New System.Drawing.Point(4, 22)
        Me.tabWelcome.Name = "tabWelcome"
        Me.tabWelcome.Size = New System.Drawing.Size(711, 620)
        Me.tabWelcome.TabIndex = 1
        Me.tabWelcome.Text = "Welcome"
        Me.tabWelcome.UseVisualStyleBackColor = True
        '
        'pnlLogin
        '
        Me.pnlLogin.Controls.Add(Me.PictureBox1)
        Me.pnlLogin.Controls.Add(Me.pictLanteNorBigWelcome)
        Me.pnlLogin.Controls.Add(Me.cmdLogin)
        Me.pnlLogin.Location = New System.Drawing.Point(36, 32)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(372, 124)
        Me.pnlLogin.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(212, 62)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(122, 42)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'pictLanteNorBigWelcome
        '
        Me.pictLanteNorBigWelcome.Image = CType(resources.GetObject("pictLanteNorBigWelcome.Image"), System.Drawing.Image)
        Me.pictLanteNorBigWelcome.Location = New System.Drawing.Point(2, 2)
        Me.pictLanteNorBigWelcome.Name = "pictLanteNorBigWelcome"
        Me.pictLanteNorBigWelcome.Size = New System.Drawing.Size(334, 58)
        Me.pictLanteNorBigWelcome.TabIndex = 0
        Me.pictLanteNorBigWelcome.TabStop = False
        '
        'cmdLogin
        '
        Me.cmdLogin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogin.Location = New System.Drawing.Point(2, 82)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(100, 22)
        Me.cmdLogin.TabIndex = 1
        Me.cmdLogin.Text = "Login..."
        Me.cmdLogin.UseVisualStyleBackColor = False
        '
        'tabSendText
        '
        Me.tabSendText.Controls.Add(Me.GroupBox1)
        Me.tabSendText.Controls.Add(Me.progbarSend)
        Me.tabSendText.Controls.Add(Me.GroupBox4)
        Me.tabSendText.Controls.Add(Me.cmdCancel)
        Me.tabSendText.Controls.Add(Me.cmdSend)
        Me.tabSendText.Controls.Add(Me.GroupBox6)
        Me.tabSendText.Controls.Add(Me.GroupBox5)
        Me.tabSendText.Location = New System.Drawing.Point(4, 22)
        Me.tabSendText.Name = "tabSendText"
        Me.tabSendText.Size = New System.Drawing.Size(711, 620)
        Me.tabSendText.TabIndex = 2
        Me.tabSendText.Text = "Send SMS"
        Me.tabSendText.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdInsertPersonalName)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 187)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(258, 56)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Personalisation"
        '
        'cmdInsertPersonalName
        '
        Me.cmdInsertPersonalName.Location = New System.Drawing.Point(17, 21)
        Me.cmdInsertPersonalName.Name = "cmdInsertPersonalName"
        Me.cmdInsertPersonalName.Size = New System.Drawing.Size(224, 23)
        Me.cmdInsertPersonalName.TabIndex = 0
        Me.cmdInsertPersonalName.Text = "Insert Personal Name"
        Me.cmdInsertPersonalName.UseVisualStyleBackColor = True
        '
        'progbarSend
        '
        Me.progbarSend.Location = New System.Drawing.Point(202, 608)
        Me.progbarSend.Name = "progbarSend"
        Me.progbarSend.Size = New System.Drawing.Size(370, 9)
        Me.progbarSend.Step = 1
        Me.progbarSend.TabIndex = 6
        Me.progbarSend.Value = 100
        Me.progbarSend.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.txtTotalChars)
        Me.GroupBox4.Controls.Add(Me.txtMessage)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(257, 170)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Your Message"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(16, 148)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Total SMS Characters:"
        '
        'txtTotalChars
        '
        Me.txtTotalChars.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotalChars.Location = New System.Drawing.Point(164, 145)
        Me.txtTotalChars.Name = "txtTotalChars"
        Me.txtTotalChars.Size = New System.Drawing.Size(71, 20)
        Me.txtTotalChars.TabIndex = 4
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(7, 14)
        Me.txtMessage.MaxLength = 9999999
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(244, 128)
        Me.txtMessage.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(12, 587)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 24)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdSend
        '
        Me.cmdSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSend.Location = New System.Drawing.Point(598, 587)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(104, 24)
        Me.cmdSend.TabIndex = 3
        Me.cmdSend.Text = "Send"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.GroupBox2)
        Me.GroupBox6.Controls.Add(Me.GroupBox8)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 249)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(258, 191)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Sending Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtSenderId)
        Me.GroupBox2.Controls.Add(Me.radSenderID)
        Me.GroupBox2.Controls.Add(Me.radReplyService)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(233, 96)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Replies && SenderID"
        '
        'txtSenderId
        '
        Me.txtSenderId.Location = New System.Drawing.Point(32, 56)
        Me.txtSenderId.Name = "txtSenderId"
        Me.txtSenderId.Size = New System.Drawing.Size(168, 20)
        Me.txtSenderId.TabIndex = 1
        '
        'radSenderID
        '
        Me.radSenderID.AutoSize = True
        Me.radSenderID.Checked = True
        Me.radSenderID.Location = New System.Drawing.Point(13, 37)
        Me.radSenderID.Name = "radSenderID"
        Me.radSenderID.Size = New System.Drawing.Size(92, 17)
        Me.radSenderID.TabIndex = 1
        Me.radSenderID.TabStop = True
        Me.radSenderID.Text = "Use SenderID"
        Me.radSenderID.UseVisualStyleBackColor = True
        '
        'radReplyService
        '
        Me.radReplyService.AutoSize = True
        Me.radReplyService.Location = New System.Drawing.Point(13, 19)
        Me.radReplyService.Name = "radReplyService"
        Me.radReplyService.Size = New System.Drawing.Size(160, 17)
        Me.radReplyService.TabIndex = 0
        Me.radReplyService.Text = "Use LanteNor Reply Service"
        Me.radReplyService.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.dattimSendAfter)
        Me.GroupBox8.Location = New System.Drawing.Point(13, 118)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(233, 52)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Send After"
        '
        'dattimSendAfter
        '
        Me.dattimSendAfter.CustomFormat = "dd-MMM-yyyy hh:mm tt"
        Me.dattimSendAfter.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dattimSendAfter.Location = New System.Drawing.Point(20, 19)
        Me.dattimSendAfter.Name = "dattimSendAfter"
        Me.dattimSendAfter.ShowUpDown = True
        Me.dattimSendAfter.Size = New System.Drawing.Size(154, 20)
        Me.dattimSendAfter.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.cmdSelectDown)
        Me.GroupBox5.Controls.Add(Me.cmdSelectNone)
        Me.GroupBox5.Controls.Add(Me.cmdSelectAll)
        Me.GroupBox5.Controls.Add(Me.lstContacts2)
        Me.GroupBox5.Controls.Add(Me.lstPhoneBookGroups)
        Me.GroupBox5.Location = New System.Drawing.Point(273, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(429, 569)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Select Recipients"
        '
        'cmdSelectDown
        '
        Me.cmdSelectDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectDown.Location = New System.Drawing.Point(201, 536)
        Me.cmdSelectDown.Name = "cmdSelectDown"
        Me.cmdSelectDown.Size = New System.Drawing.Size(82, 20)
        Me.cmdSelectDown.TabIndex = 5
        Me.cmdSelectDown.Text = "Select Down"
        '
        'cmdSelectNone
        '
        Me.cmdSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectNone.Location = New System.Drawing.Point(110, 536)
        Me.cmdSelectNone.Name = "cmdSelectNone"
        Me.cmdSelectNone.Size = New System.Drawing.Size(82, 20)
        Me.cmdSelectNone.TabIndex = 4
        Me.cmdSelectNone.Text = "Select None"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Location = New System.Drawing.Point(19, 536)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(82, 20)
        Me.cmdSelectAll.TabIndex = 3
        Me.cmdSelectAll.Text = "Select All"
        '
        'lstContacts2
        '
        Me.lstContacts2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstContacts2.ColumnInfo = "3,0,0,0,0,85,Columns:0{Width:19;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:161;Caption:""Contact Name"";AllowEditing:False;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:151;Caption:""SMS Number"";AllowEditing:False;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.lstContacts2.Location = New System.Drawing.Point(10, 46)
        Me.lstContacts2.Name = "lstContacts2"
        Me.lstContacts2.Rows.Count = 1
        Me.lstContacts2.Rows.DefaultSize = 17
        Me.lstContacts2.Size = New System.Drawing.Size(409, 479)
        Me.lstContacts2.TabIndex = 2
        '
        'lstPhoneBookGroups
        '
        Me.lstPhoneBookGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPhoneBookGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstPhoneBookGroups.Location = New System.Drawing.Point(10, 19)
        Me.lstPhoneBookGroups.Name = "lstPhoneBookGroups"
        Me.lstPhoneBookGroups.Size = New System.Drawing.Size(409, 21)
        Me.lstPhoneBookGroups.TabIndex = 1
        '
        'tabPhoneBook
        '
        Me.tabPhoneBook.Controls.Add(Me.lblPhonebookCount)
        Me.tabPhoneBook.Controls.Add(Me.pnlFailedNumber)
        Me.tabPhoneBook.Controls.Add(Me.GroupBox3)
        Me.tabPhoneBook.Controls.Add(Me.lstContacts)
        Me.tabPhoneBook.Controls.Add(Me.Label7)
        Me.tabPhoneBook.Controls.Add(Me.Label8)
        Me.tabPhoneBook.Location = New System.Drawing.Point(4, 22)
        Me.tabPhoneBook.Name = "tabPhoneBook"
        Me.tabPhoneBook.Size = New System.Drawing.Size(711, 620)
        Me.tabPhoneBook.TabIndex = 0
        Me.tabPhoneBook.Text = "Phone Book"
        Me.tabPhoneBook.UseVisualStyleBackColor = True
        '
        'lblPhonebookCount
        '
        Me.lblPhonebookCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPhonebookCount.Location = New System.Drawing.Point(16, 594)
        Me.lblPhonebookCount.Name = "lblPhonebookCount"
        Me.lblPhonebookCount.Size = New System.Drawing.Size(102, 20)
        Me.lblPhonebookCount.TabIndex = 23
        '
        'pnlFailedNumber
        '
        Me.pnlFailedNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlFailedNumber.Controls.Add(Me.Label2)
        Me.pnlFailedNumber.Location = New System.Drawing.Point(-6, 84)
        Me.pnlFailedNumber.Name = "pnlFailedNumber"
        Me.pnlFailedNumber.Size = New System.Drawing.Size(198, 74)
        Me.pnlFailedNumber.TabIndex = 22
        Me.pnlFailedNumber.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(186, 64)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "This number is highlighted because the last time you sent a text, it wasn't deliv" & _
            "ered. We recommend you check the number is correct or hasn't changed."
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cmdExportPhonebook)
        Me.GroupBox3.Controls.Add(Me.cmdCSVUpload)
        Me.GroupBox3.Controls.Add(Me.cmdDELETEPHONEBOOKGROUP)
        Me.GroupBox3.Controls.Add(Me.cmdADDPHONEBOOKGROUP)
        Me.GroupBox3.Controls.Add(Me.pbfPhoneBookGroup)
        Me.GroupBox3.Location = New System.Drawing.Point(375, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(323, 80)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "PhoneBook Group"
        '
        'cmdExportPhonebook
        '
        Me.cmdExportPhonebook.Location = New System.Drawing.Point(166, 48)
        Me.cmdExportPhonebook.Name = "cmdExportPhonebook"
        Me.cmdExportPhonebook.Size = New System.Drawing.Size(64, 18)
        Me.cmdExportPhonebook.TabIndex = 27
        Me.cmdExportPhonebook.Text = "Export"
        '
        'cmdCSVUpload
        '
        Me.cmdCSVUpload.Location = New System.Drawing.Point(241, 48)
        Me.cmdCSVUpload.Name = "cmdCSVUpload"
        Me.cmdCSVUpload.Size = New System.Drawing.Size(64, 18)
        Me.cmdCSVUpload.TabIndex = 26
        Me.cmdCSVUpload.Text = "Upload"
        '
        'cmdDELETEPHONEBOOKGROUP
        '
        Me.cmdDELETEPHONEBOOKGROUP.Location = New System.Drawing.Point(93, 48)
        Me.cmdDELETEPHONEBOOKGROUP.Name = "cmdDELETEPHONEBOOKGROUP"
        Me.cmdDELETEPHONEBOOKGROUP.Size = New System.Drawing.Size(64, 18)
        Me.cmdDELETEPHONEBOOKGROUP.TabIndex = 25
        Me.cmdDELETEPHONEBOOKGROUP.Text = "Delete"
        '
        'cmdADDPHONEBOOKGROUP
        '
        Me.cmdADDPHONEBOOKGROUP.Location = New System.Drawing.Point(18, 48)
        Me.cmdADDPHONEBOOKGROUP.Name = "cmdADDPHONEBOOKGROUP"
        Me.cmdADDPHONEBOOKGROUP.Size = New System.Drawing.Size(64, 18)
        Me.cmdADDPHONEBOOKGROUP.TabIndex = 24
        Me.cmdADDPHONEBOOKGROUP.Text = "Add"
        '
        'pbfPhoneBookGroup
        '
        Me.pbfPhoneBookGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pbfPhoneBookGroup.Location = New System.Drawing.Point(16, 22)
        Me.pbfPhoneBookGroup.Name = "pbfPhoneBookGroup"
        Me.pbfPhoneBookGroup.Size = New System.Drawing.Size(289, 21)
        Me.pbfPhoneBookGroup.TabIndex = 23
        '
        'lstContacts
        '
        Me.lstContacts.AllowAddNew = True
        Me.lstContacts.AllowDelete = True
        Me.lstContacts.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.lstContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstContacts.ColumnInfo = "5,1,0,0,0,110,Columns:0{Width:21;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:81;AllowResizing:False;ImageAlign:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.lstContacts.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstContacts.Location = New System.Drawing.Point(14, 96)
        Me.lstContacts.Name = "lstContacts"
        Me.lstContacts.Rows.Count = 35
        Me.lstContacts.Rows.DefaultSize = 22
        Me.lstContacts.Size = New System.Drawing.Size(684, 490)
        Me.lstContacts.StyleInfo = resources.GetString("lstContacts.StyleInfo")
        Me.lstContacts.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(446, 1042)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 18)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Label5"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(428, 1052)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 18)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Label5"
        '
        'tabDeliveryReports
        '
        Me.tabDeliveryReports.Controls.Add(Me.groupFilterDeliverys)
        Me.tabDeliveryReports.Controls.Add(Me.lstDeliveryReports)
        Me.tabDeliveryReports.Location = New System.Drawing.Point(4, 22)
        Me.tabDeliveryReports.Name = "tabDeliveryReports"
        Me.tabDeliveryReports.Size = New System.Drawing.Size(711, 620)
        Me.tabDeliveryReports.TabIndex = 3
        Me.tabDeliveryReports.Text = "Sent Items"
        Me.tabDeliveryReports.UseVisualStyleBackColor = True
        '
        'groupFilterDeliverys
        '
        Me.groupFilterDeliverys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupFilterDeliverys.Controls.Add(Me.cmdFailedSMS)
        Me.groupFilterDeliverys.Controls.Add(Me.cmdReload)
        Me.groupFilterDeliverys.Controls.Add(Me.txtFilterSentTo)
        Me.groupFilterDeliverys.Controls.Add(Me.Label4)
        Me.groupFilterDeliverys.Controls.Add(Me.txtFilterSentOn)
        Me.groupFilterDeliverys.Controls.Add(Me.Label3)
        Me.groupFilterDeliverys.Location = New System.Drawing.Point(8, 7)
        Me.groupFilterDeliverys.Name = "groupFilterDeliverys"
        Me.groupFilterDeliverys.Size = New System.Drawing.Size(694, 79)
        Me.groupFilterDeliverys.TabIndex = 22
        Me.groupFilterDeliverys.TabStop = False
        Me.groupFilterDeliverys.Text = "Filter Texts"
        '
        'cmdFailedSMS
        '
        Me.cmdFailedSMS.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFailedSMS.Image = Global.TorvaVan.My.Resources.Resources.exclamation1
        Me.cmdFailedSMS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFailedSMS.Location = New System.Drawing.Point(413, 23)
        Me.cmdFailedSMS.Name = "cmdFailedSMS"
        Me.cmdFailedSMS.Size = New System.Drawing.Size(192, 40)
        Me.cmdFailedSMS.TabIndex = 5
        Me.cmdFailedSMS.Text = "Failed Messages(0)"
        Me.cmdFailedSMS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdReload
        '
        Me.cmdReload.Location = New System.Drawing.Point(287, 23)
        Me.cmdReload.Name = "cmdReload"
        Me.cmdReload.Size = New System.Drawing.Size(96, 40)
        Me.cmdReload.TabIndex = 4
        Me.cmdReload.Text = "Display Sent Messages"
        '
        'txtFilterSentTo
        '
        Me.txtFilterSentTo.Location = New System.Drawing.Point(152, 45)
        Me.txtFilterSentTo.Name = "txtFilterSentTo"
        Me.txtFilterSentTo.Size = New System.Drawing.Size(128, 20)
        Me.txtFilterSentTo.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(48, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Only Sent To:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFilterSentOn
        '
        Me.txtFilterSentOn.Location = New System.Drawing.Point(152, 23)
        Me.txtFilterSentOn.Name = "txtFilterSentOn"
        Me.txtFilterSentOn.Size = New System.Drawing.Size(129, 20)
        Me.txtFilterSentOn.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Only Show Texts Sent On:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstDeliveryReports
        '
        Me.lstDeliveryReports.AllowEditing = False
        Me.lstDeliveryReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDeliveryReports.ColumnInfo = "5,1,0,0,0,110,Columns:0{Width:21;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:81;AllowResizing:False;ImageAlign:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.lstDeliveryReports.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDeliveryReports.Location = New System.Drawing.Point(10, 92)
        Me.lstDeliveryReports.Name = "lstDeliveryReports"
        Me.lstDeliveryReports.Rows.Count = 1
        Me.lstDeliveryReports.Rows.DefaultSize = 22
        Me.lstDeliveryReports.Size = New System.Drawing.Size(696, 523)
        Me.lstDeliveryReports.StyleInfo = resources.GetString("lstDeliveryReports.StyleInfo")
        Me.lstDeliveryReports.TabIndex = 21
        '
        'tabCredit
        '
        Me.tabCredit.Controls.Add(Me.statbarAddCredit)
        Me.tabCredit.Controls.Add(Me.wbAddCredit)
        Me.tabCredit.Location = New System.Drawing.Point(4, 22)
        Me.tabCredit.Name = "tabCredit"
        Me.tabCredit.Size = New System.Drawing.Size(711, 620)
        Me.tabCredit.TabIndex = 4
        Me.tabCredit.Text = "Add Credit"
        Me.tabCredit.UseVisualStyleBackColor = True
        '
        'statbarAddCredit
        '
        Me.statbarAddCredit.Location = New System.Drawing.Point(0, 590)
        Me.statbarAddCredit.Name = "statbarAddCredit"
        Me.statbarAddCredit.Size = New System.Drawing.Size(711, 30)
        Me.statbarAddCredit.TabIndex = 1
        Me.statbarAddCredit.Text = "StatusBar1"
        '
        'wbAddCredit
        '
        Me.wbAddCredit.Enabled = True
        Me.wbAddCredit.Location = New System.Drawing.Point(6, 6)
        Me.wbAddCredit.OcxState = CType(resources.GetObject("wbAddCredit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wbAddCredit.Size = New System.Drawing.Size(750, 618)
        Me.wbAddCredit.TabIndex = 0
        '
        'tabIncomingSMS
        '
        Me.tabIncomingSMS.Controls.Add(Me.tsIncomingSMS)
        Me.tabIncomingSMS.Controls.Add(Me.lstIncomingSMS)
        Me.tabIncomingSMS.Location = New System.Drawing.Point(4, 22)
        Me.tabIncomingSMS.Name = "tabIncomingSMS"
        Me.tabIncomingSMS.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIncomingSMS.Size = New System.Drawing.Size(711, 620)
        Me.tabIncomingSMS.TabIndex = 5
        Me.tabIncomingSMS.Text = "Incoming SMS"
        Me.tabIncomingSMS.UseVisualStyleBackColor = True
        '
        'tsIncomingSMS
        '
        Me.tsIncomingSMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdReply, Me.cmdRefreshIncomingList, Me.cmdDeleteIncomingItem})
        Me.tsIncomingSMS.Location = New System.Drawing.Point(3, 3)
        Me.tsIncomingSMS.Name = "tsIncomingSMS"
        Me.tsIncomingSMS.Size = New System.Drawing.Size(705, 25)
        Me.tsIncomingSMS.TabIndex = 23
        Me.tsIncomingSMS.Text = "ToolStrip1"
        '
        'cmdReply
        '
        Me.cmdReply.Image = CType(resources.GetObject("cmdReply.Image"), System.Drawing.Image)
        Me.cmdReply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReply.Name = "cmdReply"
        Me.cmdReply.Size = New System.Drawing.Size(56, 22)
        Me.cmdReply.Text = "Reply"
        '
        'cmdRefreshIncomingList
        '
        Me.cmdRefreshIncomingList.Image = CType(resources.GetObject("cmdRefreshIncomingList.Image"), System.Drawing.Image)
        Me.cmdRefreshIncomingList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefreshIncomingList.Name = "cmdRefreshIncomingList"
        Me.cmdRefreshIncomingList.Size = New System.Drawing.Size(87, 22)
        Me.cmdRefreshIncomingList.Text = "Refresh List"
        '
        'cmdDeleteIncomingItem
        '
        Me.cmdDeleteIncomingItem.Image = CType(resources.GetObject("cmdDeleteIncomingItem.Image"), System.Drawing.Image)
        Me.cmdDeleteIncomingItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDeleteIncomingItem.Name = "cmdDeleteIncomingItem"
        Me.cmdDeleteIncomingItem.Size = New System.Drawing.Size(134, 22)
        Me.cmdDeleteIncomingItem.Text = "Delete Selected Item"
        '
        'lstIncomingSMS
        '
        Me.lstIncomingSMS.AllowEditing = False
        Me.lstIncomingSMS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstIncomingSMS.ColumnInfo = "4,1,0,0,0,90,Columns:0{Width:21;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:186;Caption:""From"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:310;Capti" & _
            "on:""Text"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:130;Caption:""Date"";AllowResizing:False;ImageAlign:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.lstIncomingSMS.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.lstIncomingSMS.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIncomingSMS.Location = New System.Drawing.Point(3, 31)
        Me.lstIncomingSMS.Name = "lstIncomingSMS"
        Me.lstIncomingSMS.Rows.Count = 1
        Me.lstIncomingSMS.Rows.DefaultSize = 18
        Me.lstIncomingSMS.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.lstIncomingSMS.Size = New System.Drawing.Size(705, 586)
        Me.lstIncomingSMS.StyleInfo = resources.GetString("lstIncomingSMS.StyleInfo")
        Me.lstIncomingSMS.TabIndex = 22
        '
        'statBar
        '
        Me.statBar.Location = New System.Drawing.Point(0, 648)
        Me.statBar.Name = "statBar"
        Me.statBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.statProgramStatus})
        Me.statBar.ShowPanels = True
        Me.statBar.Size = New System.Drawing.Size(872, 22)
        Me.statBar.TabIndex = 20
        Me.statBar.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Text = "StatusBarPanel1"
        '
        'statProgramStatus
        '
        Me.statProgramStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.statProgramStatus.Name = "statProgramStatus"
        Me.statProgramStatus.Text = "Not Logged In"
        Me.statProgramStatus.Width = 755
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'imglistStatus
        '
        Me.imglistStatus.ImageStream = CType(resources.GetObject("imglistStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglistStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.imglistStatus.Images.SetKeyName(0, "")
        Me.imglistStatus.Images.SetKeyName(1, "")
        Me.imglistStatus.Images.SetKeyName(2, "")
        Me.imglistStatus.Images.SetKeyName(3, "")
        Me.imglistStatus.Images.SetKeyName(4, "")
        Me.imglistStatus.Images.SetKeyName(5, "")
        '
        'cmdSmallClose
        '
        Me.cmdSmallClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSmallClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSmallClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 5.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSmallClose.Image = CType(resources.GetObject("cmdSmallClose.Image"), System.Drawing.Image)
        Me.cmdSmallClose.Location = New System.Drawing.Point(584, 9)
        Me.cmdSmallClose.Name = "cmdSmallClose"
        Me.cmdSmallClose.Size = New System.Drawing.Size(14, 14)
        Me.cmdSmallClose.TabIndex = 21
        Me.cmdSmallClose.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdSmallClose.UseVisualStyleBackColor = False
        Me.cmdSmallClose.Visible = False
        '
        'tmrLongWait
        '
        Me.tmrLongWait.Interval = 2000
        '
        'tmrPing
        '
        Me.tmrPing.Interval = 30000
        '
        'sysTrayIcon
        '
        Me.sysTrayIcon.ContextMenu = Me.sysTrayMenu
        Me.sysTrayIcon.Icon = CType(resources.GetObject("sysTrayIcon.Icon"), System.Drawing.Icon)
        Me.sysTrayIcon.Text = "LanteNor Bulk SMS"
        Me.sysTrayIcon.Visible = True
        '
        'sysTrayMenu
        '
        Me.sysTrayMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem4})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Open"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "Exit"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(620, 1084)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 18)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Label5"
        '
        'lblCreditLeft
        '
        Me.lblCreditLeft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditLeft.ForeColor = System.Drawing.Color.Red
        Me.lblCreditLeft.Location = New System.Drawing.Point(694, 266)
        Me.lblCreditLeft.Name = "lblCreditLeft"
        Me.lblCreditLeft.Size = New System.Drawing.Size(149, 12)
        Me.lblCreditLeft.TabIndex = 24
        Me.lblCreditLeft.Text = "Account Credit:"
        Me.lblCreditLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmrHalfSecTick
        '
        Me.tmrHalfSecTick.Enabled = True
        Me.tmrHalfSecTick.Interval = 500
        '
        'tbLeftToolbar
        '
        Me.tbLeftToolbar.ActiveGroup = Me.NavBarGroup1
        Me.tbLeftToolbar.ContentButtonHint = Nothing
        Me.tbLeftToolbar.Dock = System.Windows.Forms.DockStyle.Left
        Me.tbLeftToolbar.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.NavBarGroup1, Me.NavBarGroup2, Me.NavBarGroup3})
        Me.tbLeftToolbar.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.cmdSendSMS, Me.cmdPhonebook, Me.cmdSentItems, Me.cmdAddCredit, Me.cmdGetSupport, Me.cmdIncomingSMS})
        Me.tbLeftToolbar.LargeImages = Me.imgsMenu
        Me.tbLeftToolbar.Location = New System.Drawing.Point(0, 0)
        Me.tbLeftToolbar.Name = "tbLeftToolbar"
        Me.tbLeftToolbar.OptionsNavPane.ExpandedWidth = 158
        Me.tbLeftToolbar.Size = New System.Drawing.Size(158, 648)
        Me.tbLeftToolbar.TabIndex = 25
        Me.tbLeftToolbar.Text = "NavBarControl1"
        Me.tbLeftToolbar.View = New DevExpress.XtraNavBar.ViewInfo.AdvExplorerBarViewInfoRegistrator
        '
        'NavBarGroup1
        '
        Me.NavBarGroup1.Caption = "Main"
        Me.NavBarGroup1.Expanded = True
        Me.NavBarGroup1.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.NavBarGroup1.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsList
        Me.NavBarGroup1.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.cmdSendSMS), New DevExpress.XtraNavBar.NavBarItemLink(Me.cmdPhonebook), New DevExpress.XtraNavBar.NavBarItemLink(Me.cmdIncomingSMS), New DevExpress.XtraNavBar.NavBarItemLink(Me.cmdSentItems)})
        Me.NavBarGroup1.Name = "NavBarGroup1"
        '
        'cmdSendSMS
        '
        Me.cmdSendSMS.Caption = "Send SMS"
        Me.cmdSendSMS.LargeImageIndex = 0
        Me.cmdSendSMS.Name = "cmdSendSMS"
        Me.cmdSendSMS.SmallImageIndex = 0
        '
        'cmdPhonebook
        '
        Me.cmdPhonebook.Caption = "Phonebook"
        Me.cmdPhonebook.LargeImageIndex = 1
        Me.cmdPhonebook.Name = "cmdPhonebook"
        Me.cmdPhonebook.SmallImageIndex = 1
        '
        'cmdIncomingSMS
        '
        Me.cmdIncomingSMS.Caption = "Incoming SMS"
        Me.cmdIncomingSMS.LargeImage = CType(resources.GetObject("cmdIncomingSMS.LargeImage"), System.Drawing.Image)
        Me.cmdIncomingSMS.Name = "cmdIncomingSMS"
        Me.cmdIncomingSMS.SmallImage = CType(resources.GetObject("cmdIncomingSMS.SmallImage"), System.Drawing.Image)
        '
        'cmdSentItems
        '
        Me.cmdSentItems.Caption = "Sent Items"
        Me.cmdSentItems.LargeImageIndex = 2
        Me.cmdSentItems.Name = "cmdSentItems"
        Me.cmdSentItems.SmallImageIndex = 2
        '
        'NavBarGroup2
        '
        Me.NavBarGroup2.Caption = "Account Options"
        Me.NavBarGroup2.Expanded = True
        Me.NavBarGroup2.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.NavBarGroup2.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.cmdAddCredit)})
        Me.NavBarGroup2.Name = "NavBarGroup2"
        '
        'cmdAddCredit
        '
        Me.cmdAddCredit.Caption = "Add Credit"
        Me.cmdAddCredit.LargeImageIndex = 4
        Me.cmdAddCredit.Name = "cmdAddCredit"
        '
        'NavBarGroup3
        '
        Me.NavBarGroup3.Caption = "Support"
        Me.NavBarGroup3.Expanded = True
        Me.NavBarGroup3.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.NavBarGroup3.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.cmdGetSupport)})
        Me.NavBarGroup3.Name = "NavBarGroup3"
        '
        'cmdGetSupport
        '
        Me.cmdGetSupport.Caption = "Get Support"
        Me.cmdGetSupport.LargeImageIndex = 3
        Me.cmdGetSupport.Name = "cmdGetSupport"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(872, 670)
        Me.Controls.Add(Me.tbLeftToolbar)
        Me.Controls.Add(Me.lblCreditLeft)
        Me.Controls.Add(Me.cmdSmallClose)
        Me.Controls.Add(Me.statBar)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label6)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "TorvaVan - Bulk SMS Services"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.tabWelcome.ResumeLayout(False)
        Me.pnlLogin.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictLanteNorBigWelcome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSendText.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.lstContacts2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPhoneBook.ResumeLayout(False)
        Me.pnlFailedNumber.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.lstContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDeliveryReports.ResumeLayout(False)
        Me.groupFilterDeliverys.ResumeLayout(False)
        Me.groupFilterDeliverys.PerformLayout()
        CType(Me.lstDeliveryReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCredit.ResumeLayout(False)
        CType(Me.wbAddCredit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabIncomingSMS.ResumeLayout(False)
        Me.tabIncomingSMS.PerformLayout()
        Me.tsIncomingSMS.ResumeLayout(False)
        Me.tsIncomingSMS.PerformLayout()
        CType(Me.lstIncomingSMS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.statProgramStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbLeftToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
