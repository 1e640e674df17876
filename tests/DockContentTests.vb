Public Class DockContentTests

    <Fact>
    Public Sub LoadInDockContentShowsTheModuleAndResetDecidesOnAFreshInstance()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of DisplayPlugIn)(manager)

        Dim window As FDockContentTemplate = manager.LoadInDockContent(container)
        Dim first As Control = DirectCast(container.PlugIn, Control)
        Assert.Same(window, first.Parent)
        Assert.Same(manager.DockPanel, window.DockPanel)
        Assert.False(window.IsHidden)
        Assert.Same(window, manager.LoadedPlugInContainers("Anzeige"))

        Assert.Same(first, manager.LoadInDockContent(container, Reset:=False).Controls(0))
        Assert.NotSame(first, manager.LoadInDockContent(container).Controls(0))
    End Sub
End Class
