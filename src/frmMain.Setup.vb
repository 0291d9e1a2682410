Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Set up Form Methods  "



    ''' <summary>
    ''' Builds the status bar progress panel and the grid styles, then shows only the welcome tab
    ''' until other pages are added back.
    ''' </summary>
    Sub New()
        MyBase.New()

        'Create a new long wait form object
        LongWaitForm = New frmLongWait()

        'This call is required by the Windows Form Designer.
        InitializeComponent()



        tsIncomingSMS.Visible = True

        'Set up ProgressStatus
        progBar = New ProgressStatus(statBar)
        ' OwnerDraw makes the status bar raise DrawItem for this panel instead of drawing its
        ' text, so the progress panel paints itself.
        With progBar
            .Style = StatusBarPanelStyle.OwnerDraw
            .MinWidth = 200
            .BorderStyle = StatusBarPanelBorderStyle.Sunken
        End With
        ' The progress panel replaces panel 0, so any earlier text panel in that slot is no longer
        ' shown.
        statBar.Panels(0) = progBar
        ' With no auto-size the panel keeps its set width instead of stretching with the form.
        progBar.AutoSize = StatusBarPanelAutoSize.None
        progBar.progress = 0

        'Add the style to hold the message body of the Delivery Reports
        Dim MessageStyle As C1.Win.C1FlexGrid.CellStyle = lstDeliveryReports.Styles.Add("MessageBody")

        'Creat the style for the image column
        Dim ImageStyle As C1.Win.C1FlexGrid.CellStyle = lstDeliveryReports.Styles.Add("StatusImage")

        'Clear the contorl and add the new control
        TabControl1.Controls.Clear()
        ' Clear removes every tab page, so each other page has to be added back before it can be
        ' shown.
        TabControl1.Controls.Add(tabWelcome)

        'Set up the column style
        MessageStyle.WordWrap = True
        ImageStyle.ImageAlign = ImageAlignEnum.CenterCenter

        'Set up the style for the columns
        lstDeliveryReports.Cols(2).Style = MessageStyle

        lstDeliveryReports.Cols(3).Style = ImageStyle

        ' A width of 20 fits the centred status image.
        lstDeliveryReports.Cols(3).Width = 20

        'Set Up The LIst
        lstContacts.Cols(0).Width = 20
        lstContacts.Cols(1).Width = 200
        lstContacts.Cols(2).Width = 200

        ' Row 0 is the header row; the indexer takes row first, then column.
        lstContacts(0, 1) = "Contact Name"
        lstContacts(0, 2) = "Mobile Number"

        'Make sure the type of data in that column is a string
        lstContacts.Cols(2).DataType = GetType(System.String)


        wbAddCredit.Navigate2("about:blank")
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are disposed only when called from Dispose, not from finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer


#End Region

#Region " Form Objects "


    Public WithEvents TabControl1 As System.Windows.Forms.TabControl

#End Region



End Class
