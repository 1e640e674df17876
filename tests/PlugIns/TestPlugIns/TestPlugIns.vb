' Plug-ins that the tests load with LoadPlugIns: three services and a module. A service answers
' the query "Erstellt" with the order in which the services were created, and "Aufrufe" with the
' calls it received from the PlugInManager.

Public Class ServiceBase
    Inherits AbstractPlugInUC

    ''' <summary>
    ''' One counter for all subclasses, incremented by each construction, so the first service built
    ''' gets 1 and the next gets 2, whatever their class.
    ''' </summary>
    Private Shared m_Created As Integer
    ''' <summary>
    ''' This instance's creation number, the answer to "Erstellt".
    ''' </summary>
    Private ReadOnly m_CreatedAs As Integer
    ''' <summary>
    ''' Each overridden call appends its name here; "Aufrufe" returns a copy as an array.
    ''' </summary>
    Private ReadOnly m_Calls As New List(Of String)

    Public Sub New()
        m_Created += 1
        m_CreatedAs = m_Created
    End Sub

    Public Overrides Function QueryInformation(Key As String, Queried As String, sender As String) As Object
        If Key = "Erstellt" Then Return m_CreatedAs
        If Key = "Aufrufe" Then Return m_Calls.ToArray()
        Return Nothing
    End Function

    ''' <summary>
    ''' Records the key whatever the receiver, so only the manager's routing decides which service
    ''' logs a message.
    ''' </summary>
    Public Overrides Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object)
        m_Calls.Add("PublishInformation " & Key)
    End Sub

    Public Overrides Function InitializePlugIn(GraphDoc As ISHGDocument, CurrXMLDoc As XMLDoc) As Boolean
        m_Calls.Add("InitializePlugIn")
        Return True
    End Function

    Public Overrides Sub SelectedGraphElementsChanged(Elements As TORTERIOHashArrayList)
        m_Calls.Add("SelectedGraphElementsChanged")
    End Sub

    Public Overrides Sub GraphDocChanged(GraphDoc As ISHGDocument)
        m_Calls.Add("GraphDocChanged")
    End Sub

    Public Overrides Sub XMLDocChanged(CurrXMLDoc As XMLDoc)
        m_Calls.Add("XMLDocChanged")
    End Sub

    Public Overrides Sub CollectedDataChanged(sender As Object)
        m_Calls.Add("CollectedDataChanged")
    End Sub

    Public Overrides Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As TORTERIOTypeDescriptor)
        m_Calls.Add("UpgradeTypeDescriptorBeforSelect")
    End Sub

    Public Overrides Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As TORTERIOTypeDescriptor)
        m_Calls.Add("UpgradeElementProperties")
    End Sub
End Class

''' <summary>
''' The last argument, "2" here against "1" for Dienst A, is what puts A's creation first even
''' though B is declared first.
''' </summary>
<PlugInInfo("Dienst B", False, "Zweiter Dienst", True, "2")>
Public Class ServiceB
    Inherits ServiceBase
End Class

<PlugInInfo("Dienst A", False, "Erster Dienst", True, "1")>
Public Class ServiceA
    Inherits ServiceBase
End Class

''' <summary>
''' Uses the named ServicePlugIn argument instead of the positional one.
''' </summary>
<PlugInInfo("Dienst C", "Benannter Dienst", ServicePlugIn:=True)>
Public Class ServiceC
    Inherits ServiceBase
End Class

<PlugInInfo("Testmodul", True, "Ein Modul")>
Public Class TestModule
    Inherits AbstractPlugInUC
End Class
