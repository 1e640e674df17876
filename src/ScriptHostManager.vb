' Holds one process-wide script host for the EzScript language, created once by the shared
' constructor before first use and handed out read-only to all callers.
Imports TORTERIO.Scripting
Imports TORTERIO.Scripting.Irony

Public Class ScriptHostManager
    Private Shared m_ScriptHost As ScriptHost

#Region "Public Properties"
    Public Shared ReadOnly Property ScriptHost As ScriptHost
        Get
            Return m_ScriptHost
        End Get
    End Property
#End Region

#Region "Constructors"
    Shared Sub New()
        m_ScriptHost = New ScriptHost(TORTERIO.Scripting.Irony.ScriptHost.ScriptLanguage.EzScript)
    End Sub
#End Region
End Class
