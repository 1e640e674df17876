Imports System.IO

Public Class HeaderTests

    ''' <summary>
    ''' A form that holds the header two levels below it, beside a list named dgAnlagenList in two
    ''' containers of its own, as a module lays them out; without withList the list has another name.
    ''' </summary>
    Private Shared Function ShowInModule(header As Control, Optional withList As Boolean = True) As DataGridView
        ' Zooming changes the font of both parents of a list named dgAnlagenList. With another
        ' name, the test only checks that the zoom change does not throw.
        Dim list As New DataGridView With {.Name = If(withList, "dgAnlagenList", "andereListe")}
        Dim listPanel As New Panel
        listPanel.Controls.Add(list)
        Dim listGroup As New Panel
        listGroup.Controls.Add(listPanel)
        Dim headerPanel As New Panel With {.Size = New Size(1000, 120)}
        headerPanel.Controls.Add(header)
        Dim form As New Form With {.Size = New Size(1100, 400)}
        form.Controls.AddRange({headerPanel, listGroup})
        form.Show()
        Return list
    End Function

    ''' <summary>
    ''' Searches all nested controls. Single throws unless exactly one control has the name.
    ''' </summary>
    Private Shared Function Child(Of T As Control)(header As Control, name As String) As T
        Return DirectCast(header.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub HeaderSwitchesButtonsRaisesClicksZoomsTheListAndFitsTheTitle()
        Dim header As New ucHeader
        Dim list As DataGridView = ShowInModule(header)
        Dim raised As New List(Of String)
        AddHandler header.ReportClicked, Sub(sender, e) raised.Add("Report")
        AddHandler header.HelpClicked, Sub(sender, e) raised.Add("Help")
        AddHandler header.ReserveClicked, Sub(sender, e) raised.Add("Reserve")
        AddHandler header.ZoomLevelChanged, Sub(zoom) raised.Add(zoom)

        ' Help is disabled, so clicking cmdHelp raises nothing and the expected list has no
        ' "Help".
        header.ShowReserve = True
        header.EnableHelp = False
        Child(Of Button)(header, "cmdReports").PerformClick()
        Child(Of Button)(header, "cmdHelp").PerformClick()
        header.CMDReserve.PerformClick()
        Child(Of ComboBox)(header, "cmbZoom").SelectedItem = "125%"
        Assert.Equal({"Report", "Reserve", "125%"}, raised)
        ' The expected sizes fit an 8.25-point font scaled by the chosen percentage: 8.25 × 1.25 =
        ' 10.3125, expected as 10.31, and 8.25 × 2 = 16.5 for 200%.
        Assert.Equal(10.31F, list.Parent.Font.Size)
        Assert.Equal(10.31F, list.Parent.Parent.Font.Size)
        Dim withoutList As New ucHeader
        ShowInModule(withoutList, withList:=False)
        Child(Of ComboBox)(withoutList, "cmbZoom").SelectedItem = "150%"

        Dim title As Label = Child(Of Label)(header, "lblTitle")
        ' Eighty W's do not fit the narrowed header, so the title font shrinks but must stay
        ' between 6 and 14 points.
        header.Title = New String("W"c, 80)
        header.Width -= 100
        Assert.InRange(title.Font.Size, 6, 14)
        header.Title = ""
        header.Width += 100
        ' With an empty title and the width restored, the title returns to 14.25 points.
        Assert.Equal(14.25F, title.Font.Size)
    End Sub

    <Fact>
    Public Sub SmallHeaderRaisesClicksAndZoomsTheList()
        Dim header As New ucHeader_Small
        Dim list As DataGridView = ShowInModule(header)
        Dim raised As New List(Of String)
        AddHandler header.HelpClicked, Sub(sender, e) raised.Add("Help")
        AddHandler header.ZoomLevelChanged, Sub(zoom) raised.Add(zoom)

        Child(Of Button)(header, "cmdHelp").PerformClick()
        Child(Of ComboBox)(header, "cmbZoom").SelectedItem = "200%"
        Assert.Equal({"Help", "200%"}, raised)
        Assert.Equal(16.5F, list.Parent.Parent.Font.Size)
        Dim withoutList As New ucHeader_Small
        ShowInModule(withoutList, withList:=False)
        Child(Of ComboBox)(withoutList, "cmbZoom").SelectedItem = "150%"
    End Sub

    <Fact>
    Public Sub ButtonPanelsAreTheLeftAndTheRightPanel()
        Dim header As New ucHeader
        Assert.Equal("panLeft", header.ButtonPanelLeft.Name)
        ' The right button panel keeps the name FlowLayoutPanel1.
        Assert.Equal("FlowLayoutPanel1", header.ButtonPanelRight.Name)
    End Sub

    <Fact>
    Public Sub HeaderShowsTheLogosFromAppData()
        ' The header reads logoleft.png and logoright.png from HeaderImages under the AppData
        ' setting. The bitmaps are 40×20 and 120×30, so their sizes identify them.
        Dim appData As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(appData, "HeaderImages"))
        Using left As New Bitmap(40, 20), right As New Bitmap(120, 30)
            left.Save(Path.Combine(appData, "HeaderImages", "logoleft.png"))
            right.Save(Path.Combine(appData, "HeaderImages", "logoright.png"))
        End Using
        PropertyService.Set("RKVView.Core.AppData", appData)
        Try
            Dim header As New ucHeader
            Assert.Equal(New Size(40, 20), Child(Of PictureBox)(header, "picLeft").BackgroundImage.Size)
            Dim picRight As PictureBox = Child(Of PictureBox)(header, "picRight")
            Assert.Equal(New Size(120, 30), picRight.BackgroundImage.Size)
            ' Right-aligned in its panel.
            Assert.Equal(Child(Of Panel)(header, "panLogoRight").Width, picRight.Right)
            ' The right logo keeps its image width of 120.
            Assert.Equal(120, picRight.Width)

            ' Overwriting the logo with text makes it unreadable, and building a new header must
            ' then show the load error.
            File.WriteAllText(Path.Combine(appData, "HeaderImages", "logoright.png"), "kein Bild")
            Dim shown As String = AnswerMessageBox(DialogResult.OK, Sub() header = New ucHeader)
            Assert.Contains("Bild konnte nicht geladen werden!", shown)
        Finally
            PropertyService.Set("RKVView.Core.AppData", String.Empty)
        End Try
    End Sub
End Class
