Imports System

''' <summary>
'''             Argument-Class for the 'OnExtensionPointChanged' event
''' </summary>
<CLSCompliantAttribute(True)> _
Public Class ExtensionPointChangedEventArgs

#Region "Fields"
    ''' <summary>
    ''' Does not inherit EventArgs; the extension point is held as Object, so handlers must cast it
    ''' themselves.
    ''' </summary>
    Private m_ExtensionPoint As Object
    Private m_Name As String
#End Region

#Region "Properties"
    ''' <summary>
    '''         Reference to the changed Extensionpoint
    ''' </summary>
    Public ReadOnly Property ExtensionPoint() As Object
        Get
            Return m_ExtensionPoint
        End Get
    End Property

    ''' <summary>
    '''         Name of the Extensionpoint
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    '''         Constructor
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ExtPoint As Object)
        MyBase.New()

        ' Values are stored unchecked and are fixed afterwards, since both properties are
        ' read-only.
        m_ExtensionPoint = ExtPoint
        m_Name = Name
    End Sub
#End Region

End Class
