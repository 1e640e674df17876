Public Class HeaderTests

    <Fact>
    Public Sub ButtonPanelsAreTheLeftAndTheRightPanel()
        Dim header As New ucHeader
        Assert.Equal("panLeft", header.ButtonPanelLeft.Name)
        Assert.Equal("FlowLayoutPanel1", header.ButtonPanelRight.Name)
    End Sub
End Class
