''' <summary>
'''             The Argument-Class for the OnZoom
''' </summary>
<CLSCompliantAttribute(True)> _
Public Class ZoomEventArgs
    Inherits System.EventArgs

#Region "Fields"
    ''' <summary>
    ''' The graph object the zoom refers to; it stays Nothing when the parameterless constructor is
    ''' used and the property is never set.
    ''' </summary>
    Private m_Element As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase
    ''' <summary>
    ''' Zero unless given to the constructor or set, with no range or sign check applied.
    ''' </summary>
    Private m_ViewDistance As Double
#End Region

#Region "Properties"
    Public Property Element() As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase
        Get
            Return m_Element
        End Get
        Set(ByVal Value As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase)
            m_Element = Value
        End Set
    End Property
    Public Property ViewDistance() As Double
        Get
            Return m_ViewDistance
        End Get
        Set(ByVal Value As Double)
            m_ViewDistance = Value
        End Set
    End Property
#End Region

    ''' <summary>
    '''             Constructor
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    ''' <summary>
    ''' Stores both values as given, so the event carries the same object reference the caller
    ''' passed.
    ''' </summary>
    Public Sub New(ByVal Element As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase, ByVal viewDistance As Double)
        MyBase.New()

        m_Element = Element
        m_ViewDistance = viewDistance
    End Sub
End Class
