''' <summary>
''' Builds the main window without a login and checks that EnableComponents switches the toolbar and
''' menus on and off, leaving only the welcome tab when off.
''' </summary>
<Collection("ui")>
Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowBuildsAndEnableComponentsTogglesNavigation()
        Dim form As frmMain = Main()
        form.EnableComponents = True
        Assert.True(form.tbLeftToolbar.Enabled)
        Assert.True(form.MenuItem3.Enabled)
        form.EnableComponents = False
        Assert.False(form.tbLeftToolbar.Enabled)
        Assert.False(form.mnuODBC.Enabled)
        Assert.Equal(1, form.TabControl1.TabPages.Count)
        Assert.Same(form.tabWelcome, form.TabControl1.TabPages(0))
    End Sub
End Class
