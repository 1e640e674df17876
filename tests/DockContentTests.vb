Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' ClosingPlugIn lets a test decide whether closing may go ahead. The first attribute argument,
''' Schliessbar, is the key the tests look it up by in LoadedPlugInContainers and LoadedPlugIns.
''' </summary>
<PlugInInfo("Schliessbar", True, "Fragt beim Schliessen")>
Public Class ClosingPlugIn
    Inherits AbstractPlugInUC
    ''' <summary>
    ''' Defaults to True, so a close the test does not steer is allowed.
    ''' </summary>
    Public ShutDownAnswer As Boolean = True
    Public ShutDownCalls As Integer

    ''' <summary>
    ''' Each call is counted, so a test can show that a "No" to the prompt never reaches this
    ''' method.
    ''' </summary>
    Public Overrides Function ShutDownPlugIn() As Boolean
        ShutDownCalls += 1
        Return ShutDownAnswer
    End Function
End Class

<PlugInInfo("Verworfen", True, "Will nicht angezeigt werden")>
Public Class DisposedPlugIn
    Inherits AbstractPlugInUC

    ''' <summary>
    ''' The test below expects no window for a module whose Tag is "dispose": LoadInDockContent
    ''' returns Nothing and LoadedPlugIns gets no Verworfen key.
    ''' </summary>
    Public Sub New()
        Tag = "dispose"
    End Sub
End Class

Public Class DockContentTests

    <Fact>
    Public Sub LoadInDockContentShowsTheModuleAndResetDecidesOnAFreshInstance()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of DisplayPlugIn)(manager)
        container.TabName = "Reiter"

        Dim window As FDockContentTemplate = manager.LoadInDockContent(container)
        Dim first As AbstractPlugInUC = DirectCast(container.PlugIn, AbstractPlugInUC)
        Assert.Same(window, first.Parent)
        Assert.Same(manager.DockPanel, window.DockPanel)
        Assert.False(window.IsHidden)
        Assert.Same(window, manager.LoadedPlugInContainers("Anzeige"))
        Assert.Equal(New Size(300, 300), first.MinimumSize)
        Assert.Same(window, first.ContainerForm)
        ' The window title comes from the attribute name, while the tab text and tooltip come from
        ' TabName.
        Assert.Equal({"Anzeige", "Reiter", "Reiter"}, {window.Text, window.TabText, window.ToolTipText})
        ' The persist string is the module's full type name, which is what GetDockContent is later
        ' asked with.
        Assert.Equal(GetType(DisplayPlugIn).FullName, window.DockHandler.GetPersistStringCallback.Invoke())

        ' Reset:=False reuses the module already in the container, while the default Reset builds
        ' a new instance.
        Assert.Same(first, manager.LoadInDockContent(container, Reset:=False).Controls(0))
        Assert.NotSame(first, manager.LoadInDockContent(container).Controls(0))
    End Sub

    <Fact>
    Public Sub LazyModulesGetThePlaceholderAndOthersMayStayHiddenOrBeDropped()
        Dim manager As PlugInManager = NewManager()
        ' A lazy container gets a placeholder with LazyLoad set, not the module's own type.
        Dim lazy As AbstractPlugInUC = DirectCast(manager.LoadInDockContent(NewContainer(Of DisplayPlugIn)(manager, lazyLoad:=True)).Controls(0), AbstractPlugInUC)
        Assert.IsNotType(Of DisplayPlugIn)(lazy)
        Assert.True(lazy.LazyLoad)

        ' Show:=False leaves the window hidden, but it is still registered under its key.
        Dim hidden As FDockContentTemplate = manager.LoadInDockContent(NewContainer(Of ClosingPlugIn)(manager), Show:=False)
        Assert.True(hidden.IsHidden)
        Assert.Same(hidden, manager.LoadedPlugInContainers("Schliessbar"))

        Assert.Null(manager.LoadInDockContent(NewContainer(Of DisposedPlugIn)(manager)))
        Assert.False(manager.LoadedPlugIns.ContainsKey("Verworfen"))
    End Sub

    <Fact>
    Public Sub ClosingAsksFirstAndShutDownPlugInDecides()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of ClosingPlugIn)(manager)
        Dim window As FDockContentTemplate = manager.LoadInDockContent(container)
        Dim plugIn As ClosingPlugIn = DirectCast(container.PlugIn, ClosingPlugIn)

        ' The user answers No, so the module is never asked and the window stays.
        Dim question As String = AnswerMessageBox(DialogResult.No, AddressOf window.Close)
        Assert.Contains("Wollen Sie die Erweiterung Schliessbar wirklich schließen?", question)
        Assert.Equal(0, plugIn.ShutDownCalls)
        plugIn.ShutDownAnswer = False
        ' The user answers Yes, but ShutDownPlugIn returns False, so the window stays registered.
        AnswerMessageBox(DialogResult.Yes, AddressOf window.Close)
        Assert.Equal(1, plugIn.ShutDownCalls)
        Assert.Same(window, manager.LoadedPlugInContainers("Schliessbar"))

        plugIn.ShutDownAnswer = True
        AnswerMessageBox(DialogResult.Yes, AddressOf window.Close)
        Assert.False(manager.LoadedPlugInContainers.ContainsKey("Schliessbar"))
        Assert.False(manager.LoadedPlugIns.ContainsKey("Schliessbar"))
    End Sub

    <Fact>
    Public Sub WithoutThePromptAFalseShutDownKeepsTheWindowOpen()
        ' Turning this setting off drops the prompt. PropertyService is shared static state, so
        ' the Finally block restores True for the other tests.
        PropertyService.Set("RKVView.Core.CloseModuleNachfrage", False)
        Try
            Dim manager As PlugInManager = NewManager()
            Dim container As PlugInContainer = NewContainer(Of ClosingPlugIn)(manager)
            Dim window As FDockContentTemplate = manager.LoadInDockContent(container)
            Dim plugIn As ClosingPlugIn = DirectCast(container.PlugIn, ClosingPlugIn)
            plugIn.ShutDownAnswer = False

            ' A Nothing result means no message box was shown.
            Assert.Null(AnswerMessageBox(DialogResult.Yes, AddressOf window.Close))
            Assert.Equal(1, plugIn.ShutDownCalls)
            Assert.Same(window, manager.LoadedPlugInContainers("Schliessbar"))

            plugIn.ShutDownAnswer = True
            Assert.Null(AnswerMessageBox(DialogResult.Yes, AddressOf window.Close))
            Assert.False(manager.LoadedPlugInContainers.ContainsKey("Schliessbar"))
        Finally
            PropertyService.Set("RKVView.Core.CloseModuleNachfrage", True)
        End Try
    End Sub

    <Fact>
    Public Sub ALazyPlaceholderClosesLikeAnyWindow()
        PropertyService.Set("RKVView.Core.CloseModuleNachfrage", False)
        Try
            Dim manager As PlugInManager = NewManager()
            Dim window As FDockContentTemplate = manager.LoadInDockContent(NewContainer(Of DisplayPlugIn)(manager, lazyLoad:=True))
            window.Close()
            Assert.True(window.IsDisposed)
            Assert.False(manager.LoadedPlugInContainers.ContainsKey("Anzeige"))
        Finally
            PropertyService.Set("RKVView.Core.CloseModuleNachfrage", True)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the handler shape of GetDockContentFromPersistString. DockContent stays Nothing for
    ''' any other persist string.
    ''' </summary>
    Private Sub SupplyWindow(PersistString As String, ByRef DockContent As IDockContent)
        If PersistString = "Gespeichert" Then DockContent = New DockContent With {.Text = PersistString}
    End Sub

    <Fact>
    Public Sub GetDockContentReturnsWhatAHandlerSupplies()
        Dim manager As PlugInManager = NewManager()
        ' With no handler attached, the result is Nothing.
        Assert.Null(manager.GetDockContent("Gespeichert"))
        AddHandler manager.GetDockContentFromPersistString, AddressOf SupplyWindow
        Assert.Equal("Gespeichert", DirectCast(manager.GetDockContent("Gespeichert"), Form).Text)
        Assert.Null(manager.GetDockContent("Unbekannt"))
    End Sub

    <Fact>
    Public Sub FixSplitContainerChangesNothingAt96Dpi()
        Dim split As New SplitContainer With {.Size = New Size(400, 200), .FixedPanel = FixedPanel.Panel1, .SplitterDistance = 100}
        Dim window As New FDockContentTemplate
        window.Controls.Add(split)
        ' On a 96 DPI display the test expects SplitterDistance to stay at 100.
        window.FixSplitContainer(split)
        Assert.Equal(100, split.SplitterDistance)
    End Sub
End Class
