''' <summary>
''' Checks LoadInFormContainer. The module is shown filling an FPlugInUCContainer registered under
''' its attribute name, and its menu entries close the window or show the module's name and
''' description. MenuPlugIn records each window for which InitializeContainerForm runs while the
''' window has a menu and is still invisible. Because one instance sees both kinds of window, this
''' proves the call comes before either window is shown.
''' </summary>
<PlugInInfo("Menü", True, "Füllt das Menü seines Fensters")>
Public Class MenuPlugIn
    Inherits AbstractPlugInUC
    Public SeenWindows As New List(Of Form)

    Public Overrides Sub InitializeContainerForm()
        ' A window is recorded only while it is still invisible, so one that was already showing
        ' when the call came would be missing from the list.
        If ContainerFormMenu IsNot Nothing AndAlso Not ContainerForm.Visible Then SeenWindows.Add(ContainerForm)
    End Sub
End Class

Public Class FormContainerTests

    <Fact>
    Public Sub LoadInFormContainerShowsTheModuleAndSchliessenClosesIt()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of DisplayPlugIn)(manager)
        manager.LoadInFormContainer(container)

        Dim form As FPlugInUCContainer = DirectCast(manager.LoadedPlugInContainers("Anzeige"), FPlugInUCContainer)
        Dim plugIn As DisplayPlugIn = DirectCast(container.PlugIn, DisplayPlugIn)
        Assert.True(form.Visible)
        ' The module sits one container below the form, filling it.
        Assert.Same(form, plugIn.Parent.Parent)
        Assert.Equal(DockStyle.Fill, plugIn.Dock)
        Assert.Same(form, plugIn.ContainerForm)
        Assert.Same(form.MainMenuStrip, plugIn.ContainerFormMenu)
        Assert.Same(container, form.PlugIn)

        ' Closing through mnuClose, under mnuPlugIn, disposes the form, unregisters it and clears
        ' container.PlugIn.
        DirectCast(form.MainMenuStrip.Items("mnuPlugIn"), ToolStripMenuItem).DropDownItems("mnuClose").PerformClick()
        Assert.True(form.IsDisposed)
        Assert.False(manager.LoadedPlugInContainers.ContainsKey("Anzeige"))
        Assert.Null(container.PlugIn)
    End Sub

    <Fact>
    Public Sub InfoMenuShowsNameAndDescription()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of DisplayPlugIn)(manager)
        manager.LoadInFormContainer(container)
        Dim form As Form = manager.LoadedPlugInContainers("Anzeige")

        Dim info As String = AnswerMessageBox(DialogResult.OK, AddressOf form.MainMenuStrip.Items("mnuAbout").PerformClick)
        Assert.Contains("Anzeige", info)
        Assert.Contains("Zeigt etwas an", info)
        form.Close()
    End Sub

    <Fact>
    Public Sub InitializeContainerFormComesBeforeEitherWindowShows()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of MenuPlugIn)(manager)
        manager.LoadInFormContainer(container)
        Dim form As Form = manager.LoadedPlugInContainers("Menü")
        ' Reset:=False keeps the same MenuPlugIn, so one list holds both windows.
        Dim window As FDockContentTemplate = manager.LoadInDockContent(container, Reset:=False)
        Assert.Equal({form, window}, DirectCast(container.PlugIn, MenuPlugIn).SeenWindows)
    End Sub
End Class
