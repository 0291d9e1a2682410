' Logs in to the server stand-in and chooses File > Exit. Exit logs off and the server's END answer
' ends the program with code 0; 2 means the login failed, 3 that Exit did not end the program.
Module LogOff
    Sub Main()
        Global.TorvaVan.My.MySettings.Default("ServerAddress") = "127.0.0.1"
        MainForm = New frmMain
        MainForm.Show()
        ServerConnection = New clsServerConnection("07700900005", "secret", False)
        If Not ServerConnection.running Then Environment.Exit(2)
        MainForm.mnuExit.PerformClick()
        Environment.Exit(3)
    End Sub
End Module
