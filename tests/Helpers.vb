Imports System.Threading

' Everything that shows a window runs in one collection, one test at a time.
<CollectionDefinition("ui", DisableParallelization:=True)>
Public Class UiCollection
End Class

Public Module Helpers
    ' The main window, made once as Global.main makes it.
    Public Function Main() As frmMain
        If MainForm Is Nothing Then
            MainForm = New frmMain
            MainForm.Show()
            Application.DoEvents()
        End If
        Return MainForm
    End Function

    ' Pumps the window's messages until the condition holds, failing after ten seconds.
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal what As String = "condition")
        Dim until As Date = Now.AddSeconds(10)
        While Not condition()
            If Now > until Then Throw New TimeoutException("timed out waiting for " & what)
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub
End Module
