<PlugInInfo("Anzeige", True, "Zeigt etwas an")>
Public Class DisplayPlugIn
    Inherits AbstractPlugInUC
End Class

Public Class PlugInContainerTests

    <Fact>
    Public Sub CreatePlugInRegistersTheInstanceAndTheContainerGivesItsData()
        Dim manager As PlugInManager = NewManager()
        Dim container As PlugInContainer = NewContainer(Of DisplayPlugIn)(manager)

        Dim plugIn As IPlugIn = container.CreatePlugIn()
        Assert.IsType(Of DisplayPlugIn)(plugIn)
        Assert.Same(plugIn, container.PlugIn)
        Assert.Same(container, manager.LoadedPlugIns("Anzeige"))
        Assert.Same(manager, plugIn.PlugInManager)

        Assert.Equal("Anzeige", container.TabName)
        container.TabName = "Reiter"
        Assert.Equal("Reiter", container.TabName)
        Assert.IsType(Of Icon)(container.Icon)
        Assert.Equal(GetType(DisplayPlugIn).FullName, container.PersistString.Invoke())
    End Sub
End Class
