' Hub between the main window and its plug-in modules. It scans the plug-in folder for assemblies
' and registers each attributed type in a PlugInContainer. Service plug-ins are created at once;
' modules are created on demand and hosted in a floating form or a dock panel window. Requests
' such as opening a drawing, zooming or fetching a bitmap are raised as events for subscribers to
' handle, while document, selection and data changes are passed on to each created module.
' LoadPlugIns is a separate step after construction; its passes run security providers, then
' service plug-ins, then modules, because the later passes query SecurityProvider.
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Reflection
Imports System.IO

Public Class PlugInManager
    ''' <summary>
    ''' Each switch writes the target module's name under the foreground session key through
    ''' SwitchPlugin and, when a target item is given, a second session value describing it. Nothing
    ''' is opened here directly, so the effect depends on whoever reads those session keys. The
    ''' constants are the names written; the DOX one is also a key looked up in
    ''' LoadedPlugInContainers.
    ''' </summary>
    Public Class PluginSwitch
        Public Const PluginAbfallmanagement As String = "Abfallmanagement"
        Public Const PluginAlarmierungsmanagement As String = "Alarmierungsmanagement"
        Public Const PluginAuftragsverwaltung As String = "Auftragsverwaltung"
        Public Const PluginBrandschutz As String = "Brandschutz"
        Public Const PluginDokumentenmanagement As String = "Dokumentenmanagement"
        Public Const PluginEnergiemangementExterneEingabe As String = "EnergiemangementExterneEingabe"
        Public Const PluginImmobilienberichte As String = "Immobilienberichte"
        Public Const PluginProjektmanagement As String = "Projektmanagement"
        Public Const PluginUmweltmanagement As String = "Umweltmanagement"
        ''' <summary>
        ''' SwitchPluginDOX also uses this name as a PlugInName key of LoadedPlugInContainers, so it
        ''' must match the module's registered PlugInName.
        ''' </summary>
        Public Const PluginDOX As String = "Dynamic Data Object Extension"
        Public Const PluginProzessDokumente As String = "ProzessDokumente"
        Public Const PluginBaudokumentation As String = "Baudokumentation"
        Public Const PluginPersonalDatenVerwaltung As String = "Personaldatenverwaltung"
        Public Const PluginObjektmanageent As String = "Objektmanagement"

        Public Shared Sub SwitchPluginAbfallmanagement()
            SwitchPlugin(PluginAbfallmanagement)
        End Sub

        Public Shared Sub SwitchPluginAbfallmanagement(RKVId As String, ByVal Year As Integer)
            SwitchPluginAbfallmanagement()
            ' The foreground value is written first, then the detail as RKVId and year joined by
            ' ';', RKVId first.
            SetSessionValue(Infrastructure.SessionValues.Abfall_ShowSummenEingabe, RKVId.ToString & ";" & Year.ToString)
        End Sub

        ''' <summary>
        ''' The default Nothing is 0 for an Integer, so an explicit id of 0 cannot be told apart
        ''' from no id and only the foreground switch happens. A nonzero id goes to the String
        ''' overload of SetSessionValue and is stored as its decimal text.
        ''' </summary>
        Public Shared Sub SwitchPluginAlarmierungsmanagement(Optional id As Integer = Nothing)
            SwitchPlugin(PluginAlarmierungsmanagement)
            If id <> Nothing Then SetSessionValue(Infrastructure.SessionValues.Alarm_ShowAlarm, id)
        End Sub

        ''' <summary>
        ''' Same rule as above: id 0 means no item, anything else is written as text.
        ''' </summary>
        Public Shared Sub SwitchPluginAuftragsverwaltung(Optional id As Integer = Nothing)
            SwitchPlugin(PluginAuftragsverwaltung)
            If id <> Nothing Then SetSessionValue(Infrastructure.SessionValues.Auftrag_SetAuftragEdit, id)
        End Sub

        Public Shared Sub SwitchPluginBrandschutz()
            SwitchPlugin(PluginBrandschutz)
        End Sub

        Public Shared Sub SwitchPluginBrandschutz(ByVal rkvID As String, ByVal id As Integer, ByVal year As Integer)
            SwitchPluginBrandschutz()
            ' Three fields joined by ';' in the order rkvID, id, year; rkvID "B2" and id 7 give
            ' "B2;7;" followed by the year.
            SetSessionValue(Infrastructure.SessionValues.Brand_ShowEigenkontrolle, rkvID.ToString & ";" & id.ToString & ";" & year.ToString)
        End Sub

        Public Shared Sub SwitchPluginDokumentenmanagement(Optional id As Integer = Nothing)
            SwitchPlugin(PluginDokumentenmanagement)
            ' Same 0-means-none rule as the other optional integer ids.
            If id <> Nothing Then SetSessionValue(Infrastructure.SessionValues.Doc_SetDocEdit, id)
        End Sub

        Public Shared Sub SwitchPluginEnergiemangementExterneEingabe()
            SwitchPlugin(PluginEnergiemangementExterneEingabe)
        End Sub

        Public Shared Sub SwitchPluginEnergiemangementExterneEingabe(ebbID As Integer, year As Integer)
            SwitchPluginEnergiemangementExterneEingabe()
            ' Two fields, ebbID then year, separated by ';'.
            SetSessionValue(Infrastructure.SessionValues.EnergieEx_ShowZaehler, ebbID.ToString & ";" & year.ToString)
        End Sub

        Public Shared Sub SwitchPluginImmobilienberichte()
            SwitchPlugin(PluginImmobilienberichte)
        End Sub

        Public Shared Sub SwitchPluginImmobilienberichte(liegID As String, year As Integer, quartal As Integer)
            SwitchPluginImmobilienberichte()
            ' Three fields in the order liegID, year, quartal, separated by ';'.
            SetSessionValue(Infrastructure.SessionValues.LIGInv_ShowQuartal, liegID.ToString & ";" & year.ToString & ";" & quartal.ToString)
        End Sub

        Public Shared Sub SwitchPluginProjektmanagement()
            SwitchPlugin(PluginProjektmanagement)
        End Sub

        Public Shared Sub SwitchPluginUmweltmanagement(Optional id As Integer = Nothing)
            SwitchPlugin(PluginUmweltmanagement)
            ' Same 0-means-none rule as the other optional integer ids.
            If id <> Nothing Then SetSessionValue(Infrastructure.SessionValues.Umw_ShowRechtsregister, id)
        End Sub

        Public Shared Sub SwitchPluginDOX()
            ' The foreground switch is skipped while a window registered under the DOX name is
            ' already open; the overload below still writes its selection either way.
            If Not PlugInManager.Instance.LoadedPlugInContainers.ContainsKey(PluginDOX) Then SwitchPlugin(PluginDOX)
        End Sub

        Public Shared Sub SwitchPluginDOX(AppSpaceUid As String, pidxHid As String)
            SwitchPluginDOX()
            ' The array goes to the String() overload and is joined with ';'; the empty third
            ' element leaves a trailing separator, so "u1" and "h9" are stored as "u1;h9;".
            SetSessionValue(Infrastructure.SessionValues.DOX_SelectInTree, {AppSpaceUid.ToString, pidxHid.ToString, ""})
        End Sub

        Public Shared Sub SwitchPluginProzessDokumente(Optional id As Integer = Nothing)
            SwitchPlugin(PluginProzessDokumente)
            ' Same 0-means-none rule as the other optional integer ids.
            If id <> Nothing Then SetSessionValue(Infrastructure.SessionValues.ProzessDokumente_ShowVertrag, id)
        End Sub

        Public Shared Sub SwitchPluginBaudokumentation()
            SwitchPlugin(PluginBaudokumentation)
        End Sub

        Public Shared Sub SwitchPluginBaudokumentationMangel(mangelUid As String)
            SwitchPluginBaudokumentation()
            ' The uid is written as given, with no check for an empty value.
            SetSessionValue(Infrastructure.SessionValues.FOTODOK_GoToMangel, mangelUid)
        End Sub

        ''' <summary>
        ''' Here Nothing, not an empty string, means no selection; an empty Person is still written.
        ''' </summary>
        Public Shared Sub SwitchPersonaldatenverwaltung(Optional Person As String = Nothing)
            SwitchPlugin(PluginPersonalDatenVerwaltung)
            If Person IsNot Nothing Then SetSessionValue(Infrastructure.SessionValues.PersMain_SelectSpecificMember, Person)
        End Sub

        Public Shared Sub SwitchObjektverwaltung(Optional liegid As String = Nothing)
            SwitchPlugin(PluginObjektmanageent)
            ' Nothing skips the selection, as in SwitchPersonaldatenverwaltung.
            If liegid IsNot Nothing Then SetSessionValue(Infrastructure.SessionValues.Objektmanagement_SelectSpecificLiegID, liegid)
        End Sub

        Public Shared Sub JumpToSpecificPersonInPersonaldatenverwaltungFromOutside(PNR As String, DVERNR As String, Optional AusgetretenStatus As String = "")
            ' Builds the selection as PNR;DVERNR;status, so PNR "12", DVERNR "3" and the default
            ' empty status give "12;3;". The built string is never Nothing, so the selection value
            ' is always written.
            SwitchPersonaldatenverwaltung(PNR & ";" & DVERNR & ";" & AusgetretenStatus.ToString)
        End Sub

        Public Shared Sub JumpToObjektFromLiegenschaftsbearbeitung(liegid As String)
            ' Forwards liegid unchanged; only Nothing leaves the selection unset.
            SwitchObjektverwaltung(liegid)
        End Sub

        Public Shared Sub SwitchPlugin(pluginName As String)
            ' Writes only the foreground key; the other switches call this first and write their
            ' detail key afterwards.
            SetSessionValue(Infrastructure.SessionValues.RKVView_Plugin_Foreground, pluginName)
        End Sub

        Private Shared Sub SetSessionValue(sessionKey As String, values As String())
            ' String.Join puts ';' between elements, so an empty array stores an empty string.
            Dim combinedValue As String = String.Join(";", values)
            SessionService.Set(sessionKey, combinedValue)
        End Sub

        Private Shared Sub SetSessionValue(sessionKey As String, value As String)
            SessionService.Set(sessionKey, value)
        End Sub
    End Class

    ''' <summary>
    ''' Signature of SelectDrawingFilesEvent; SelectDrawingFiles passes its three arguments through
    ''' unchanged, so the list and callback the caller supplies reach the handler as they are.
    ''' </summary>
    Public Delegate Sub SelectDrawingFilesHandler(selectedFiles As List(Of String), useFmsTree As Boolean?, callbackNodesSelected As EventHandler(Of TreeViewEventArgs))

    ''' <summary>
    ''' OpenDrawing and OpenDrawingWaitForNew raise this with the drawing path string as sender and
    ''' empty EventArgs.
    ''' </summary>
    Public Event OpenDWF As EventHandler
    Public Event RefreshView As EventHandler
    Public Event ReloadDrawingEvent As EventHandler
    Public Event DeselectObjects As EventHandler
    Public Event SetViewEvent(sender As Object, e As ViewEventArgs)
    ''' <summary>
    ''' Handlers get the args ByRef and may fill the instance GetView created or replace it; GetView
    ''' returns whatever is in the variable afterwards.
    ''' </summary>
    Public Event GetViewEvent(sender As Object, ByRef e As ViewEventArgs)
    Public Event ExtensionPointChangedEvent(sender As Object, e As ExtensionPointChangedEventArgs)
    Public Event ZoomOnElementEvent(sender As Object, e As ZoomEventArgs)
    Public Event ZoomExtendsEvent As EventHandler
    Public Event GetBitmapEvent(sender As Object, e As ImageEventArgs)
    Public Event UpdateViewEvent(sender As Object)
    Public Event OpenThemeReportEvent As EventHandler(Of OpenThemeReportEventArgs)
    Public Event SelectDrawingFilesEvent As SelectDrawingFilesHandler
    ''' <summary>
    ''' e is ByRef, so changes made by handlers, such as setting Cancel or assigning new args, reach
    ''' the caller of RequestApplicationExit.
    ''' </summary>
    Public Event RequestApplicationExitEvent(sender As Object, ByRef e As FormClosingEventArgs) 'Wird aufgerufen wenn die Anwendung geschlossen werden soll
    Public Event ForceApplicationExitEvent(sender As Object, e As FormClosedEventArgs)
    ''' <summary>
    ''' GetDockContent raises this with a placeholder DockContent ByRef; a handler that recognizes
    ''' PersistString assigns its own window to the variable.
    ''' </summary>
    Public Event GetDockContentFromPersistString(PersistString As String, ByRef DockContent As IDockContent)

    ''' <summary>
    ''' Every registered plug-in, keyed by the FullName of its hosting type; filled by
    ''' LoadPluginByInfoAttribute, which rejects a second entry with the same name.
    ''' </summary>
    Private m_PlugIns As New Dictionary(Of String, PlugInContainer)
    ''' <summary>
    ''' Open windows keyed by PlugInName; LoadInFormContainer and LoadInDockContent overwrite an
    ''' existing entry, and closing a window removes it.
    ''' </summary>
    Private m_LoadedPlugInContainers As New Dictionary(Of String, Form)
    ''' <summary>
    ''' Containers that receive notifications. Service plug-ins are added under the hosting type
    ''' FullName, while the close handlers and LoadInDockContent remove entries by PlugInName. One
    ''' container may sit under several keys, hence LoadedPluginsUnique.
    ''' </summary>
    Private m_LoadedPlugIns As New Dictionary(Of String, PlugInContainer)
    Private m_PlugInPath As String

    Private m_Owner As Form
    Private m_DockPanel As DockPanel
    Private m_InfoPanel As IInfoPanel

    ''' <summary>
    ''' Named objects shared between modules; SetExtensionPoint adds or replaces entries and
    ''' announces each change.
    ''' </summary>
    Private m_ExtensionPoints As New Dictionary(Of String, Object)
    Private m_ElementsDataProviders As New Dictionary(Of String, TORTERIO.XMLStructure.IElementsDataProvider)
    Private m_SearchProviders As New Dictionary(Of Guid, TORTERIO.Search.ISearchProvider)
    Private m_ThemeReports As New ObjectModel.ObservableCollection(Of IThemeReport)

    Private m_SecurityProvider As Secure.Interface.ISecurityProvider
    Private m_PropertyGrid As IPropertyGrid
    ''' <summary>
    ''' Starts as a DBTraceDummy, so DBTrace is not Nothing before a real tracer is assigned.
    ''' </summary>
    Private m_DBTrace As IDBTrace = New DBTraceDummy
    ''' <summary>
    ''' Set by the constructor, so Instance returns the most recently constructed manager and is
    ''' Nothing before the first one.
    ''' </summary>
    Private Shared m_Instance As PlugInManager

    Private Shared m_CommandLineArgs As Dictionary(Of String, String)

    Public Shared ReadOnly Property CommandLineArgs As Dictionary(Of String, String)
        Get
            Return m_CommandLineArgs
        End Get
    End Property
    Public Shared ReadOnly Property Instance As PlugInManager
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>
    ''' Lookup by hosting type FullName into PlugIns; an unknown name gives Nothing instead of
    ''' throwing KeyNotFoundException.
    ''' </summary>
    Default Public ReadOnly Property PlugIn(ByVal FullName As String) As PlugInContainer
        Get
            If m_PlugIns.ContainsKey(FullName) Then
                Return m_PlugIns(FullName)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property PlugIns() As Dictionary(Of String, PlugInContainer)
        Get
            Return m_PlugIns
        End Get
    End Property

    Public ReadOnly Property LoadedPlugIns() As Dictionary(Of String, PlugInContainer)
        Get
            Return m_LoadedPlugIns
        End Get
    End Property

    Public Property PlugInPath() As String
        Get
            Return m_PlugInPath
        End Get
        Set(ByVal Value As String)
            m_PlugInPath = Value
        End Set
    End Property

    Public Property InfoPanel As IInfoPanel
        Get
            Return m_InfoPanel
        End Get
        Set(value As IInfoPanel)
            m_InfoPanel = value
        End Set
    End Property

    Public ReadOnly Property ExtensionPoints() As Dictionary(Of String, Object)
        Get
            Return m_ExtensionPoints
        End Get
    End Property

    Public ReadOnly Property ElementsDataProviders() As Dictionary(Of String, TORTERIO.XMLStructure.IElementsDataProvider)
        Get
            Return m_ElementsDataProviders
        End Get
    End Property

    Public ReadOnly Property SearchProviders() As Dictionary(Of Guid, TORTERIO.Search.ISearchProvider)
        Get
            Return m_SearchProviders
        End Get
    End Property

    <CLSCompliant(True)>
    Public Property SecurityProvider() As Secure.Interface.ISecurityProvider
        Get
            Return m_SecurityProvider
        End Get
        Set(value As Secure.Interface.ISecurityProvider)
            m_SecurityProvider = value
        End Set
    End Property

    Public ReadOnly Property DockPanel() As DockPanel
        Get
            Return m_DockPanel
        End Get
    End Property

    <CLSCompliant(True)>
    Public Property PropertyGrid() As IPropertyGrid
        Get
            Return m_PropertyGrid
        End Get
        Set(value As IPropertyGrid)
            m_PropertyGrid = value
        End Set
    End Property

    Public Property DBTrace As IDBTrace
        Get
            Return m_DBTrace
        End Get
        Set(value As IDBTrace)
            m_DBTrace = value
        End Set
    End Property

    Public ReadOnly Property ThemeReports() As ObjectModel.ObservableCollection(Of IThemeReport)
        Get
            Return m_ThemeReports
        End Get
    End Property

    Public ReadOnly Property LoadedPlugInContainers() As Dictionary(Of String, Form)
        Get
            Return m_LoadedPlugInContainers
        End Get
    End Property

    Public Shared ReadOnly Property LibCefPath As String
        Get
            ' libcef folder under the application base directory; LoadPlugIns adds it to the
            ' private probing path only when LibCefExists is True.
            Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libcef")
        End Get
    End Property

    Public Shared ReadOnly Property LibCefExists As Boolean
        Get
            Return IO.Directory.Exists(LibCefPath)
        End Get
    End Property

    ''' <summary>
    ''' Builds the distinct set of loaded containers by using them as dictionary keys, so the
    ''' notification loops call a container once even when m_LoadedPlugIns holds it under several
    ''' names. A new collection is built on every access.
    ''' </summary>
    Private ReadOnly Property LoadedPluginsUnique As ICollection(Of PlugInContainer)
        Get
            Dim allPlugins As New Dictionary(Of PlugInContainer, Integer)

            'ensure, that every plugin is only peresent once, even if acessible with different names
            For Each p As PlugInContainer In m_LoadedPlugIns.Values
                If Not allPlugins.ContainsKey(p) Then
                    allPlugins.Add(p, 0)
                End If
            Next

            Return allPlugins.Keys
        End Get
    End Property

    ''' <summary>
    ''' Each module is called inside its own Try with errors swallowed, and its duration is written
    ''' to debug output. DateAndTime.Timer counts seconds since midnight, so a call spanning
    ''' midnight prints a negative time.
    ''' </summary>
    Public Sub SelectedGraphElementsChanged(ByVal Elements As TORTERIO.TORTERIOCollections.TORTERIOHashArrayList)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            Try
                If Plugin.PlugIn IsNot Nothing Then
                    Dim start As Double = DateAndTime.Timer
                    Plugin.PlugIn.SelectedGraphElementsChanged(Elements)
                    System.Diagnostics.Debug.Print("SelectionChanged " + Plugin.PlugInName + ": " + CStr(DateAndTime.Timer - start))
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' There is no Try here: an exception from one module ends the loop, later modules are not
    ''' notified and the exception reaches the caller.
    ''' </summary>
    Public Sub GraphDocChanged(ByVal GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            If Plugin.PlugIn IsNot Nothing Then
                Plugin.PlugIn.GraphDocChanged(GraphDoc)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Errors are printed, shown in a message box, and the loop goes on with the next module;
    ''' containers without an instance are only noted in debug output.
    ''' </summary>
    Public Sub XMLDocChanged(ByVal CurrXMLDoc As TORTERIO.XMLStructure.XMLDocument.XMLDoc)
        Dim delays As New Dictionary(Of String, Double)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            Try
                If Plugin.PlugIn IsNot Nothing Then
                    Dim StartTime As Double = DateAndTime.Timer
                    Plugin.PlugIn.XMLDocChanged(CurrXMLDoc)
                    delays.Add(Plugin.PlugInName, (DateAndTime.Timer - StartTime))
                    System.Diagnostics.Debug.Print("XMLDocChangedTime " + Plugin.PlugInName + ": " + CStr(DateAndTime.Timer - StartTime))
                Else
                    System.Diagnostics.Debug.Print("PlugInNotCreated " + Plugin.PlugInName)
                End If
            Catch ex As Exception
                System.Diagnostics.Debug.Print("XMLDoc Changed Error")
                System.Diagnostics.Debug.Print(ex.ToString)
                MsgBox(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Passes both documents to each created module; as in GraphDocChanged, a throwing module ends
    ''' the loop.
    ''' </summary>
    Public Sub InitializePlugIns(ByVal GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument, ByVal CurrXMLDoc As TORTERIO.XMLStructure.XMLDocument.XMLDoc)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            If Plugin.PlugIn IsNot Nothing Then
                Plugin.PlugIn.InitializePlugIn(GraphDoc, CurrXMLDoc)
            End If
        Next
    End Sub

    Public Sub OpenDrawing(ByVal Path As String)
        ' Returns as soon as the handlers return, without waiting for the drawing to load, unlike
        ' OpenDrawingWaitForNew.
        RaiseEvent OpenDWF(Path, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Raises OpenDWF only when the requested drawing is not the one already shown, then blocks
    ''' until the current XML document changes. Both paths are reduced to folder plus name with
    ''' every extension stripped and compared upper-cased: current "C:\p\Plan.dwf.xml" and requested
    ''' "c:\p\plan.dwf" both become "C:\P\PLAN", so nothing is raised.
    ''' </summary>
    Public Sub OpenDrawingWaitForNew(ByVal Path As String)
        Dim currentXml As String = ""
        If XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc IsNot Nothing Then currentXml = XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.XMLPath
        ' With no current document both current values stay empty, and any requested path then
        ' counts as new.
        Dim currentDir As String = If(currentXml = String.Empty, String.Empty, IO.Path.GetDirectoryName(currentXml))
        Dim newDir As String = IO.Path.GetDirectoryName(Path)
        Dim newFile As String = IO.Path.GetFileNameWithoutExtension(Path)
        'select the file name without extensions
        Do While Not IO.Path.GetFileNameWithoutExtension(newFile) = newFile
            newFile = IO.Path.GetFileNameWithoutExtension(newFile)
        Loop
        Dim currFile As String = IO.Path.GetFileNameWithoutExtension(currentXml)
        'select the file name without extensions
        Do While Not IO.Path.GetFileNameWithoutExtension(currFile) = currFile
            currFile = IO.Path.GetFileNameWithoutExtension(currFile)
        Loop
        'add the pathes to the file names for comparison
        newFile = IO.Path.Combine(newDir, newFile)
        currFile = IO.Path.Combine(currentDir, currFile)

        If Not currFile.ToUpper = newFile.ToUpper Then
            RaiseEvent OpenDWF(Path, New System.EventArgs)
            'wait for 40 seconds and test the xml file until it is changed
            Dim waitFor As DateTime = Now
            ' The wait ends when a document with a different XMLPath is loaded or after 40
            ' seconds. DoEvents every 50 ms keeps window messages processed on this thread while
            ' waiting. A timeout is not reported to the caller.
            While (Now - waitFor).TotalSeconds < 40 AndAlso (XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc Is Nothing OrElse XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.XMLPath = currentXml)
                Application.DoEvents()
                System.Threading.Thread.Sleep(50)
            End While
        End If
    End Sub

    Public Sub RefreshDWFView()
        RaiseEvent RefreshView(Me, Nothing)
    End Sub

    Public Sub ReloadDrawing()
        RaiseEvent ReloadDrawingEvent(Me, Nothing)
    End Sub

    Public Sub SetView(ByVal inLeft As Double, ByVal inBottom As Double, ByVal inRight As Double, ByVal inTop As Double, ByVal CoordSpace As Integer)
        RaiseEvent SetViewEvent(Me, New ViewEventArgs(inLeft, inBottom, inRight, inTop, CoordSpace))
    End Sub

    Public Function GetView(ByVal CoordSpace As Integer) As ViewEventArgs
        Dim e As New ViewEventArgs
        ' CoordSpace is set before raising, so handlers know which coordinate space to report in;
        ' with no handler, the args come back holding only that field.
        e.CoordSpace = CoordSpace
        RaiseEvent GetViewEvent(Me, e)
        Return e
    End Function

    ''' <summary>
    ''' Zoomt auf Element und stellt eine Distanz zum erloglen
    ''' </summary>
    ''' <param name="viewDistance">in mm</param>
    Public Sub ZoomOnElement(base As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase, viewDistance As Double)
        RaiseEvent ZoomOnElementEvent(Me, New ZoomEventArgs(base, viewDistance))
    End Sub

    Public Sub ZoomOnElement(Base As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase)
        ' -1 is passed as the view distance when the caller gives none.
        RaiseEvent ZoomOnElementEvent(Me, New ZoomEventArgs(Base, -1))
    End Sub

    Public Sub ZoomExtends()
        RaiseEvent ZoomExtendsEvent(Me, EventArgs.Empty)
    End Sub

    Public Function GetBitmap() As Drawing.Image
        Dim arg As New ImageEventArgs
        RaiseEvent GetBitmapEvent(Me, arg)
        ' Returns whatever the handlers placed in Image.
        Return arg.Image
    End Function

    Public Sub GetBitmap(args As ImageEventArgs)
        ' For callers that prepare the args themselves and read the result from them after the
        ' call.
        RaiseEvent GetBitmapEvent(Me, args)
    End Sub

    ''' <param name="upScale">Verzerrung</param>
    Public Function GetVectorImage(upScale As Double) As ImageEventArgs
        ' Same event as GetBitmap, marked IsVector and carrying UpScale; the caller reads the
        ' result from the returned args.
        Dim arg As New ImageEventArgs
        arg.IsVector = True
        arg.UpScale = upScale
        RaiseEvent GetBitmapEvent(Me, arg)
        Return arg
    End Function

    Public Sub UpdateView()
        RaiseEvent UpdateViewEvent(Me)
    End Sub

    Public Function OpenThemeReport() As Form
        Dim args As New OpenThemeReportEventArgs()
        RaiseEvent OpenThemeReportEvent(Me, args)
        ' A handler places the opened window in args.Form; the caller gets whatever is there after
        ' the event.
        Return args.Form
    End Function

    Public Sub ZoomOnElement(ByVal ElementName As String, ByVal RKVId As String, ByVal HID As String, ByVal AcadHandle As String)
        ' -1 is passed as the view distance, and the element is not selected.
        ZoomOnElement(ElementName, RKVId, HID, AcadHandle, -1)
    End Sub

    ''' <summary>
    ''' Only the first non-empty criterion in the order ElementName, RKVId, HID, AcadHandle is used;
    ''' the others are ignored even if set. With a name no object carries and a valid RKVId, nothing
    ''' is found and no event is raised. A match is optionally selected with SelectMe(False) before
    ''' the zoom event.
    ''' </summary>
    Public Sub ZoomOnElement(ByVal ElementName As String, ByVal RKVId As String, ByVal HID As String, ByVal AcadHandle As String, ByVal viewDistance As Double, Optional ByVal selectElement As Boolean = False)
        If XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc IsNot Nothing Then
            If XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc IsNot Nothing Then
                If XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects IsNot Nothing Then
                    Dim Base As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase = Nothing
                    For Each GraphObj As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase In XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects
                        ' The If/ElseIf chain depends only on which parameters are empty, so every
                        ' object is compared on the same field.
                        If ElementName <> String.Empty Then
                            If GraphObj.Name = ElementName Then
                                Base = GraphObj
                                Exit For
                            End If
                        ElseIf RKVId <> String.Empty Then
                            If GraphObj.RKVId = RKVId Then
                                Base = GraphObj
                                Exit For
                            End If
                        ElseIf HID <> String.Empty Then
                            If GraphObj.HID = HID Then
                                Base = GraphObj
                                Exit For
                            End If
                        ElseIf AcadHandle <> String.Empty Then
                            If GraphObj.AcadHandle = AcadHandle Then
                                Base = GraphObj
                                Exit For
                            End If
                        End If
                    Next
                    If Base IsNot Nothing Then
                        If selectElement Then Base.SelectMe(False)
                        RaiseEvent ZoomOnElementEvent(Me, New ZoomEventArgs(Base, viewDistance))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ZoomOnElement, each non-empty criterion is tested on each object in the order RKVId,
    ''' AcadHandle, HID, ElementName. The first object matching any of them is selected and the
    ''' search stops, so at most one object becomes selected. With deselect True the old selection
    ''' is cleared first; with all criteria empty only that clearing happens.
    ''' </summary>
    Public Sub SelectElement(Optional ByVal ElementName As String = "", Optional ByVal RKVId As String = "", _
                            Optional ByVal HID As String = "", Optional ByVal AcadHandle As String = "", Optional ByVal deselect As Boolean = True)
        If XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc IsNot Nothing Then
            If XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc IsNot Nothing Then
                If deselect Then XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.DeselectObjects()
                ' The SelectMe calls run inside one select transaction, which is ended after the
                ' loop whether or not anything matched.
                XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.BeginSelectTransaction()
                For Each GraphObj As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase In XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects
                    If RKVId <> String.Empty AndAlso GraphObj.RKVId = RKVId Then
                        GraphObj.SelectMe(True)
                        Exit For
                    End If
                    If AcadHandle <> String.Empty AndAlso GraphObj.AcadHandle = AcadHandle Then
                        GraphObj.SelectMe(True)
                        Exit For
                    End If
                    If HID <> String.Empty AndAlso GraphObj.HID = HID Then
                        GraphObj.SelectMe(True)
                        Exit For
                    End If
                    If ElementName <> String.Empty AndAlso GraphObj.Name = ElementName Then
                        GraphObj.SelectMe(True)
                        Exit For
                    End If
                Next
                XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.EndSelectTransaction()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets each created module adjust the descriptor before the object is selected; without
    ''' per-module error handling, a throw ends the loop.
    ''' </summary>
    Public Sub UpgradeTypeDescriptorBeforSelect(ByVal SelectedObject As TORTERIO.XMLStructure.TORTERIOTypeDescriptor)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            If Plugin.PlugIn IsNot Nothing Then
                Plugin.PlugIn.UpgradeTypeDescriptorBeforSelect(SelectedObject)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each created module may change Values for BaseElement in turn, so later modules see earlier
    ''' changes; a throw ends the loop.
    ''' </summary>
    Public Sub UpgradeElementProperties(ByVal BaseElement As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase, ByVal Values As TORTERIO.XMLStructure.TORTERIOTypeDescriptor)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            If Plugin.PlugIn IsNot Nothing Then
                Plugin.PlugIn.UpgradeElementProperties(BaseElement, Values)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds or replaces under Name, so the latest registration wins; the change event carries the
    ''' new object in both cases.
    ''' </summary>
    Public Sub SetExtensionPoint(ByVal Name As String, ByVal ExtPoint As Object)
        If Not m_ExtensionPoints.ContainsKey(Name) Then
            m_ExtensionPoints.Add(Name, ExtPoint)
        Else
            m_ExtensionPoints(Name) = ExtPoint
        End If
        If ExtensionPointChangedEventEvent IsNot Nothing Then RaiseEvent ExtensionPointChangedEvent(Me, New ExtensionPointChangedEventArgs(Name, ExtPoint))
    End Sub

    ''' <summary>
    ''' e is passed on ByRef, so handler changes such as Cancel reach the caller's variable.
    ''' </summary>
    Public Sub RequestApplicationExit(sender As Object, ByRef e As FormClosingEventArgs)
        RaiseEvent RequestApplicationExitEvent(sender, e)
    End Sub

    Public Sub ForceApplicationExit(sender As Object, e As EventArgs)
        RaiseEvent ForceApplicationExitEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Tags a fresh DockContent with a Guid marker and raises the restore event. If the variable
    ''' afterwards holds a window whose Tag is not that same Guid, a handler supplied it and it is
    ''' returned. Otherwise, or when a handler throws and the message box is shown, the result is
    ''' Nothing.
    ''' </summary>
    Public Function GetDockContent(PersistString As String) As IDockContent
        Try
            Dim DockContent As New DockContent
            Dim DockTag As New Guid()
            DockContent.Tag = DockTag
            RaiseEvent GetDockContentFromPersistString(PersistString, DockContent)
            If DockContent IsNot Nothing AndAlso Not (TypeOf DockContent.Tag Is Guid AndAlso CType(DockContent.Tag, Guid) = DockTag) Then
                Return DockContent
            End If
        Catch ex As Exception
            MsgBox("Erweiterung konnte Fenster nicht wiederherstellen!" + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try
        Return Nothing
    End Function

    Public Sub SelectDrawingFiles(selectedFiles As List(Of String), useFmsTree As Boolean?, callbackNodesSelected As EventHandler(Of TreeViewEventArgs))
        ' Passes the arguments straight to the handlers; with no handler nothing happens.
        RaiseEvent SelectDrawingFilesEvent(selectedFiles, useFmsTree, callbackNodesSelected)
    End Sub

    ''' <summary>
    ''' The global address is compared ignoring case and delivered once to every loaded module that
    ''' has an instance, even if it is registered under several keys. Any other receiver must be a
    ''' key of m_LoadedPlugIns; unknown receivers are silently ignored.
    ''' </summary>
    Public Sub PublishInformation(ByVal Receiver As String, ByVal Sender As String, ByVal Key As String, ByVal Data As Object)
        If Receiver.ToLower = Infrastructure.GlobalPluginPublishAddress.ToLower Then 'the address, which is layed over every plugin
            For Each Plugin As PlugInContainer In LoadedPluginsUnique
                If Plugin.PlugIn IsNot Nothing Then Plugin.PlugIn.PublishInformation(Receiver, Sender, Key, Data)
            Next
        Else
            ' A named receiver must match a key of m_LoadedPlugIns exactly, case included, since
            ' the dictionary uses the default string comparison.
            If m_LoadedPlugIns.ContainsKey(Receiver) Then
                Dim Plugin As PlugInContainer = m_LoadedPlugIns(Receiver)
                Plugin.PlugIn.PublishInformation(Receiver, Sender, Key, Data)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the module registered under Queried in m_LoadedPlugIns (exact, case-sensitive key) and
    ''' returns its answer; an unknown name gives Nothing. Key and sender are passed through
    ''' unchanged.
    ''' </summary>
    Public Function QueryInformation(ByVal Key As String, ByVal Queried As String, ByVal sender As String) As Object
        If m_LoadedPlugIns.ContainsKey(Queried) Then
            Dim Plugin As PlugInContainer = m_LoadedPlugIns(Queried)
            Return Plugin.PlugIn.QueryInformation(Key, Queried, sender)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Each module is called in its own Try, so a module that throws or has no instance does not
    ''' keep the others from being notified; the error is swallowed.
    ''' </summary>
    Public Sub CollectedDataChanged(ByVal sender As Object)
        For Each Plugin As PlugInContainer In LoadedPluginsUnique
            Try
                If Plugin.PlugIn IsNot Nothing Then Plugin.PlugIn.CollectedDataChanged(sender)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns False only when an error escapes the per-file and per-assembly handlers, e.g. when
    ''' GetFiles throws because the folder is missing; that error is shown through LogHandler.
    ''' Cleanup runs first, so deleted files are not in the list that is loaded.
    ''' </summary>
    Public Function LoadPlugIns() As Boolean
        Try
            'clean old unwanted dlls from plugins folder
            Me.CleanPlugInFolder()

            ' Subfolders are searched too, while CleanPlugInFolder deletes only from the top
            ' folder.
            Dim DLLFiles() As String = Directory.GetFiles(m_PlugInPath, "*.dll", SearchOption.AllDirectories)
            Dim assemblies As New ArrayList
            Dim loadedAssemblies As Assembly() = AppDomain.CurrentDomain.GetAssemblies()
            ' Lower-cased file names of assemblies already in the process; a DLL with such a name
            ' is not loaded again, whichever folder it sits in.
            Dim loadedNames As New Specialized.StringCollection


            'get list of loaded assemblies
            For Each a As Assembly In loadedAssemblies
                ' Dynamic assemblies are skipped because they have no file location to take a name
                ' from.
                If Not a.IsDynamic Then
                    Dim plgName As String = IO.Path.GetFileNameWithoutExtension(a.Location)
                    loadedNames.Add(plgName.ToLower)
                End If
            Next

            'some forbidden names, that are not loaded here for various reasons
            loadedNames.Add("microsoft.cal")
            loadedNames.Add("epplus")
            loadedNames.Add("cefsharp")
            loadedNames.Add("cefsharp.winforms")
            loadedNames.Add("cefsharp.core")
            loadedNames.Add("cefsharp.core.runtime")
            loadedNames.Add("cefsharpbrowsercontrols")

            ' The probing path is extended before the LoadFrom loop, so it already applies when
            ' the plug-in assemblies are loaded.
            If LibCefExists Then
                ' inject native libs to load path
                System.AppDomain.CurrentDomain.AppendPrivatePath(LibCefPath)
            End If

            For Each PlugInFile As String In DLLFiles
                If Not loadedNames.Contains(IO.Path.GetFileNameWithoutExtension(PlugInFile).ToLower) Then
                    Try
                        ' A file that fails to load is reported and skipped; the remaining files
                        ' still load.
                        Dim assembly As Assembly = Reflection.Assembly.LoadFrom(PlugInFile)
                        assemblies.Add(assembly) 'Can be striped for optimization
                    Catch ex As Exception
                        LogHandler.ShowError(GetType(PlugInManager), String.Format("Fehler beim laden der Erweiterung ({0}).", PlugInFile) + vbCrLf + ex.Message, ex)
                    End Try
                End If
            Next

            ' Security-provider assemblies come first, then service plug-ins, whose security
            ' checks call SecurityProvider, then modules, which are only registered here.
            LoadSecurityProviderPlugin(assemblies)
            LoadServicePlugins(assemblies)
            LoadModulePlugins(assemblies)

        Catch ex As Exception
            LogHandler.ShowError(GetType(PlugInManager), "Fehler beim laden der Erweiterungen." + vbCrLf + ex.Message, ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Deletes some plugins, that can be updated while application is running
    ''' </summary>
    ''' <remarks>
    ''' Cannot update some of them while RKVView is running => so at every start we check if there's a new version of them available
    ''' </remarks>
    Private Sub CleanPlugInFolder()
        Dim filesToDelete As New List(Of String)
        '-----------------------------------------------------------------------------------------------------------------------------
        'All the Plugins in the plugin folder we delete every time first before trying to load them - so we can replace them
        'if they are locked by a DCOM object or something absurd - then they wouldn't be replaced and the new versio wont work
        'Add new Plugin Filenames to this Array if wished
        '-----------------------------------------------------------------------------------------------------------------------------
        filesToDelete.Add("rkvview.exe")
        filesToDelete.Add("AxInterop.ExpressViewerDll.dll")
        filesToDelete.Add("DocServerLib.dll")
        filesToDelete.Add("GanttPlanner.dll")
        filesToDelete.Add("Interop.AdCommon.dll")
        filesToDelete.Add("Interop.ECompositeViewer.dll")
        filesToDelete.Add("Interop.EPlotRenderer.dll")
        filesToDelete.Add("Interop.EPlotViewer.dll")
        filesToDelete.Add("Interop.ExpressViewerDll.dll")
        filesToDelete.Add("Interop.Shell32.dll")
        filesToDelete.Add("Ionic.Zip.dll")
        filesToDelete.Add("IronPython.dll")
        filesToDelete.Add("TORTERIO_RegUpdate.dll")
        filesToDelete.Add("TORTERIO2DEngine.dll")
        filesToDelete.Add("TORTERIOObjectLibrary.dll")
        filesToDelete.Add("log4net.dll")
        filesToDelete.Add("LogReader.dll")
        filesToDelete.Add("Microsoft.Office.Interop.Excel.dll")
        filesToDelete.Add("Microsoft.Scripting.Core.dll")
        filesToDelete.Add("Microsoft.Scripting.dll")
        filesToDelete.Add("Microsoft.Scripting.ExtensionAttribute.dll")
        filesToDelete.Add("Microsoft.Build.Utilities.v3.5.dll")
        filesToDelete.Add("Microsoft.ReportViewer.Common.dll")
        filesToDelete.Add("Microsoft.ReportViewer.ProcessingObjectModel.dll")
        filesToDelete.Add("Microsoft.ReportViewer.WinForms.dll")
        filesToDelete.Add("Microsoft.VisualBasic.PowerPacks.Vs.dll")
        filesToDelete.Add("Microsoft.WindowsAPICodePack.Shell.dll")
        filesToDelete.Add("PMRuntime.ClientInterface.dll")
        filesToDelete.Add("PresentationCore.dll")
        filesToDelete.Add("PrintWrapper.dll")
        filesToDelete.Add("QueryBrowser.dll")
        filesToDelete.Add("ReportExporters.Common.dll")
        filesToDelete.Add("Secure.Interface.dll")
        filesToDelete.Add("stdole.dll")
        filesToDelete.Add("System.Printing.dll")
        filesToDelete.Add("System.Runtime.Serialization.Formatters.Soap.dll")
        filesToDelete.Add("System.Windows.Forms.DataVisualization.dll")
        filesToDelete.Add("System.Windows.Forms.Ribbon.dll")
        filesToDelete.Add("WebCam_Capture.dll")
        filesToDelete.Add("WeifenLuo.WinFormsUI.Docking.dll")
        filesToDelete.Add("WPFToolkit.dll")
        filesToDelete.Add("WPFToolkit.Extended.dll")
        filesToDelete.Add("PlugInLib.dll")
        filesToDelete.Add("ADODB.dll")
        filesToDelete.Add("Spire.DataExport.ResourceMgr.dll")
        filesToDelete.Add("Spire.License.dll")
        filesToDelete.Add("XMLStructure.dll")
        filesToDelete.Add("WindowsFormsIntegration.dll")
        filesToDelete.Add("At.Pke.Sms2.Shared.Utils.dll")
        filesToDelete.Add("CSharpTest.Net.Library.dll")
        filesToDelete.Add("mscorlib.dll")
        filesToDelete.Add("qrcode.dll")

        ' Only the top level of m_PlugInPath is checked, with each name combined as listed; a file
        ' that cannot be deleted stays and is tried again on the next call.
        For Each plugin As String In filesToDelete
            Dim fileName = IO.Path.Combine(m_PlugInPath, plugin)
            If IO.File.Exists(fileName) Then
                Try
                    IO.File.Delete(fileName)
                Catch ex As Exception
                    'File is in use - so try again on the next start
                End Try
            End If

        Next
    End Sub
    ''' <summary>
    ''' For each assembly that declares a SecurityProviderAttribute on any type, every
    ''' PlugInInfoAttribute in it is registered, service plug-in or not. An assembly that throws is
    ''' logged and skipped.
    ''' </summary>
    Private Sub LoadSecurityProviderPlugin(ByVal assemblies As ArrayList)
        For Each assembly As Assembly In assemblies
            Try
                'Check if there are servicePlugins available
                Dim SecurityProviderAttribs As List(Of SecurityProviderAttribute) = GetCustomAttributes(Of SecurityProviderAttribute)(assembly)
                If SecurityProviderAttribs IsNot Nothing AndAlso SecurityProviderAttribs.Count > 0 Then
                    Dim attribs As List(Of PlugInInfoAttribute) = GetCustomAttributes(Of PlugInInfoAttribute)(assembly)
                    If attribs IsNot Nothing AndAlso attribs.Count > 0 Then
                        'laden der plugins, mit den ManifestResourceStream
                        For Each Attri In attribs
                            LoadPluginByInfoAttribute(Attri)
                        Next
                    End If
                End If
            Catch Ex As Exception
                LogHandler.LogError(GetType(PlugInManager), String.Format("Fehler beim laden der Assembly (Services Resolving): {0}.", assembly.FullName), Ex)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Collects service plug-ins from assemblies without a SecurityProviderAttribute and creates
    ''' them only after all assemblies are scanned. One with SecurityInfoAttributes is kept only
    ''' when SecurityProvider grants read or write on at least one provided name.
    ''' </summary>
    Private Sub LoadServicePlugins(ByVal assemblies As ArrayList)
        ' SortedDictionary orders the string keys, so "10" comes before "9". A key used twice
        ' makes Add throw; that error is logged for the assembly and its remaining attributes are
        ' skipped.
        Dim hiddenCreatePlugins As New SortedDictionary(Of String, PlugInInfoAttribute)
        For Each Assembly As Assembly In assemblies
            Try
                'Check if there are servicePlugins available
                'not load any plugin here, if it consists a security provider
                Dim attribs As List(Of PlugInInfoAttribute) = GetCustomAttributes(Of PlugInInfoAttribute)(Assembly)
                If attribs IsNot Nothing AndAlso attribs.Count > 0 Then
                    'laden der plugins, mit den ManifestResourceStream
                    For Each att In attribs
                        If att.ServicePlugIn Then
                            Dim secAtt As List(Of SecurityProviderAttribute) = GetCustomAttributes(Of SecurityProviderAttribute)(Assembly)
                            If secAtt Is Nothing OrElse secAtt.Count = 0 Then
                                Dim SecurityAttribs As List(Of SecurityInfoAttribute) = GetCustomAttributes(Of SecurityInfoAttribute)(Assembly)
                                If SecurityAttribs Is Nothing OrElse SecurityAttribs.Count = 0 Then
                                    'load the plugin immediatly - no security provider delays necessary
                                    hiddenCreatePlugins.Add(att.ServicePlugInOrderUnique, att)
                                Else
                                    'the plugin can only be loaded if it has at least read or write access to one of it's provided names
                                    Dim loadThisPlugin As Boolean = False
                                    For Each secAttr As SecurityInfoAttribute In SecurityAttribs
                                        For Each ProvidedName In secAttr.ProvidedNames
                                            ' The first provided name that allows read or write is
                                            ' enough; both loops are left at once.
                                            Dim secPolicy As Secure.Interface.ISecurityPolicy = SecurityProvider.GetInheritedSecPolicy(ProvidedName)
                                            If secPolicy.AllowRead Or secPolicy.AllowWrite Then
                                                hiddenCreatePlugins.Add(att.ServicePlugInOrderUnique, att)
                                                loadThisPlugin = True
                                                Exit For
                                            End If
                                        Next
                                        If loadThisPlugin Then Exit For
                                    Next
                                End If
                            End If
                        End If ' else is not securityProvider based - we will load it during loadModulePugin
                    Next
                End If
            Catch Ex As Exception
                LogHandler.LogError(GetType(PlugInManager), String.Format("Fehler beim laden der Assembly (Services Resolving): {0}.", Assembly.FullName), Ex)
            End Try
        Next
        'create hidden not craeted service plugins
        For Each key As String In hiddenCreatePlugins.Keys
            Dim att As PlugInInfoAttribute = hiddenCreatePlugins(key)
            LoadPluginByInfoAttribute(att)
        Next
    End Sub

    ''' <summary>
    ''' Registers each non-service PlugInInfoAttribute under the same security check as service
    ''' plug-ins. LoadPluginByInfoAttribute does not create non-service plug-ins, so this only makes
    ''' them known in PlugIns.
    ''' </summary>
    Private Sub LoadModulePlugins(ByVal assemblies As ArrayList)
        For Each Assembly As Assembly In assemblies
            Try
                Dim attribs As List(Of PlugInInfoAttribute) = GetCustomAttributes(Of PlugInInfoAttribute)(Assembly)
                If attribs IsNot Nothing AndAlso attribs.Count > 0 Then
                    For Each att In attribs
                        If Not att.ServicePlugIn Then
                            Dim SecurityAttribs As List(Of SecurityInfoAttribute) = GetCustomAttributes(Of SecurityInfoAttribute)(Assembly)
                            If SecurityAttribs Is Nothing OrElse SecurityAttribs.Count = 0 Then
                                'load the plugin immediatly - no security provider based write/read restrictions
                                LoadPluginByInfoAttribute(att)
                            Else
                                'the plugin can only be loaded if it has at least read or write access to one of it's provided names
                                Dim loadThisPlugin As Boolean = False
                                For Each secAttr As SecurityInfoAttribute In SecurityAttribs
                                    For Each ProvidedName In secAttr.ProvidedNames
                                        Dim secPolicy As Secure.Interface.ISecurityPolicy = SecurityProvider.GetInheritedSecPolicy(ProvidedName)
                                        If secPolicy.AllowRead Or secPolicy.AllowWrite Then
                                            LoadPluginByInfoAttribute(att)
                                            loadThisPlugin = True
                                            Exit For
                                        End If
                                    Next
                                    If loadThisPlugin Then Exit For
                                Next
                            End If
                        End If
                    Next

                End If
            Catch Ex As Exception
                LogHandler.LogError(GetType(PlugInManager), String.Format("Fehler beim laden der Assembly: {0}.", Assembly.FullName), Ex)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Registers the container under the hosting type FullName. Service plug-ins are created at
    ''' once and entered in m_LoadedPlugIns under the same name. A second attribute for a registered
    ''' name is logged and ignored, so the first registration wins.
    ''' </summary>
    Private Sub LoadPluginByInfoAttribute(attribute As PlugInInfoAttribute)
        Dim hostingType As Type = attribute.HostingType
        Dim Assembly As Assembly = hostingType.Assembly
        If Not m_PlugIns.ContainsKey(hostingType.FullName) Then
            m_PlugIns.Add(hostingType.FullName, New PlugInContainer(Assembly, hostingType.FullName, attribute.PlugInName, attribute.PlugInDesc, attribute.Dockable, attribute.ServicePlugIn, attribute.LazyLoad, Me))
            If attribute.ServicePlugIn Then
                m_PlugIns(hostingType.FullName).CreatePlugIn()
                m_LoadedPlugIns.Add(hostingType.FullName, m_PlugIns(hostingType.FullName))
            End If
        Else
            LogHandler.LogError(GetType(PlugInManager), String.Format("Plugin mit dem selben namen ist bereits geladen: {0}.", Assembly.FullName))
        End If
    End Sub

    ''' <summary>
    ''' Collects each attribute of type T declared directly on any type of the assembly; inherited
    ''' ones are not searched. Attributes implementing ITypeHostAttribute get HostingType set to the
    ''' type they sit on, which LoadPluginByInfoAttribute relies on. If GetTypes fails, the error is
    ''' logged and Nothing is returned, which the callers test for.
    ''' </summary>
    Private Function GetCustomAttributes(Of T)(Assembly As Assembly) As List(Of T)
        Dim attributes As New List(Of T)
        Try
            For Each type As Type In Assembly.GetTypes()
                'we load not only service plugins but also modules
                Dim typeAttributes As Object() = type.GetCustomAttributes(GetType(T), False)
                For Each typeAttribute As Object In typeAttributes
                    If TypeOf typeAttribute Is T Then
                        If TypeOf typeAttribute Is ITypeHostAttribute Then DirectCast(typeAttribute, ITypeHostAttribute).HostingType = type
                        attributes.Add(CType(typeAttribute, T))
                    End If
                Next
            Next
            Return attributes
        Catch Ex As Exception
            LogHandler.LogError(GetType(PlugInManager), String.Format("Fehler beim laden der Assembly (Services Resolving): {0}.", Assembly.FullName), Ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates the module instance if it has none yet. A window opened again under the same
    ''' PlugInName replaces the registered one. Any exception while filling the container is
    ''' swallowed.
    ''' </summary>
    Public Sub LoadInFormContainer(PlugInCont As PlugInContainer)
        Dim Container As FPlugInUCContainer = New FPlugInUCContainer
        If PlugInCont.PlugIn Is Nothing Then PlugInCont.CreatePlugIn()
        Dim Plugin As AbstractPlugInUC = PlugInCont.PlugIn
        Try
            Plugin.Location = New Point(0, 0)
            Plugin.Dock = DockStyle.Fill
            Plugin.Visible = True
            ' The module gets this form and its mnuMain, whereas dock content gets a new
            ' MenuStrip.
            Plugin.ContainerForm = Container
            Plugin.ContainerFormMenu = Container.mnuMain
            Plugin.PlugInManager = Me
            ' Runs after container, menu and manager are assigned above, so the module can use
            ' them during initialization.
            Plugin.InitializeContainerForm()
            Container.Text = PlugInCont.PlugInName
            Container.PlugIn = PlugInCont
            Container.panPlugInContainer.Controls.Add(Plugin)
            Container.Visible = True
            m_LoadedPlugInContainers(PlugInCont.PlugInName) = Container
            AddHandler Container.FormClosed, AddressOf PlugInContainerFormClosed
            AddHandler Container.FormClosing, AddressOf PlugInContainerFormClosing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no DockPanel, when the module marks itself for disposal, or
    ''' when building the window throws (shown in a message box). Reset clears an existing instance
    ''' first, so by default each call builds a fresh module. A LazyLoad container gets a
    ''' placeholder AbstractPlugInUC flagged LazyLoad instead of its real module.
    ''' </summary>
    <CLSCompliant(True)>
    Public Function LoadInDockContent(PlugInCont As PlugInContainer, Optional ByVal Show As Boolean = True, Optional ByVal Reset As Boolean = True) As FDockContentTemplate
        If Me.m_DockPanel IsNot Nothing Then
            If Reset Then PlugInCont.ClearPlugIn()
            Dim Plugin As AbstractPlugInUC = Nothing
            If PlugInCont.LazyLoad Then
                Plugin = New AbstractPlugInUC
                Plugin.LazyLoad = True
            ElseIf PlugInCont.PlugIn Is Nothing Then
                PlugInCont.CreatePlugIn()
                Plugin = PlugInCont.PlugIn
                ' A module whose Tag is "dispose" right after creation is not shown: its instance
                ' is cleared and it is dropped from both loaded dictionaries by PlugInName.
                If Plugin.Tag = "dispose" Then
                    Plugin = Nothing
                    PlugInCont.ClearPlugIn()
                    m_LoadedPlugIns.Remove(PlugInCont.PlugInName)
                    m_LoadedPlugInContainers.Remove(PlugInCont.PlugInName)
                End If
            ElseIf PlugInCont.PlugIn IsNot Nothing Then
                Plugin = PlugInCont.PlugIn
            End If
            If Plugin IsNot Nothing Then
                Try
                    Dim Container As New FDockContentTemplate
                    Container.DockPanel = m_DockPanel
                    Container.Controls.Add(Plugin)
                    ' Layout is applied after the module is added, and it hands this container to
                    ' the module.
                    InitializePlugInLayoutParams(Plugin, Container)
                    Container.Text = PlugInCont.PlugInName
                    Container.TabText = PlugInCont.TabName
                    Container.ToolTipText = Container.TabText
                    Container.PlugIn = PlugInCont
                    Container.Icon = PlugInCont.Icon
                    ' The container's persist string comes from PlugInCont; GetDockContent is the
                    ' matching restore path, which turns such a string back into a window through
                    ' an event.
                    Container.DockHandler.GetPersistStringCallback = PlugInCont.PersistString
                    ' With Show False the window is built and registered but not displayed.
                    If Show Then Container.Show(m_DockPanel)
                    If m_LoadedPlugInContainers.ContainsKey(PlugInCont.PlugInName) Then
                        m_LoadedPlugInContainers.Item(PlugInCont.PlugInName) = Container
                    Else
                        m_LoadedPlugInContainers.Add(PlugInCont.PlugInName, Container)
                    End If
                    AddHandler Container.FormClosed, AddressOf PlugInContainerFormClosed
                    AddHandler Container.FormClosing, AddressOf PlugInContainerFormClosing
                    Return Container
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
        End If
        Return Nothing
    End Function

    Public Sub InitializePlugInLayoutParams(ByVal Plugin As AbstractPlugInUC, ByVal Container As FDockContentTemplate)
        ' Only a zero minimum width triggers the 300 by 300 default; a module with a width set
        ' keeps its minimum size even when its height is 0.
        If Plugin.MinimumSize.Width = 0 Then Plugin.MinimumSize = New Size(300, 300)
        Plugin.Visible = True
        Plugin.Location = New Point(0, 0)
        Plugin.Dock = DockStyle.Fill
        Plugin.ContainerForm = Container
        ' Each dock window's module gets its own empty MenuStrip.
        Plugin.ContainerFormMenu = New MenuStrip
        Plugin.PlugInManager = Me
        Plugin.InitializeContainerForm()
    End Sub

    ''' <summary>
    ''' Handles PlugInClosed of the instance that CreatePlugIn built in PlugInCont: the container
    ''' drops its reference to it, registered or not, unless it already holds a newer instance.
    ''' </summary>
    Friend Sub PlugInClosed(ByVal PlugInCont As PlugInContainer, ByVal sender As IPlugIn)
        If PlugInCont.PlugIn Is sender Then PlugInCont.ClearPlugIn()
    End Sub

    ''' <summary>
    ''' Closing a form container clears the module instance before deregistering, while closing dock
    ''' content only deregisters and disposes, leaving the instance in its container. Both remove by
    ''' PlugInName from the window and loaded dictionaries; errors in the dock branch are swallowed.
    ''' </summary>
    Private Sub PlugInContainerFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If TypeOf sender Is FPlugInUCContainer Then
            Dim Container As FPlugInUCContainer = sender
            Container.PlugIn.ClearPlugIn()
            m_LoadedPlugInContainers.Remove(Container.PlugIn.PlugInName)
            m_LoadedPlugIns.Remove(Container.PlugIn.PlugInName)
            Container.Dispose()
            Container = Nothing
        ElseIf TypeOf sender Is FDockContentTemplate Then
            Try
                Dim Container As FDockContentTemplate = sender
                Dim PlugIn As PlugInContainer = Container.PlugIn
                m_LoadedPlugInContainers.Remove(PlugIn.PlugInName)
                m_LoadedPlugIns.Remove(PlugIn.PlugInName)
                Container.Dispose()
                Container = Nothing
            Catch ex As Exception
            End Try
        End If
        sender = Nothing
    End Sub

    Private Sub PlugInContainerFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)   'Form Closing
        If TypeOf sender Is FPlugInUCContainer Then
        ElseIf TypeOf sender Is FDockContentTemplate Then
        End If
    End Sub

    ''' <summary>
    ''' Sets the shared Instance and CommandLineArgs first. The settings table gets its columns
    ''' before RegisterMySettings adds rows, which need those columns. Loading plug-ins is a
    ''' separate call to LoadPlugIns.
    ''' </summary>
    Public Sub New(ByVal PlugInPath As String, ByVal Owner As Form, ByVal DockPanel As DockPanel, CommandLineArgs As Dictionary(Of String, String))
        m_Instance = Me
        m_CommandLineArgs = CommandLineArgs
        InitSettingsTable()
        RegisterMySettings()
        m_PlugInPath = PlugInPath
        m_Owner = Owner
        m_DockPanel = DockPanel
    End Sub

#Region "Settings Area"
    ''' <summary>
    ''' One row per registered setting with no key, so registering a name twice adds a second row.
    ''' </summary>
    Private m_SettingsTable As New DataTable

    Public ReadOnly Property SettingsTable() As DataTable
        Get
            Return m_SettingsTable
        End Get
    End Property

    Private Sub InitSettingsTable()
        Me.m_SettingsTable.Columns.Add("Name", GetType(String))
        Me.m_SettingsTable.Columns.Add("DisplayName", GetType(String))
        Me.m_SettingsTable.Columns.Add("Category", GetType(String))
        Me.m_SettingsTable.Columns.Add("Description", GetType(String))
        Me.m_SettingsTable.Columns.Add("AccessLevel", GetType(Integer))
        Me.m_SettingsTable.Columns.Add("Visible", GetType(Boolean))
        Me.m_SettingsTable.Columns.Add("Type", GetType(String))
    End Sub

    Private Sub RegisterMySettings()
        RegisterSetting("RKVView.Core.AppData", "Applikationsdaten Pfad", "Programmeinstellungen")
        RegisterSetting("RKVView.Core.TempPath", "Temporärer Pfad", "Programmeinstellungen")
    End Sub

    ''' <summary>
    ''' The configured path has %VAR% tokens expanded; an empty value falls back to AppData under
    ''' the base directory. A path without a drive colon is taken as relative, so "Data" becomes
    ''' base\Data. The folder is not created here.
    ''' </summary>
    Public Shared ReadOnly Property AppDataPath() As String
        Get
            Dim returnPath As String = ReplaceEnvironmentTokens(PropertyService.Get(Of String)("RKVView.Core.AppData", String.Empty))
            If returnPath = String.Empty Then
                returnPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AppData")
            End If

            ' Path.Combine returns a rooted second argument unchanged, so a UNC path without a
            ' colon still comes through as it is.
            If Not returnPath.Contains(":") Then returnPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, returnPath)

            Return returnPath
        End Get
    End Property

    Public Shared ReadOnly Property AppDataTemplatePath() As String
        Get
            ' Same resolution as AppDataPath, except the folder is created if missing; a failed
            ' creation is ignored and the path is still returned.
            Dim returnPath As String = ReplaceEnvironmentTokens(PropertyService.Get("RKVView.Core.AppDataTemplate"))
            If returnPath = String.Empty Then
                returnPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AppData")
            End If

            If Not returnPath.Contains(":") Then returnPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, returnPath)

            If Not IO.Directory.Exists(returnPath) Then
                Try
                    IO.Directory.CreateDirectory(returnPath)
                Catch ex As Exception
                End Try
            End If

            Return returnPath
        End Get
    End Property
    Public Shared ReadOnly Property ReportsTemplatePath() As String
        Get
            ' A configured reports folder is used only if it exists after token expansion;
            ' otherwise Reports under AppDataTemplatePath, whose getter may create the template
            ' folder but not this subfolder.
            Dim returnPath As String = PropertyService.Get(Of String)("RKVView.Core.ReportsPath", String.Empty)
            If Not returnPath = String.Empty Then
                returnPath = ReplaceEnvironmentTokens(returnPath)
                If Not IO.Directory.Exists(returnPath) Then returnPath = String.Empty
            End If

            If returnPath = String.Empty Then
                returnPath = IO.Path.Combine(AppDataTemplatePath, "Reports")
            End If

            Return returnPath
        End Get
    End Property
    Public Shared ReadOnly Property BaudokuTemplatePath() As String
        Get
            ' Three tiers: the configured folder if it exists (tokens are not expanded here), then
            ' 360_Rundgang under AppDataPath if that exists, then 360_Rundgang under
            ' AppDataTemplatePath, returned without an existence check.
            Dim returnPath As String = PropertyService.Get(Of String)(Infrastructure.Configs.RKVView_Baudokumentation_360DokumentationTemplate, String.Empty)
            If Not returnPath = String.Empty Then
                If Not IO.Directory.Exists(returnPath) Then returnPath = String.Empty
            End If
            If returnPath = String.Empty Then returnPath = IO.Path.Combine(AppDataPath, "360_Rundgang")
            If Not returnPath = String.Empty Then
                If Not IO.Directory.Exists(returnPath) Then returnPath = String.Empty
            End If
            If returnPath = String.Empty Then returnPath = IO.Path.Combine(AppDataTemplatePath, "360_Rundgang")
            Return returnPath
        End Get
    End Property

    Public Shared ReadOnly Property AppTempPath() As String
        Get
            ' Like AppDataPath but falls back under the user temp folder, and the folder is
            ' created; a failure to create reaches the caller.
            Dim tempPath = ReplaceEnvironmentTokens(PropertyService.Get("RKVView.Core.TempPath"))

            'make a temp.path, if the configured one does not exist
            If tempPath = String.Empty Then
                tempPath = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "RKVView\Temp")
            End If

            'append the base path, if the configured temp path is relative
            If Not tempPath.Contains(":") Then
                tempPath = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, tempPath)
            End If

            'create the folder, if it doesn't exist
            If Not IO.Directory.Exists(tempPath) Then
                IO.Directory.CreateDirectory(tempPath)
            End If

            Return tempPath
        End Get
    End Property

    Public Shared ReadOnly Property LogPath() As String
        Get
            '#20402 LogPath parametrisierbar
            Dim path As String = ReplaceEnvironmentTokens(PropertyService.Get("RKVView.Core.LogPath"))
            If path = String.Empty Then
                path = IO.Path.Combine(AppDataPath, "Log")
            End If
            If Not IO.Directory.Exists(path) Then
                IO.Directory.CreateDirectory(path)
            End If
            Return path
        End Get
    End Property

    Public Shared ReadOnly Property ReportsPath() As String
        Get
            Return ReportsTemplatePath
        End Get
    End Property

    ''' <summary>
    ''' Replaces each %NAME% pair with its environment value. The token runs from the first % to the
    ''' next: in "%TMP%\x" they sit at 0 and 4, so length 4-0+1 = 5 gives "%TMP%". An undefined
    ''' variable gives an empty string, so the token disappears. A lone % makes the length negative,
    ''' Substring throws, and the loop stops with the path as far as replaced.
    ''' </summary>
    Private Shared Function ReplaceEnvironmentTokens(Path As String) As String
        While Path.Contains("%")
            Try
                Dim EnvironmentToken As String = Path.Substring(Path.IndexOf("%"), Path.IndexOf("%", Path.IndexOf("%") + 1) - Path.IndexOf("%") + 1)
                Dim value As String = Environ(EnvironmentToken.Replace("%", ""))
                Path = Path.Replace(EnvironmentToken, value)
            Catch ex As Exception
                Exit While
            End Try
        End While
        Return Path
    End Function

    Public Sub RegisterSetting(ByVal Name As String)
        ' The shorter overloads fill the defaults: empty display name, category and description,
        ' access level 500, visible, type String.
        RegisterSetting(Name, "", "", "", 500, True, GetType(String))
    End Sub

    Public Sub RegisterSetting(ByVal Name As String, ByVal Visible As Boolean)
        RegisterSetting(Name, "", "", "", 500, Visible, GetType(String))
    End Sub

    Public Sub RegisterSetting(ByVal Name As String, ByVal DisplayName As String, ByVal Category As String)
        RegisterSetting(Name, DisplayName, Category, "", 500, True, GetType(String))
    End Sub

    Public Sub RegisterSetting(ByVal Name As String, ByVal DisplayName As String, ByVal Category As String, ByVal Type As Type)
        RegisterSetting(Name, DisplayName, Category, "", 500, True, Type)
    End Sub

    Public Sub RegisterSetting(ByVal Name As String, ByVal DisplayName As String, ByVal Category As String, ByVal AccessLevel As Integer, ByVal Type As Type)
        RegisterSetting(Name, DisplayName, Category, "", AccessLevel, True, Type)
    End Sub


    ''' <summary>
    ''' Only the FullName of Type is stored; AcceptChanges marks the new row unchanged at once, so
    ''' it does not show up as a pending change.
    ''' </summary>
    Public Sub RegisterSetting(ByVal Name As String, ByVal DisplayName As String, ByVal Category As String, ByVal Description As String, ByVal AccessLevel As Integer, ByVal Visible As Boolean, ByVal Type As Type)
        Dim newRow As DataRow = Me.m_SettingsTable.NewRow
        newRow.Item("Name") = Name
        newRow.Item("DisplayName") = DisplayName
        newRow.Item("Category") = Category
        newRow.Item("Description") = Description
        newRow.Item("AccessLevel") = AccessLevel
        newRow.Item("Visible") = Visible
        newRow.Item("Type") = Type.FullName
        Me.m_SettingsTable.Rows.Add(newRow)
        Me.m_SettingsTable.AcceptChanges()
    End Sub

#End Region

#Region "help system"

    Public Shared ReadOnly Property HelpPath As String
        Get
            ' Same resolution as AppDataPath with AppData\Help as the default; the folder is not
            ' created.
            Dim returnPath As String = ReplaceEnvironmentTokens(PropertyService.Get(Of String)("RKVView.Core.HelpPath", ""))
            If returnPath = String.Empty Then
                returnPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AppData\Help")
            End If
            If Not returnPath.Contains(":") Then returnPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, returnPath)
            Return returnPath
        End Get
    End Property

    Public Shared ReadOnly Property OnlineHelpURL As String
        Get
            ' The help base URL has tokens expanded; ShowHelp(target) and ConvertCHMtoWebUrl
            ' append to it directly, without adding a separator.
            Return ReplaceEnvironmentTokens(PropertyService.Get(Of String)("RKVView.Core.HelpUrl", "https://docs.example/rkvviewweb/help/#/"))
        End Get
    End Property

    Private Const PrimaryHelpFile As String = "Hilfesystem.chm"

    Public Shared Sub ShowHelp(ByVal parent As Control, ByVal parameter As Object)
        ' parent is ignored; the CHM-style parameter becomes a web URL handed to the shell, which
        ' opens it with the default handler.
        Process.Start(ConvertCHMtoWebUrl(parameter))
    End Sub

    ''' <summary>
    ''' Shows help by opening the online help.
    ''' </summary>
    ''' <param name="target">Chapterfile (relative path to hilfesystem.chm root) to be opened (Must not contain drivename as this is used from DB)</param>
    Public Shared Sub ShowHelp(target As String)
        ' target is appended to OnlineHelpURL as it is, without conversion.
        Process.Start(OnlineHelpURL & target)
    End Sub

    ''' <summary>
    ''' Shows help by opening ms Win Help.
    ''' </summary>
    ''' <param name="parent">Parent control</param>
    ''' <param name="command">Requested resulting tab (e. g. Help.TopicJump)</param>
    ''' <param name="parameter">The chapterfile to be opened (Must not contain drivename as this is used from DB)</param>
    Public Shared Sub ShowHelp(ByVal parent As Control, ByVal command As HelpNavigator, ByVal parameter As Object)
        ' The primary help file under HelpPath is the file whose existence is checked.
        ShowHelp(parent, PrimaryHelpFile, command, parameter)
    End Sub

    ''' <summary>
    '''  Shows help by opening ms Win Help.
    ''' </summary>
    ''' <param name="HelpFile">given help-file to be opened, can deactivate primary helpfile override - backslash at begin will be removed</param>
    ''' <param name="command">Requested resulting tab e. g. Help.TopicJump</param>
    ''' <param name="parameter">The chapterfile to be opened (Must not contain drivename as this is used from DB)</param>
    Public Shared Sub ShowHelp(ByVal parent As Control, ByVal HelpFile As String, ByVal command As HelpNavigator, ByVal parameter As Object)
        ' Only the existence of the help file is checked. The parameter is passed unchanged as the
        ' command line for HH.exe from the Windows directory, started in the help file's folder.
        If HelpFile.StartsWith("\") Then HelpFile = HelpFile.Substring(1)
        ' HelpFile no longer starts with a backslash here; Path.Combine would otherwise return it
        ' as a rooted path and drop HelpPath.
        Dim chmFile As String = IO.Path.Combine(HelpPath, HelpFile)
        If Not IO.File.Exists(chmFile) Then
            MsgBox("Hilfedatei konnte nicht gefunden werden!" + vbCrLf + "(" + chmFile + ")", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Hilfesystem...")
        Else
            Try
                Dim hhexe As String = Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "HH.exe")

                Dim processStartInfo As New ProcessStartInfo
                processStartInfo.FileName = hhexe
                processStartInfo.Arguments = parameter
                processStartInfo.WorkingDirectory = Path.GetDirectoryName(chmFile)
                processStartInfo.UseShellExecute = False
                Process.Start(processStartInfo)
            Catch ex As Exception
                MsgBox("Fehler beim öffnen der Hilfe." + vbCrLf + ex.Message, MsgBoxStyle.Critical, "Hilfesystem...")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps a CHM link to an online page: the text after the last '/' is cut at ".htm" into the
    ''' page name with its first letter upper-cased, and the text after '#' becomes the lower-cased
    ''' id. "ms-its:hilfesystem.chm::/kap/abfall.htm#Eingabe" gives OnlineHelpURL +
    ''' "Abfall/Abfall?id=eingabe".
    ''' </summary>
    Public Shared Function ConvertCHMtoWebUrl(chmUrl As Object) As String

        ' This exact link text stands for the help start page without a topic.
        If chmUrl = "ms-its:hilfesystem.chm" Then
            Return OnlineHelpURL
        End If
        chmUrl = chmUrl.Substring(chmUrl.LastIndexOf("/") + 1)
        Dim file As String
        Dim group As String
        ' Without ".htm" IndexOf returns -1 and Substring throws.
        file = chmUrl.Substring(0, chmUrl.IndexOf(".htm"))

        ' Replace with start 1 and count 1 changes only the first occurrence of that character,
        ' which is the first character, so "abfall" becomes "Abfall".
        file = Replace(file, file(0), Char.ToUpper(file(0)), 1, 1)
        ' Without '#' IndexOf gives -1, so the id becomes the whole last segment, e.g.
        ' "abfall.htm".
        group = chmUrl.Substring(chmUrl.IndexOf("#") + 1)
        Return OnlineHelpURL + file + "/" + file + "?id=" + group.ToLower()
    End Function
#End Region

End Class
