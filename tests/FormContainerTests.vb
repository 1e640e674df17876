Public Class FormContainerTests

    <Fact>
    Public Sub LoadInFormContainerShowsTheModuleAndSchliessenClosesIt()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of DisplayPlugIn)(manager)
        manager.LoadInFormContainer(container)

        Dim form As FPlugInUCContainer = DirectCast(manager.LoadedPlugInContainers("Anzeige"), FPlugInUCContainer)
        Dim plugIn As DisplayPlugIn = DirectCast(container.PlugIn, DisplayPlugIn)
        Assert.True(form.Visible)
        Assert.Same(form, plugIn.Parent.Parent)
        Assert.Equal(DockStyle.Fill, plugIn.Dock)
        Assert.Same(form, plugIn.ContainerForm)
        Assert.Same(form.MainMenuStrip, plugIn.ContainerFormMenu)
        Assert.Same(container, form.PlugIn)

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
End Class
