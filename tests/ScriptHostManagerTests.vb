Imports TORTERIO.Scripting.Irony

Public Class ScriptHostManagerTests

    <Fact>
    Public Sub EveryCallerGetsTheOneEzScriptHost()
        ' ScriptHost is read twice and gives the same instance, whose language is EzScript.
        Dim host As ScriptHost = ScriptHostManager.ScriptHost
        Assert.Same(host, ScriptHostManager.ScriptHost)
        Assert.Equal(ScriptHost.ScriptLanguage.EzScript, host.Language)
    End Sub
End Class
