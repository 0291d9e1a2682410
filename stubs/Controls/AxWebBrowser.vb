' Stand-in for AxSHDocVw.AxWebBrowser, Internet Explorer's ActiveX browser, which is not to be had
' here. The only page it is sent to is the add-credit billing service, so it shows the address it
' was last sent to and does nothing more.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits Label
        Implements ISupportInitialize

        Public OcxState As AxHost.State

        Public Sub New()
            UseMnemonic = False
        End Sub

        Public Sub Navigate2(ByVal url As Object)
            Text = CStr(url)
        End Sub

        Public Sub Navigate(ByVal url As String, ByRef flags As Object, ByRef targetFrameName As Object, ByRef postData As Object, ByRef headers As Object)
            Text = url
        End Sub

        Public Sub [Stop]()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
