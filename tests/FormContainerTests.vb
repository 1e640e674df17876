Public Class FormContainerTests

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
