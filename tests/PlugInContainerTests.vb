''' <summary>
''' Checks PlugInContainer against two plug-in classes. DisplayPlugIn inherits AbstractPlugInUC and
''' only carries PlugInInfo, while ExtendedPlugIn implements IPluginExtended itself with empty
''' members. CreatePlugIn makes the instance, registers the container in LoadedPlugIns under the
''' plug-in name and hands the instance the manager. An IPluginExtended also receives its container,
''' and once the plug-in raises PlugInClosed the container drops its instance.
''' </summary>
<PlugInInfo("Anzeige", True, "Zeigt etwas an")>
Public Class DisplayPlugIn
    Inherits AbstractPlugInUC
End Class

''' <summary>
''' A plug-in that implements the interfaces itself and closes on request.
''' </summary>
<PlugInInfo("Eigenständig", False, "Implementiert IPluginExtended selbst")>
Public Class ExtendedPlugIn
    Implements IPluginExtended

    ''' <summary>
    ''' Set by the container during CreatePlugIn, as AnExtendedPlugInIsHandedItsContainer checks.
    ''' </summary>
    Public Property PlugInContainer As PlugInContainer Implements IPluginExtended.PlugInContainer
    Public Property PlugInManager As PlugInManager Implements IPlugIn.PlugInManager
    Public Property ContainerForm As Form Implements IPlugIn.ContainerForm
    Public Property ContainerFormMenu As MenuStrip Implements IPlugIn.ContainerFormMenu
    Public Property DockingForm As WeifenLuo.WinFormsUI.Docking.IDockContent Implements IPlugIn.DockingForm
    Public Event PlugInClosed As PlugInClosedHandler Implements IPlugIn.PlugInClosed
    Public Event PlugInError As PlugInErrorHandler Implements IPlugIn.PlugInError

    ''' <summary>
    ''' Raising PlugInClosed is what makes the container clear its PlugIn reference.
    ''' </summary>
    Public Sub Close()
        RaiseEvent PlugInClosed(Me)
    End Sub

    ''' <summary>
    ''' Always agrees to shut down.
    ''' </summary>
    Public Function ShutDownPlugIn() As Boolean Implements IPlugIn.ShutDownPlugIn
        Return True
    End Function

    Public Sub InitializeContainerForm() Implements IPlugIn.InitializeContainerForm
    End Sub

    Public Function InitializePlugIn(GraphDoc As ISHGDocument, CurrXMLDoc As XMLDoc) As Boolean Implements IPlugIn.InitializePlugIn
        Return True
    End Function

    Public Sub SelectedGraphElementsChanged(Elements As TORTERIOHashArrayList) Implements IPlugIn.SelectedGraphElementsChanged
    End Sub

    Public Sub GraphDocChanged(GraphDoc As ISHGDocument) Implements IPlugIn.GraphDocChanged
    End Sub

    Public Sub XMLDocChanged(CurrXMLDoc As XMLDoc) Implements IPlugIn.XMLDocChanged
    End Sub

    Public Function QueryInformation(Key As String, Queried As String, sender As String) As Object Implements IPlugIn.QueryInformation
        Return Nothing
    End Function

    Public Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object) Implements IPlugIn.PublishInformation
    End Sub

    Public Sub CollectedDataChanged(sender As Object) Implements IPlugIn.CollectedDataChanged
    End Sub

    Public Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As TORTERIOTypeDescriptor) Implements IPlugIn.UpgradeTypeDescriptorBeforSelect
    End Sub

    Public Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As TORTERIOTypeDescriptor) Implements IPlugIn.UpgradeElementProperties
    End Sub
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

        ' TabName starts as the plug-in name and keeps whatever is assigned to it.
        Assert.Equal("Anzeige", container.TabName)
        container.TabName = "Reiter"
        Assert.Equal("Reiter", container.TabName)
        ' Reading Icon twice gives the same Icon instance.
        Assert.Same(Assert.IsType(Of Icon)(container.Icon), container.Icon)
        ' PersistString is a delegate, and it yields the plug-in type's full name.
        Assert.Equal(GetType(DisplayPlugIn).FullName, container.PersistString.Invoke())
    End Sub

    <Fact>
    Public Sub AnExtendedPlugInIsHandedItsContainer()
        Dim container As PlugInContainer = NewContainer(Of ExtendedPlugIn)(NewManager())
        Dim plugIn As ExtendedPlugIn = DirectCast(container.CreatePlugIn(), ExtendedPlugIn)
        Assert.Same(container, plugIn.PlugInContainer)
    End Sub

    <Fact>
    Public Sub WhenThePlugInClosesItsContainerLetsItGo()
        Dim container As PlugInContainer = NewContainer(Of ExtendedPlugIn)(NewManager())
        Dim plugIn As ExtendedPlugIn = DirectCast(container.CreatePlugIn(), ExtendedPlugIn)
        ' After Close the container's PlugIn is Nothing.
        plugIn.Close()
        Assert.Null(container.PlugIn)
    End Sub
End Class
