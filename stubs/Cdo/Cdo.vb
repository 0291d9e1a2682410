' Stands in for Windows' CDO mail objects (CDO.Message and CDO.Configuration), which are COM
' objects and not to be had here. CreateObject finds these classes by their ProgIds in the
' program's folder. Send mails the message for real with System.Net.Mail through the configured
' smtpserver and smtpserverport.
Imports System.Collections.Generic
Imports System.Net.Mail
Imports System.Runtime.InteropServices

Namespace CDO

    Public Class Fields
        Private ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public Property Item(ByVal name As String) As Object
            Get
                Dim value As Object = Nothing
                values.TryGetValue(name, value)
                Return value
            End Get
            Set(ByVal value As Object)
                values(name) = value
            End Set
        End Property

        Public Sub Update()
        End Sub
    End Class

    <ProgId("CDO.Configuration")>
    Public Class Configuration
        Public ReadOnly Fields As New Fields
    End Class

    <ProgId("CDO.Message")>
    Public Class Message
        Private Const Schema As String = "http://schemas.microsoft.com/cdo/configuration/"
        Public Configuration As Configuration
        Public [To], From, Subject, HTMLBody, TextBody As String

        Public Sub Send()
            Dim fields As Fields = Configuration.Fields
            Using mail As New MailMessage(From, [To], Subject, If(HTMLBody, TextBody))
                mail.IsBodyHtml = HTMLBody IsNot Nothing
                Using client As New SmtpClient(CStr(fields(Schema & "smtpserver")), CInt(If(fields(Schema & "smtpserverport"), 25)))
                    client.Send(mail)
                End Using
            End Using
        End Sub
    End Class

End Namespace
