<PlugInInfo("Schliessbar", True, "Fragt beim Schliessen")>
Public Class ClosingPlugIn
    Inherits AbstractPlugInUC
    Public ShutDownAnswer As Boolean = True
    Public ShutDownCalls As Integer

    Public Overrides Function ShutDownPlugIn() As Boolean
        ShutDownCalls += 1
        Return ShutDownAnswer
    End Function
End Class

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

    <Fact>
    Public Sub WithoutThePromptAFalseShutDownKeepsTheWindowOpen()
        PropertyService.Set("RKVView.Core.CloseModuleNachfrage", False)
        Try
            Dim manager As PlugInManager = NewManager()
            Dim container As PlugInContainer = NewContainer(Of ClosingPlugIn)(manager)
            Dim window As FDockContentTemplate = manager.LoadInDockContent(container)
            Dim plugIn As ClosingPlugIn = DirectCast(container.PlugIn, ClosingPlugIn)
            plugIn.ShutDownAnswer = False

            Assert.Null(AnswerMessageBox(DialogResult.Yes, AddressOf window.Close))
            Assert.Equal(1, plugIn.ShutDownCalls)
            Assert.Same(window, manager.LoadedPlugInContainers("Schliessbar"))
        Finally
            PropertyService.Set("RKVView.Core.CloseModuleNachfrage", True)
        End Try
    End Sub
End Class
