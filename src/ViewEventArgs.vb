' Describes a visible drawing area as a rectangle given by its left, bottom, right and top edges,
' together with an integer coordinate space and optional page-view details. The edges and
' coordinate space sit in private fields behind plain get/set properties. The page-view values are
' auto-properties that no constructor sets. Values are stored as given, with no check of edge
' order.
Imports System.Xml.Serialization

''' <summary>
'''             The Argument-Class for the OnViewChanged
''' </summary>
<CLSCompliantAttribute(True)> _
Public Class ViewEventArgs
    Inherits System.EventArgs

#Region "Fields"
    ''' <summary>
    ''' The full constructor takes the edges in this same order: left, bottom, right, top.
    ''' </summary>
    Private m_Left, m_Bottom, m_Right, m_Top As Double
    Private m_CoordSpace As Integer
#End Region

#Region "Properties"
    Public Property Left() As Double
        Get
            Return m_Left
        End Get
        Set(ByVal Value As Double)
            m_Left = Value
        End Set
    End Property

    Public Property Bottom() As Double
        Get
            Return m_Bottom
        End Get
        Set(ByVal Value As Double)
            m_Bottom = Value
        End Set
    End Property

    Public Property Right() As Double
        Get
            Return m_Right
        End Get
        Set(ByVal Value As Double)
            m_Right = Value
        End Set
    End Property

    Public Property Top() As Double
        Get
            Return m_Top
        End Get
        Set(ByVal Value As Double)
            m_Top = Value
        End Set
    End Property


    Public Property CoordSpace As Integer
        Get
            Return m_CoordSpace
        End Get
        Set(ByVal Value As Integer)
            m_CoordSpace = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Leaves every edge and CoordSpace at 0 until the properties are set.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub


    ''' <summary>
    '''             Constructor for ViewEventArgs
    ''' </summary>
    Public Sub New(ByVal inLeft As Double, ByVal inBottom As Double, ByVal inRight As Double, ByVal inTop As Double, CoordSpace As Integer)

        MyBase.New()

        m_Left = inLeft
        m_Bottom = inBottom
        m_Right = inRight
        m_Top = inTop
        m_CoordSpace = CoordSpace

    End Sub

#Region "Window/View Infos"
    ' Window / View Infos
    Property PageViewLeft As Double
    Property PageViewBottom As Double
    Property PageViewRight As Double
    Property PageViewTop As Double
    Property PageViewName As String
    ''' <summary>
    ''' Paper width and height are kept apart from the view edges and are never derived from them
    ''' here.
    ''' </summary>
    Property PageViewPaperWidth As Double
    Property PageViewPaperHeight As Double
#End Region
End Class
