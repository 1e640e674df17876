''' <summary>
''' Checks that RegisterSetting adds rows to the manager's SettingsTable. A name alone gets
''' AccessLevel 500, Visible True and Type System.String. With full arguments, the columns after
''' Name hold "Zahl", "Test", "", "100", "True" and System.Int32 as text, and the core AppData
''' setting is already present.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub RegisterSettingAddsRowsWithDefaultsThatTheHostReads()
        Dim manager As PlugInManager = NewManager()
        manager.RegisterSetting("Test.Name")
        manager.RegisterSetting("Test.Zahl", "Zahl", "Test", 100, GetType(Integer))

        Dim plain As DataRow = manager.SettingsTable.Select("Name = 'Test.Name'").Single()
        Assert.Equal(500, plain("AccessLevel"))
        Assert.Equal(True, plain("Visible"))
        Assert.Equal("System.String", plain("Type"))
        Dim number As DataRow = manager.SettingsTable.Select("Name = 'Test.Zahl'").Single()
        Assert.Equal({"Zahl", "Test", "", "100", "True", "System.Int32"}, number.ItemArray.Skip(1).Select(Function(v) v.ToString()))
        Assert.Single(manager.SettingsTable.Select("Name = 'RKVView.Core.AppData'"))
    End Sub
End Class
