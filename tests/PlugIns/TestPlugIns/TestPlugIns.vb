' Plug-ins that the tests load with LoadPlugIns: two services and a module. A service answers the
' query "Erstellt" with the order in which the services were created.

Public Class ServiceBase
    Inherits AbstractPlugInUC

    Private Shared m_Created As Integer
    Private ReadOnly m_CreatedAs As Integer

    Public Sub New()
        m_Created += 1
        m_CreatedAs = m_Created
    End Sub

    Public Overrides Function QueryInformation(Key As String, Queried As String, sender As String) As Object
        If Key = "Erstellt" Then Return m_CreatedAs
        Return Nothing
    End Function
End Class

<PlugInInfo("Dienst B", False, "Zweiter Dienst", True, "2")>
Public Class ServiceB
    Inherits ServiceBase
End Class

<PlugInInfo("Dienst A", False, "Erster Dienst", True, "1")>
Public Class ServiceA
    Inherits ServiceBase
End Class

<PlugInInfo("Testmodul", True, "Ein Modul")>
Public Class TestModule
    Inherits AbstractPlugInUC
End Class
