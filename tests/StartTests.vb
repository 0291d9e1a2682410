''' <summary>
''' Tests startup and the update check. The constructor fills a folder with stub update files,
''' serves it over HTTP on local port 8032 and points the UpdateAddress setting at it. RunMain
''' writes the version to serve and runs main on the test thread, with a form timer polling a
''' condition from inside main's message loop; the splash's Cancel then ends main. xUnit builds a
''' new instance for each test, so the server is started and killed for every test. Dispose restores
''' the main window and options and deletes the saved options file for the next test.
''' </summary>
<Collection("ui")>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "torvavan-update")
    Private ReadOnly updateServer As Process
    ''' <summary>
    ''' Taken before any test runs main. Dispose puts it back as MainForm.
    ''' </summary>
    Private ReadOnly sharedWindow As frmMain = Main()

    ' The update server: Python's http.server over a folder of version.txt, pc/setup.exe and pc/TorvaVan.exe.
    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "pc"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "pc", "setup.exe"), "setup")
        IO.File.WriteAllText(IO.Path.Combine(folder, "pc", "TorvaVan.exe"), "program")
        updateServer = Process.Start(New ProcessStartInfo("python3", "-m http.server 8032 --bind 127.0.0.1 --directory " & folder) With {.UseShellExecute = False, .RedirectStandardError = True})
        Global.TorvaVan.My.MySettings.Default("UpdateAddress") = "http://127.0.0.1:8032"
        ' Gives the server process a second to start listening, as nothing checks that it is
        ' ready.
        Threading.Thread.Sleep(1000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        updateServer.Kill()
        MainForm = sharedWindow
        GlobalOptions = New clsGlobalOptions
        IO.File.Delete(Application.StartupPath & "\options.xml")
    End Sub

    ' Runs Global.main, serving this version, until the check holds; then ends what main runs.
    Private Function RunMain(ByVal version As String, ByVal check As Func(Of Boolean)) As frmSplash
        IO.File.WriteAllText(IO.Path.Combine(folder, "version.txt"), version)
        Dim splash As frmSplash = Nothing
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Keeps the first splash found, so the caller gets it even after Cancel closes it.
                splash = If(splash, Application.OpenForms.OfType(Of frmSplash).FirstOrDefault())
                If Not check() Then Return
                timer.Stop()
                ' Cancel ends main, which lets RunMain return. The check is tried every 100 ms
                ' until it holds.
                splash.cmdCancel.PerformClick()
            End Sub
        timer.Start()
        Module1.main()
        Return splash
    End Function

    ' Starts TorvaVan.exe as a user does, from a run folder whose config is stubs/local.config pointed at
    ' this update server, serving the program's own version; its main window is one more top-level X window.
    <Fact>
    Public Sub SameVersionOpensMainWindow()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim run As String = IO.Path.Combine(IO.Path.GetTempPath(), "torvavan-start")
        IO.Directory.CreateDirectory(run)
        For Each file As String In IO.Directory.GetFiles(bin, "*.dll").Append(IO.Path.Combine(bin, "TorvaVan.exe"))
            IO.File.Copy(file, IO.Path.Combine(run, IO.Path.GetFileName(file)), True)
        Next
        ' The relative path climbs from the build output to the stubs folder, and the config's
        ' port 8031 becomes this server's 8032.
        IO.File.WriteAllText(IO.Path.Combine(run, "TorvaVan.exe.config"), IO.File.ReadAllText(IO.Path.Combine(bin, "../../../../stubs/local.config")).Replace("8031", "8032"))
        ' The served version equals the copied executable's own version, so no update should be
        ' offered.
        IO.File.WriteAllText(IO.Path.Combine(folder, "version.txt"), FileVersionInfo.GetVersionInfo(IO.Path.Combine(run, "TorvaVan.exe")).ProductVersion)
        ' Counts the top-level X windows whose name is the main window's title, as listed by
        ' xwininfo.
        Dim mainWindows As Func(Of Integer) = Function() Process.Start(New ProcessStartInfo("xwininfo", "-root -children") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd().Split(vbLf).Count(Function(line) line.Contains("""TorvaVan - Bulk SMS Services"""))
        Dim before As Integer = mainWindows()
        Dim program As Process = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(run, "TorvaVan.exe")) With {.UseShellExecute = False})
        Try
            WaitFor(Function() mainWindows() > before, "the program's main window")
            Assert.False(program.HasExited)
        Finally
            ' Killed in Finally so the started process does not outlive a failed wait.
            program.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub OtherVersionDownloadsSetupAndOffersRunUpdate()
        ' Deleted first so the read-back proves a fresh download.
        IO.File.Delete(IO.Path.Combine(Application.LocalUserAppDataPath, "setup.exe"))
        Dim splash As frmSplash = RunMain("9.9.9.9", Function() Application.OpenForms.OfType(Of frmSplash).Any(Function(f) f.cmdUpdate.Visible))
        ' While an update is offered, main leaves the shared main window in place.
        Assert.Same(sharedWindow, MainForm)
        Assert.Equal("setup", IO.File.ReadAllText(IO.Path.Combine(Application.LocalUserAppDataPath, "setup.exe")))
        Assert.StartsWith("Please click 'Run Update'", splash.lblUpdate.Text)
    End Sub

    <Fact>
    Public Sub OptionSavedByOptionsDialogIsReadBackByMain()
        ' Queued before the menu click: ticks the only-update-EXE box and presses OK, which saves
        ' the option.
        Answer(Sub(f)
                   DirectCast(f, frmMoreOptions).chkOnlyUpdateEXE.Checked = True
                   Click("OK")(f)
               End Sub)
        sharedWindow.mnuMoreOptions.PerformClick()
        ' A fresh options object drops the in-memory value, so the assertion below can only pass
        ' through what main reads back.
        GlobalOptions = New clsGlobalOptions
        IO.File.Delete(Application.LocalUserAppDataPath & "\TorvaVan.ex_")
        RunMain("9.9.9.9", Function() Application.OpenForms.OfType(Of frmSplash).Any(Function(f) f.cmdUpdate.Visible))
        Assert.True(GlobalOptions.OnlyUpdateEXE)
        ' The served pc executable holds "program", so this shows that main downloaded it under
        ' this name.
        Assert.Equal("program", IO.File.ReadAllText(Application.LocalUserAppDataPath & "\TorvaVan.ex_"))
    End Sub
End Class
