' Stand-in for the messaging service's setup program, which the update server serves as pc/setup.exe
' and the splash's Run Update starts. The real one is not to be had; this one says what it would do.
Module Setup
    Sub Main()
        Console.WriteLine("TorvaVan setup: this would install the update now.")
    End Sub
End Module
