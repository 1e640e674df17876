Public Class HostEventsTests

    <Fact>
    Public Sub OpenDrawingWaitForNewOpensAFirstDrawing()
        XMLDoc.CurrentXMLDoc = Nothing
        Try
            Dim manager As PlugInManager = NewManager()
            AddHandler manager.OpenDWF, Sub(path, e) XMLDoc.CurrentXMLDoc = New XMLDoc With {.XMLPath = CStr(path)}
            manager.OpenDrawingWaitForNew("/daten/plan.dwf")
            Assert.Equal("/daten/plan.dwf", XMLDoc.CurrentXMLDoc.XMLPath)
        Finally
            XMLDoc.CurrentXMLDoc = Nothing
        End Try
    End Sub
End Class
