''' <summary>
''' Checks how the manager fans its calls out to plug-ins. Each broadcast and each published message
''' must reach every loaded service once, even though each service stands under two keys. A named
''' receiver gets only its own message, and unknown names get nothing. A plug-in that throws on a
''' new document is reported, and the others still run. FailingPlugIn counts its document calls in a
''' shared field and then throws.
''' </summary>
<PlugInInfo("Fehlerhaft", False, "Scheitert am neuen Dokument")>
Public Class FailingPlugIn
    Inherits AbstractPlugInUC
    Public Shared Documents As Integer

    Public Overrides Sub XMLDocChanged(CurrXMLDoc As XMLDoc)
        Documents += 1
        Throw New InvalidOperationException("Dokument abgelehnt")
    End Sub
End Class

''' <summary>
''' Broadcasts and messages reach the services of the loaded plug-in folder. A service stands under
''' two keys in LoadedPlugIns, its name and its type's full name.
''' </summary>
<Collection("PlugIn-Ordner")>
Public Class MessagingTests
    Private ReadOnly m_Manager As PlugInManager

    Public Sub New(folder As PlugInFolderFixture)
        m_Manager = folder.Manager
    End Sub

    ''' <summary>
    ''' Reads a service's call log through the query "Aufrufe", so it also relies on queries
    ''' reaching the named service. The log accumulates over the whole fixture, which is why the
    ''' tests check for single or absent entries instead of exact lists.
    ''' </summary>
    Private Function Calls(service As String) As String()
        Return DirectCast(m_Manager.QueryInformation("Aufrufe", service, "Test"), String())
    End Function

    <Fact>
    Public Sub BroadcastsReachEachLoadedPlugInOnce()
        Dim doc As New SHGDocument
        Dim xml As New XMLDoc
        m_Manager.SelectedGraphElementsChanged(New TORTERIOHashArrayList)
        m_Manager.GraphDocChanged(doc)
        m_Manager.XMLDocChanged(xml)
        m_Manager.InitializePlugIns(doc, xml)
        m_Manager.UpgradeTypeDescriptorBeforSelect(New TORTERIOTypeDescriptor)
        m_Manager.UpgradeElementProperties(New SHGElement(doc, "E1", "", "", ""), New TORTERIOTypeDescriptor)
        m_Manager.CollectedDataChanged(Me)

        For Each service As String In {"Dienst A", "Dienst B"}
            For Each broadcast As String In {"SelectedGraphElementsChanged", "GraphDocChanged", "XMLDocChanged", "InitializePlugIn",
                                             "UpgradeTypeDescriptorBeforSelect", "UpgradeElementProperties", "CollectedDataChanged"}
                ' Assert.Single fails if a service stood under its second key and got the
                ' broadcast twice.
                Assert.Single(Calls(service), Function(c) c = broadcast)
            Next
        Next
    End Sub

    <Fact>
    Public Sub PublishInformationReachesTheReceiverOrEveryPlugInOnce()
        ' The global publish address reaches every plug-in, while "Dienst B" as receiver reaches
        ' only B, so A has "Rundruf" but never "Direkt".
        m_Manager.PublishInformation(Infrastructure.GlobalPluginPublishAddress, "Test", "Rundruf", Nothing)
        m_Manager.PublishInformation("Dienst B", "Test", "Direkt", Nothing)

        Assert.Single(Calls("Dienst A"), Function(c) c = "PublishInformation Rundruf")
        Assert.DoesNotContain("PublishInformation Direkt", Calls("Dienst A"))
        Assert.Single(Calls("Dienst B"), Function(c) c = "PublishInformation Rundruf")
        Assert.Single(Calls("Dienst B"), Function(c) c = "PublishInformation Direkt")
    End Sub

    <Fact>
    Public Sub AnUnknownReceiverGetsNothingAndAnUnknownQueryAnswersNothing()
        m_Manager.PublishInformation("Unbekannt", "Test", "Verloren", Nothing)
        Assert.DoesNotContain("PublishInformation Verloren", Calls("Dienst A"))
        ' An unknown name in QueryInformation answers Nothing rather than throwing.
        Assert.Null(m_Manager.QueryInformation("Aufrufe", "Unbekannt", "Test"))
    End Sub

    <Fact>
    Public Sub AFailingPlugInIsReportedAndTheOthersStillGetTheNewDocument()
        Dim manager As PlugInManager = NewManager()
        ' Two containers of the same class under different names ("Fehlerhaft" from the attribute
        ' and "Auch fehlerhaft") give two registered instances, both of which throw.
        NewContainer(Of FailingPlugIn)(manager).CreatePlugIn()
        Dim second As New PlugInContainer(GetType(FailingPlugIn).Assembly, GetType(FailingPlugIn).FullName, "Auch fehlerhaft", "", False, False, False, manager)
        second.CreatePlugIn()
        ' The counter is shared and outlives earlier runs, so it is reset after creation and
        ' before the broadcast.
        FailingPlugIn.Documents = 0
        ' The error report is a modal message box, so AnswerMessageBox clicks OK. A count of 2
        ' means the first exception did not stop the second plug-in from getting the document.
        Dim report As String = AnswerMessageBox(DialogResult.OK, Sub() manager.XMLDocChanged(New XMLDoc))
        Assert.Contains("Dokument abgelehnt", report)
        Assert.Equal(2, FailingPlugIn.Documents)
    End Sub
End Class
