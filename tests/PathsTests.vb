Imports System.IO

Public Class PathsTests
    ''' <summary>
    ''' The positions here match Configure's positional values: values(0) goes to AppData, values(4)
    ''' to LogPath, and so on.
    ''' </summary>
    Private Shared ReadOnly Keys As String() = {"RKVView.Core.AppData", "RKVView.Core.AppDataTemplate", "RKVView.Core.ReportsPath", "RKVView.Core.TempPath",
                                                "RKVView.Core.LogPath", "RKVView.Core.HelpPath", "RKVView.Core.HelpUrl"}

    ''' <summary>
    ''' Keys without a value are set to the empty string, so Configure() with no arguments clears
    ''' all seven settings and the getters fall back to their defaults.
    ''' </summary>
    Private Shared Sub Configure(ParamArray values As String())
        For i As Integer = 0 To Keys.Length - 1
            PropertyService.Set(Keys(i), If(i < values.Length, values(i), String.Empty))
        Next
    End Sub

    <Fact>
    Public Sub PathsComeFromTheSettingsWithTokensReplacedAndFoldersCreated()
        Dim root As String = NewFolder()
        Environment.SetEnvironmentVariable("PLUGINLIB_TEST", root)
        ' LogPath is left empty here; the expected result, root/Daten/Log, shows that it then
        ' falls under AppData.
        Configure("%PLUGINLIB_TEST%/Daten", "%PLUGINLIB_TEST%/Vorlagen", "%PLUGINLIB_TEST%/fehlt", "%PLUGINLIB_TEST%/Temp", "", "%PLUGINLIB_TEST%/Hilfe", "http://localhost/hilfe/")
        Try
            Assert.Equal(root & "/Daten", PlugInManager.AppDataPath)
            Assert.Equal(root & "/Vorlagen", PlugInManager.AppDataTemplatePath)
            Assert.True(Directory.Exists(root & "/Vorlagen"))
            ' A reports path that does not exist falls back to the template folder.
            Assert.Equal(root & "/Vorlagen/Reports", PlugInManager.ReportsPath)
            ' Until AppData has a 360_Rundgang folder, the template folder's one is returned;
            ' after the CreateDirectory below, the AppData one wins.
            Assert.Equal(root & "/Vorlagen/360_Rundgang", PlugInManager.BaudokuTemplatePath)
            Directory.CreateDirectory(root & "/Daten/360_Rundgang")
            Assert.Equal(root & "/Daten/360_Rundgang", PlugInManager.BaudokuTemplatePath)
            Assert.Equal(root & "/Temp", PlugInManager.AppTempPath)
            Assert.True(Directory.Exists(root & "/Temp"))
            Assert.Equal(root & "/Daten/Log", PlugInManager.LogPath)
            Assert.True(Directory.Exists(root & "/Daten/Log"))
            Assert.Equal(root & "/Hilfe", PlugInManager.HelpPath)
            Assert.Equal("http://localhost/hilfe/", PlugInManager.OnlineHelpURL)

            PropertyService.Set("RKVView.Core.ReportsPath", root & "/Temp")
            ' An existing ReportsPath folder is returned as it is, without Reports appended.
            Assert.Equal(root & "/Temp", PlugInManager.ReportsTemplatePath)
        Finally
            ' Clears the settings so that other tests see the defaults.
            Configure()
        End Try
    End Sub

    <Fact>
    Public Sub UnsetTokensVanishALonePercentStaysAndRelativePathsLieUnderTheBase()
        Dim base As String = AppDomain.CurrentDomain.BaseDirectory
        ' "Daten%PLUGINLIB_UNSET%" becomes "Daten", because an unset variable's token is dropped.
        ' "Hilfe%1" keeps its lone percent sign, and both relative results are combined with the
        ' base directory.
        Configure("Daten%PLUGINLIB_UNSET%", "", "", "", "", "Hilfe%1")
        Try
            Assert.Equal(Path.Combine(base, "Daten"), PlugInManager.AppDataPath)
            Assert.Equal(Path.Combine(base, "Hilfe%1"), PlugInManager.HelpPath)
            Configure()
            ' With empty settings, AppData defaults to base\AppData and HelpPath to AppData\Help
            ' under it.
            Assert.Equal(Path.Combine(base, "AppData"), PlugInManager.AppDataPath)
            Assert.Equal(Path.Combine(base, "AppData\Help"), PlugInManager.HelpPath)
        Finally
            Configure()
        End Try
    End Sub
End Class
