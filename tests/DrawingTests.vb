''' <summary>
''' Builds a drawing of two rooms, makes it the graph of the current XMLDoc, and checks how
''' ZoomOnElement and SelectElement find an element by name, RKVId, HID or AcadHandle. It checks
''' that ZoomOnElementEvent carries that element and the view distance, and that the document's
''' selection changes. Once CurrentXMLDoc is Nothing again, neither call raises or selects anything.
''' </summary>
Public Class DrawingTests

    <Fact>
    Public Sub ZoomOnElementAndSelectElementFindElementsOfTheCurrentDrawing()
        Dim manager As PlugInManager = NewManager()
        Dim doc As New SHGDocument
        Dim room1 As New SHGElement(doc, "Raum 1", "R1", "H1", "A1")
        Dim room2 As New SHGElement(doc, "Raum 2", "R2", "H2", "A2")
        Dim zoomed As ZoomEventArgs = Nothing
        AddHandler manager.ZoomOnElementEvent, Sub(sender, e) zoomed = e
        XMLDoc.CurrentXMLDoc = New XMLDoc With {.GraphDoc = doc}
        Try
            ' room2 is selected first, so the assertion after the zoom shows that the zoom left
            ' room1 as the only selected element.
            room2.SelectMe(True)
            manager.ZoomOnElement("", "R1", "", "", 5, True)
            Assert.Same(room1, zoomed.Element)
            Assert.Equal(5, zoomed.ViewDistance)
            Assert.Equal({room1}, doc.SelectedObjects)

            ' The first key given decides: the name, not the RKVId.
            manager.ZoomOnElement("Raum 2", "R1", "", "")
            Assert.Same(room2, zoomed.Element)
            ' Without a distance argument, the event carries -1.
            Assert.Equal(-1, zoomed.ViewDistance)

            ' With deselect:=False the match is added to the selection. By default the selection
            ' is cleared first.
            manager.SelectElement(HID:="H2", deselect:=False)
            Assert.Equal({room1, room2}, doc.SelectedObjects)
            manager.SelectElement(AcadHandle:="A1")
            Assert.Equal({room1}, doc.SelectedObjects)
            Assert.False(doc.InSelectTransaction)

            zoomed = Nothing
            manager.ZoomOnElement("Raum 9", "", "", "")
            Assert.Null(zoomed)
            ' Without a match the selection is still cleared first.
            manager.SelectElement("Raum 9")
            Assert.Empty(doc.SelectedObjects)
        Finally
            ' CurrentXMLDoc is shared static state, so it is reset even when an assertion fails.
            XMLDoc.CurrentXMLDoc = Nothing
        End Try
        manager.ZoomOnElement("Raum 1", "", "", "")
        manager.SelectElement("Raum 1")
        Assert.Null(zoomed)
    End Sub
End Class
