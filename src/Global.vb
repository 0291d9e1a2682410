Imports System.Data.OleDb
Imports System.Xml
Imports System.Xml.Serialization
Module Module1
    Public TimeDifferenceInMinutes As Integer
    Public Options As New clsOptions
    ''' <summary>
    ''' Starts with defaults and is replaced in main by the contents of options.xml in the startup
    ''' folder when that file exists and deserializes.
    ''' </summary>
    Public GlobalOptions As New clsGlobalOptions
    ''' <summary>
    ''' Declared without a type, so it is Object and every member call on it is late-bound.
    ''' </summary>
    Public OutlookConnector
    ''' <summary>
    ''' Assigned in main just before the main message loop starts; other forms, such as frmUpload2,
    ''' reach the main window's controls through it.
    ''' </summary>
    Public MainForm As frmMain
    Public FailedSMSForm As New frmFailedSMS
    Public MobileNumber As String
    Public EnableConcat As Boolean
    Public ODBCPhonebookArray As New xmlODBCPhonebook
    Public ReplyServiceEnabled As Boolean = False
    Public Password As String
    ''' <summary>
    ''' Forms send pipe-delimited command lines to the server through this; nothing here creates it.
    ''' </summary>
    Public ServerConnection As clsServerConnection

    ''' <summary>
    ''' Message codes for the server link; CommsEnum turns each into a two-digit string, and
    ''' frmUpload2 joins two of them with "|" ahead of its data, giving lines that begin 20|21|.
    ''' </summary>
    Public Enum _CommsEnum
        IncomingData = 1
        Pong = 2
        Ping = 3
        Quit = 4
        PhoneBookGroups = 5
        PhoneBookList = 6
        IncomingStatusMessage = 7
        AddPhoneBookEntry = 8
        EditPhoneBookEntry = 9
        DeletePhoneBookEntry = 10
        AddPhoneBookGroup = 11
        DeletePhoneBookGroup = 12
        DeliveryUpdate = 13
        DeliveryUpdateShort = 14
        Connected = 15
        SendSMS = 16
        RequestData = 17
        DeliveryReportsList = 18
        PhoneBook = 19
        StoreData = 20
        AddPhoneBookEntries = 21
        Login = 22
        Failed = 23
        Success = 24
        FailedSMS = 25
        IncomingSMSList = 26
        IncomingSMSListShort = 27
        IncomingSMSRead = 28
        IncomingSMSDelete = 29
    End Enum

    ''' <summary>
    ''' Startup sequence: show the splash, load saved options, compare this build's version with the
    ''' server's, and then either hand the splash over as an update dialog or open the main form.
    ''' </summary>
    Public Sub main()
        Dim SplashForm As frmSplash
        Dim fs As System.IO.FileStream
        Dim xs As New XmlSerializer(GetType(clsGlobalOptions))
        SplashForm = New frmSplash
        SplashForm.Cursor = Cursors.WaitCursor
        SplashForm.Show()
        SplashForm.TopMost = True
        Application.DoEvents() 'Ensures splash form always displays regardless of load time

        Try
            If System.IO.File.Exists(Application.StartupPath & "\options.xml") Then
                fs = New System.IO.FileStream(Application.StartupPath & "\options.xml", System.IO.FileMode.Open, System.IO.FileAccess.Read)

                ' If the file is missing or fails to deserialize, the defaults created with the
                ' field stay in place; the catch only closes the stream.
                GlobalOptions = xs.Deserialize(fs)
                fs.Close()
                fs = Nothing
            End If
        Catch ex As Exception
            If fs IsNot Nothing Then fs.Close()
        End Try

        Try
            'Begin Update Code
            Dim client As New System.Net.WebClient()
            ' Randomize seeds Rnd, so each query string appended below differs and a cache cannot
            ' return an older version.txt or download.
            Randomize()
            ' Any mismatch between this build's version and the server text starts an update, not
            ' only a higher number.
            If Application.ProductVersion <> System.Text.ASCIIEncoding.ASCII.GetString(client.DownloadData(My.Settings.UpdateAddress & "/version.txt?" & Rnd())) Then
                ' A full-installer update first removes an old setup.exe; the executable-only path
                ' writes TorvaVan.ex_ instead and leaves setup.exe alone.
                If System.IO.File.Exists(System.IO.Path.Combine(Application.LocalUserAppDataPath, "setup.exe")) And GlobalOptions.OnlyUpdateEXE = False Then
                    System.IO.File.Delete(System.IO.Path.Combine(Application.LocalUserAppDataPath, "setup.exe"))
                End If
                Dim Control As Control

                ' Hides every label and picture, lblUpdate included, which is shown again below so
                ' that only the progress message remains.
                For Each Control In SplashForm.Controls
                    If Control.GetType Is GetType(Label) Or Control.GetType Is GetType(PictureBox) Then
                        Control.Visible = False
                    End If
                Next
                SplashForm.lblUpdate.Text = "Downloading Update... Please Wait..."
                SplashForm.lblUpdate.Visible = True
                Application.DoEvents()
                If GlobalOptions.OnlyUpdateEXE = False Then
                    client.DownloadFile(My.Settings.UpdateAddress & "/pc/setup.exe?" & Rnd(), System.IO.Path.Combine(Application.LocalUserAppDataPath, "setup.exe"))
                Else
                    client.DownloadFile(My.Settings.UpdateAddress & "/pc/TorvaVan.exe?" & Rnd(), Application.LocalUserAppDataPath & "\TorvaVan.ex_")
                End If
                SplashForm.Cursor = Cursors.Arrow
                SplashForm.lblUpdate.Text = "Please click 'Run Update', and click Next>> for each prompt until the update has completed."
                SplashForm.cmdUpdate.Visible = True
                SplashForm.cmdCancel.Visible = True
                ' The splash becomes the application's main loop here, and the Exit Sub after it
                ' means the main form is never opened while an update is pending.
                Application.Run(SplashForm)

                Exit Sub
            End If
        Catch ex As Exception
            ' Any failure, such as no network access, is reported and startup carries on to the
            ' main form.
            MsgBox("Unable to check for an update. Please try again later." & vbNewLine & vbNewLine & "Error Info: " & ex.ToString)
        End Try
        ' End Update Code

        MainForm = New frmMain
        MainForm.Show()
        MainForm.Focus()
        Application.DoEvents()  'Ensures main form always shows before splash dissappears
        ' The half-second pause leaves the splash over the already shown main form briefly before
        ' it closes.
        Threading.Thread.Sleep(500)
        SplashForm.Close()
        MainForm.Cursor = Cursors.Arrow
        Application.Run(MainForm)
    End Sub

    ''' <summary>
    ''' Sends one message through late-bound CDO to the SMTP server in settings on port 25;
    ''' sendusing 2 means sending over the network rather than through a local pickup folder. Every
    ''' error is swallowed, so callers get no sign of failure.
    ''' </summary>
    Public Sub SendEmail(ByVal sendto As String, ByVal sendfrom As String, ByVal subject As String, ByVal body As String, ByVal ishtml As Boolean)
        Dim msg, cfg, fld
        Try
            msg = CreateObject("CDO.Message")
            cfg = CreateObject("CDO.Configuration")
            fld = cfg.Fields
            With fld
                .Item("http://schemas.microsoft.com/cdo/configuration/smtpserver") = My.Settings.SMTPServer
                .Item("http://schemas.microsoft.com/cdo/configuration/sendusing") = 2
                .Item("http://schemas.microsoft.com/cdo/configuration/smtpserverport") = 25
                .Update()
            End With
            With msg
                .Configuration = cfg
                .To = sendto
                .From = sendfrom
                .Subject = subject
                If ishtml = True Then
                    .HTMLBody = body
                Else
                    .textbody = body
                End If

                .Send
            End With
            msg = Nothing
            cfg = Nothing
            fld = Nothing
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Untyped arguments make the comparison late-bound; on a tie b is returned, so Minimum(3, 3)
    ''' gives b.
    ''' </summary>
    Public Function Minimum(ByVal a, ByVal b)
        If a < b Then Return a Else Return b
    End Function

    ''' <summary>
    ''' Late-bound like Minimum; on a tie b is returned.
    ''' </summary>
    Public Function Max(ByVal a, ByVal b)
        If a > b Then Return a Else Return b
    End Function

    ''' <summary>
    ''' Checks each character of the lowercased text against the allowed set, so capitals pass; it
    ''' shows a message for the first bad character and returns False. Empty text, or a vtyp other
    ''' than the two values, returns True. With Numeric, "07700 900" passes and "+44" stops at "+".
    ''' </summary>
    Public Function CheckContents(ByVal text As String, ByVal vtyp As ValueType) As Boolean
        Dim intCounter As Integer

        For intCounter = 1 To Len(text)
            If vtyp = ValueType.AlphaNumeric Then
                If InStr("0123456789abcdefghijklmnopqrstuvwxyz ", Mid(LCase(text), intCounter, 1)) = 0 Then
                    MsgBox("The character " & Mid(LCase(text), intCounter, 1) & " is not permitted in the box you entered it in.", MsgBoxStyle.Exclamation, "Forbidden Characters")
                    Return False
                End If
            ElseIf vtyp = ValueType.Numeric Then
                If InStr("0123456789 ", Mid(LCase(text), intCounter, 1)) = 0 Then
                    MsgBox("The character " & Mid(LCase(text), intCounter, 1) & " is not permitted in the box you entered it in.", MsgBoxStyle.Exclamation, "Forbidden Characters")
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Same test as CheckContents, but rejected characters are dropped silently; the test uses the
    ''' lowercased character while the original is kept, so "Ab-1!" with AlphaNumeric gives "Ab1".
    ''' Any other vtyp returns an empty string.
    ''' </summary>
    Public Function StripOutNonCharacters(ByVal text As String, ByVal vtyp As ValueType) As String
        Dim intCounter As Integer
        Dim strStripOutNonCharacters As String = ""

        For intCounter = 1 To Len(text)
            If vtyp = ValueType.AlphaNumeric Then
                If InStr("0123456789abcdefghijklmnopqrstuvwxyz ", Mid(LCase(text), intCounter, 1)) > 0 Then
                    strStripOutNonCharacters = strStripOutNonCharacters & Mid(text, intCounter, 1)
                End If
            ElseIf vtyp = ValueType.Numeric Then
                If InStr("0123456789 ", Mid(LCase(text), intCounter, 1)) > 0 Then
                    strStripOutNonCharacters = strStripOutNonCharacters & Mid(text, intCounter, 1)
                End If
            End If
        Next

        Return strStripOutNonCharacters
    End Function

    ' This function takes the CommsEnum and formats it so that it takes the format "00"
    Function CommsEnum(ByVal c As _CommsEnum) As String
        ' Int gives the enum's number and the format pads it to two digits: Ping (3) becomes "03",
        ' SendSMS (16) stays "16".
        Return Format(Int(c), "00")
    End Function

End Module

''' <summary>
''' Selects the allowed character set for CheckContents and StripOutNonCharacters.
''' </summary>
Public Enum ValueType
    AlphaNumeric = 1
    Numeric = 2
End Enum

''' <summary>
''' The module field of this type shares its member's name, so the array is reached as
''' ODBCPhonebookArray.ODBCPhonebookArray.
''' </summary>
Public Structure xmlODBCPhonebook
    Public ODBCPhonebookArray() As clsODBCPhonebook
End Structure
