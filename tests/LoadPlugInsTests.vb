''' <summary>
''' Checks what the one LoadPlugIns call of the shared folder fixture produced: the order in which
''' services were created, modules that are registered without an instance, filtering by the
''' security provider, and how the files that are no assembly were handled. Each test reads the
''' fixture's manager, log and result rather than loading again, because the collection shares that
''' single fixture.
''' </summary>
<Collection("PlugIn-Ordner")>
Public Class LoadPlugInsTests
    Private ReadOnly m_Folder As PlugInFolderFixture

    Public Sub New(folder As PlugInFolderFixture)
        m_Folder = folder
    End Sub

    <Fact>
    Public Sub LoadPlugInsCreatesServicesInOrderRegistersModulesAndAsksTheSecurityProvider()
        Dim manager As PlugInManager = m_Folder.Manager
        ' Dienst B stands first in its assembly; ServicePlugInOrder puts Dienst A first.
        Assert.True(CInt(manager.QueryInformation("Erstellt", "Dienst A", "")) < CInt(manager.QueryInformation("Erstellt", "Dienst B", "")))
        ' A service is created during loading and also stands in LoadedPlugIns under its type's
        ' full name, as the same container that PlugIn returns.
        Assert.Same(manager.PlugIn("TestPlugIns.ServiceA"), manager.LoadedPlugIns("TestPlugIns.ServiceA"))

        ' A module is registered with its name from PlugInInfo, but it has no instance and no
        ' LoadedPlugIns entry until something creates it.
        Dim modul As PlugInContainer = manager.PlugIn("TestPlugIns.TestModule")
        Assert.Equal("Testmodul", modul.PlugInName)
        Assert.Null(modul.PlugIn)
        Assert.False(manager.LoadedPlugIns.ContainsKey("Testmodul"))

        Assert.NotNull(manager.PlugIn("AllowedPlugIn.AllowedModule"))
        ' RefusedModule asks for "Gesperrt", which the fixture's TestSecurityProvider does not
        ' allow, so it is not registered at all.
        Assert.Null(manager.PlugIn("RefusedPlugIn.RefusedModule"))
    End Sub

    <Fact>
    Public Sub ListedFilesAreDeletedLoadedAndExcludedNamesSkippedAndAFailingFileReported()
        Dim folder As String = m_Folder.Manager.PlugInPath
        Assert.True(m_Folder.Loaded)
        ' Kaputt.dll is only text, so loading it fails and the log names its full path, while the
        ' overall result stays True.
        Assert.Contains("Fehler beim laden der Erweiterung (" & IO.Path.Combine(folder, "Kaputt.dll") & ")", m_Folder.Log)
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "PlugInLib.dll")))
        ' EPPlus.dll stays on disk and the log never mentions it, so LoadPlugIns skips it without
        ' trying to load it, whereas PlugInLib.dll is deleted.
        Assert.True(IO.File.Exists(IO.Path.Combine(folder, "EPPlus.dll")))
        Assert.DoesNotContain("EPPlus.dll", m_Folder.Log)
        Assert.DoesNotContain("TORTERIOStubs.dll", m_Folder.Log)
    End Sub

    <Fact>
    Public Sub ServicePlugInGivenAsNamedArgumentMakesAService()
        ' Dienst C uses the named ServicePlugIn:=True form and still becomes a service with an
        ' instance.
        Assert.NotNull(m_Folder.Manager.LoadedPlugIns("Dienst C").PlugIn)
    End Sub
End Class
