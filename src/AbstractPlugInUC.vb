' Base user control that implements IPlugIn with empty or default members, so a concrete plug-in
' overrides only the hooks it needs. The host assigns the container form, its menu strip, the
' plug-in manager and the docking content through plain properties. Each of these properties is
' backed by one private field that nothing else here reads or changes. The notification hooks for
' selection, graph document, XML document and collected data do nothing until overridden.
Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking
Imports TORTERIO.XMLStructure
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects
Imports TORTERIO.TORTERIOCollections

Public Class AbstractPlugInUC
    Inherits UserControl
    Implements IPlugIn

    ''' <summary>
    ''' These fields stay Nothing until the host assigns them, and no property here checks for
    ''' Nothing.
    ''' </summary>
    Private m_ContainerFormMenu As MenuStrip
    Private m_ContainerForm As Form
    Private m_PlugInMan As PlugInManager
    Private m_DockContent As IDockContent
    Private m_LazyLoad As Boolean

    Public Property ContainerFormMenu() As MenuStrip Implements IPlugIn.ContainerFormMenu
        Get
            Return m_ContainerFormMenu
        End Get
        Set(value As MenuStrip)
            m_ContainerFormMenu = value
        End Set
    End Property

    Public Property ContainerForm() As Form Implements IPlugIn.ContainerForm
        Get
            Return m_ContainerForm
        End Get
        Set(value As Form)
            m_ContainerForm = value
        End Set
    End Property

    Public Property PlugInManager() As PlugInManager Implements IPlugIn.PlugInManager
        Get
            Return m_PlugInMan
        End Get
        Set(value As PlugInManager)
            m_PlugInMan = value
        End Set
    End Property

    ''' <summary>
    ''' LazyLoad is not part of IPlugIn, so callers reach it only through this class type or a
    ''' derived one.
    ''' </summary>
    Public Property LazyLoad() As Boolean
        Get
            Return m_LazyLoad
        End Get
        Set(value As Boolean)
            m_LazyLoad = value
        End Set
    End Property

    ''' <summary>
    ''' Die Einstiegsroutine, die aufgerufen wird, wenn das Plugin bereitgestellt
    ''' werden soll (CreatePlugin).
    ''' Hier sollten alle in der Schnittstelle gespeicherten Objekte initialisiert
    ''' werden.
    ''' </summary>
    Public Overridable Function InitializePlugIn(ByVal GraphDoc As ISHGDocument, ByVal CurrXMLDoc As XMLDocument.XMLDoc) As Boolean _
           Implements IPlugIn.InitializePlugIn
    End Function

    ''' <summary>
    ''' By default it reports a successful shutdown, so a plug-in with nothing to release needs no
    ''' override.
    ''' </summary>
    Public Overridable Function ShutDownPlugIn() As Boolean Implements IPlugIn.ShutDownPlugIn
        Return True
    End Function

    Public Overridable Sub InitializeContainerForm() Implements IPlugIn.InitializeContainerForm
    End Sub

    Public Overridable Sub SelectedGraphElementsChanged(Elements As TORTERIOHashArrayList) Implements IPlugIn.SelectedGraphElementsChanged
    End Sub

    Public Overridable Sub GraphDocChanged(GraphDoc As ISHGDocument) Implements IPlugIn.GraphDocChanged
    End Sub

    Public Overridable Sub XMLDocChanged(CurrXMLDoc As xmlstructure.XMLDocument.XMLDoc) Implements IPlugIn.XMLDocChanged
    End Sub

    ''' <summary>
    ''' By default it answers Nothing for every key, so callers must cope with a Nothing result.
    ''' </summary>
    Public Overridable Function QueryInformation(Key As String, Queried As String, sender As String) As Object _
           Implements IPlugIn.QueryInformation
        Return Nothing
    End Function

    Public Overridable Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object) _
           Implements IPlugIn.PublishInformation
    End Sub

    ''' <summary>
    ''' Hier können die Daten wieder vom PlugIn verarbeitet werden.
    ''' </summary>
    ''' <param name="sender">Befehlszielobjekt</param>
    Public Overridable Sub CollectedDataChanged(sender As Object) Implements IPlugIn.CollectedDataChanged
    End Sub

    ''' <summary>
    ''' Return leaves the descriptor untouched; an override may adjust it before the object is
    ''' selected.
    ''' </summary>
    Public Overridable Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As TORTERIOTypeDescriptor) _
           Implements IPlugIn.UpgradeTypeDescriptorBeforSelect
        Return
    End Sub

    ' AbstractMethods for DockingPlugIns
    Public Event PlugInClosed As PlugInClosedHandler Implements IPlugIn.PlugInClosed

    ''' <summary>
    ''' Visual Basic allows RaiseEvent only in the declaring class, so derived plug-ins cannot raise
    ''' PlugInClosed or PlugInError directly.
    ''' </summary>
    Public Event PlugInError As PlugInErrorHandler Implements IPlugIn.PlugInError


    ''' <summary>
    ''' Holds the host's docking window for this plug-in; the setter uses the implicit Value
    ''' parameter.
    ''' </summary>
    Public Property DockingForm() As IDockContent Implements IPlugIn.DockingForm
        Get
            Return m_DockContent
        End Get
        Set
            m_DockContent = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing by default, so the element's property values stay as they are unless a derived
    ''' plug-in overrides this.
    ''' </summary>
    Public Overridable Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As TORTERIOTypeDescriptor) _
           Implements IPlugIn.UpgradeElementProperties
    End Sub
End Class
