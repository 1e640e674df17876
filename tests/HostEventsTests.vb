''' <summary>
''' The PlugInManager relays view and application requests to the host through its events.
''' </summary>
Public Class HostEventsTests
    ''' <summary>
    ''' Collects the names of the events the handlers saw, in the order they were raised; the final
    ''' assertion compares the whole sequence, so adding or reordering calls changes the expected
    ''' list.
    ''' </summary>
    Private ReadOnly m_Raised As New List(Of String)

    ''' <summary>
    ''' Answers GetViewEvent through the ByRef arguments. The test expects GetView(2) to come back
    ''' with Left = 2 * 10 = 20, so the CoordSpace passed in must reach this handler.
    ''' </summary>
    Private Sub ReportView(sender As Object, ByRef e As ViewEventArgs)
        e.Left = e.CoordSpace * 10
    End Sub

    ''' <summary>
    ''' Sets Cancel on the caller's FormClosingEventArgs, so RequestApplicationExit hands the
    ''' refusal back through the same object that is checked after the call.
    ''' </summary>
    Private Sub RefuseExit(sender As Object, ByRef e As FormClosingEventArgs)
        m_Raised.Add("RequestApplicationExit")
        e.Cancel = True
    End Sub

    <Fact>
    Public Sub RequestsReachTheHostsHandlers()
        Dim manager As PlugInManager = NewManager()
        Dim image As New Bitmap(2, 2)
        Dim themeReport As New Form
        AddHandler manager.OpenDWF, Sub(path, e) m_Raised.Add("OpenDWF " & CStr(path))
        AddHandler manager.RefreshView, Sub(sender, e) m_Raised.Add("RefreshView")
        AddHandler manager.ReloadDrawingEvent, Sub(sender, e) m_Raised.Add("ReloadDrawing")
        AddHandler manager.SetViewEvent, Sub(sender, e) m_Raised.Add(String.Join(" ", "SetView", e.Left, e.Bottom, e.Right, e.Top, e.CoordSpace))
        AddHandler manager.GetViewEvent, AddressOf ReportView
        AddHandler manager.ZoomOnElementEvent, Sub(sender, e) m_Raised.Add("ZoomOnElement " & e.Element.Name & " " & e.ViewDistance)
        AddHandler manager.ZoomExtendsEvent, Sub(sender, e) m_Raised.Add("ZoomExtends")
        ' This handler and the one for OpenThemeReportEvent fill in the event arguments instead of
        ' logging. GetBitmap, GetVectorImage and OpenThemeReport therefore leave no entry in
        ' m_Raised and are checked by their return values.
        AddHandler manager.GetBitmapEvent, Sub(sender, e) e.Image = image
        AddHandler manager.UpdateViewEvent, Sub(sender) m_Raised.Add("UpdateView")
        AddHandler manager.OpenThemeReportEvent, Sub(sender, e) e.Form = themeReport
        AddHandler manager.SelectDrawingFilesEvent, Sub(files, useFmsTree, callback) m_Raised.Add("SelectDrawingFiles " & String.Join(",", files))
        AddHandler manager.RequestApplicationExitEvent, AddressOf RefuseExit
        AddHandler manager.ForceApplicationExitEvent, Sub(sender, e) m_Raised.Add("ForceApplicationExit")

        ' The element gets a fresh document of its own; the handler reads only its Name.
        Dim element As New SHGElement(New SHGDocument, "Raum 1", "", "", "")
        manager.OpenDrawing("/daten/a.dwf")
        manager.RefreshDWFView()
        manager.ReloadDrawing()
        manager.SetView(1, 2, 3, 4, 5)
        Assert.Equal(20, manager.GetView(2).Left)
        ' Called without a distance, the handler receives ViewDistance -1, as the expected list
        ' shows.
        manager.ZoomOnElement(element)
        manager.ZoomOnElement(element, 7)
        manager.ZoomExtends()
        Assert.Same(image, manager.GetBitmap())
        ' The test expects the bitmap handler's image to come back marked as a vector, with the
        ' scale passed in (3).
        Dim vector As ImageEventArgs = manager.GetVectorImage(3)
        Assert.True(vector.IsVector AndAlso vector.UpScale = 3 AndAlso vector.Image Is image)
        manager.UpdateView()
        Assert.Same(themeReport, manager.OpenThemeReport())
        manager.SelectDrawingFiles(New List(Of String) From {"a.dwf", "b.dwf"}, Nothing, Nothing)
        Dim closing As New FormClosingEventArgs(CloseReason.UserClosing, False)
        manager.RequestApplicationExit(Me, closing)
        Assert.True(closing.Cancel)
        manager.ForceApplicationExit(Me, New FormClosedEventArgs(CloseReason.UserClosing))

        ' The order follows the calls above. Only handlers that add to m_Raised appear, and
        ' RefuseExit adds its own entry.
        Assert.Equal({"OpenDWF /daten/a.dwf", "RefreshView", "ReloadDrawing", "SetView 1 2 3 4 5", "ZoomOnElement Raum 1 -1",
                      "ZoomOnElement Raum 1 7", "ZoomExtends", "UpdateView", "SelectDrawingFiles a.dwf,b.dwf",
                      "RequestApplicationExit", "ForceApplicationExit"}, m_Raised)
    End Sub

    <Fact>
    Public Sub OpenDrawingWaitForNewWaitsForTheNewDrawing()
        ' CurrentXMLDoc is shared state, so the test sets it first and always clears it in
        ' Finally.
        XMLDoc.CurrentXMLDoc = New XMLDoc With {.XMLPath = "/daten/plan.dwf.xml"}
        Try
            Dim manager As PlugInManager = NewManager()
            AddHandler manager.OpenDWF, Sub(path, e) XMLDoc.CurrentXMLDoc = New XMLDoc With {.XMLPath = CStr(path) & ".xml"}
            ' The test expects the path to stay "/daten/plan.dwf.xml" rather than become
            ' "/daten/PLAN.dwf.xml". A path that differs from the open drawing's only in case
            ' counts as already open, so OpenDWF is not raised.
            manager.OpenDrawingWaitForNew("/daten/PLAN.dwf")
            Assert.Equal("/daten/plan.dwf.xml", XMLDoc.CurrentXMLDoc.XMLPath)
            manager.OpenDrawingWaitForNew("/daten/neu.dwf")
            Assert.Equal("/daten/neu.dwf.xml", XMLDoc.CurrentXMLDoc.XMLPath)

            ' With no current document, the call is expected to raise OpenDWF and pick up the
            ' document the handler sets.
            XMLDoc.CurrentXMLDoc = Nothing
            manager.OpenDrawingWaitForNew("/daten/plan.dwf")
            Assert.Equal("/daten/plan.dwf.xml", XMLDoc.CurrentXMLDoc.XMLPath)
        Finally
            XMLDoc.CurrentXMLDoc = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SetExtensionPointAddsOrReplacesAndTellsTheHost()
        Dim manager As PlugInManager = NewManager()
        Dim changes As New List(Of ExtensionPointChangedEventArgs)
        AddHandler manager.ExtensionPointChangedEvent, Sub(sender, e) changes.Add(e)
        Dim menu As New MenuStrip
        Dim other As New MenuStrip

        ' The enum value is stored under the key "RKVView.MainMenu". The second call replaces the
        ' menu, and each call raises ExtensionPointChangedEvent with the control just set.
        manager.SetExtensionPoint(Infrastructure.ExtensionPoints.RKVView_MainMenu, menu)
        manager.SetExtensionPoint(Infrastructure.ExtensionPoints.RKVView_MainMenu, other)
        Assert.Same(other, manager.ExtensionPoints("RKVView.MainMenu"))
        Assert.Equal({menu, other}, changes.Select(Function(c) c.ExtensionPoint))
        Assert.All(changes, Sub(c) Assert.Equal("RKVView.MainMenu", c.Name))
    End Sub

    <Fact>
    Public Sub PluginSwitchWritesTheModuleAndItsDetailToTheSession()
        NewManager()
        ' Arguments are joined with semicolons: ("R1", 7, 2024) becomes "R1;7;2024". The
        ' two-argument calls below end in an empty third field, giving "100;1;".
        PlugInManager.PluginSwitch.SwitchPluginBrandschutz("R1", 7, 2024)
        Assert.Equal("Brandschutz", SessionService.Get(Infrastructure.SessionValues.RKVView_Plugin_Foreground))
        Assert.Equal("R1;7;2024", SessionService.Get(Infrastructure.SessionValues.Brand_ShowEigenkontrolle))

        PlugInManager.PluginSwitch.JumpToSpecificPersonInPersonaldatenverwaltungFromOutside("100", "1")
        Assert.Equal("Personaldatenverwaltung", SessionService.Get(Infrastructure.SessionValues.RKVView_Plugin_Foreground))
        Assert.Equal("100;1;", SessionService.Get(Infrastructure.SessionValues.PersMain_SelectSpecificMember))

        PlugInManager.PluginSwitch.SwitchPluginDOX("uid", "hid")
        Assert.Equal("Dynamic Data Object Extension", SessionService.Get(Infrastructure.SessionValues.RKVView_Plugin_Foreground))
        Assert.Equal("uid;hid;", SessionService.Get(Infrastructure.SessionValues.DOX_SelectInTree))
    End Sub
End Class
