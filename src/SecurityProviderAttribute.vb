Option Explicit On

  ''' <summary>
  ''' Stellt ein Attribut bereit, welches indiziert, das die Klasse Sicherheitsfunktionen bereitstellt.
  ''' </summary>
<AttributeUsage(AttributeTargets.Class)> Public Class SecurityProviderAttribute
    Inherits System.Attribute
    Implements ITypeHostAttribute


#Region "Fields"
    ''' <summary>
    ''' Marker attribute: HostingType is its only data, and it stays Nothing until someone assigns
    ''' it.
    ''' </summary>
    Private m_Type As Type
#End Region

#Region "Properties"
    ''' <summary>
    '''Liefert/setzt die Klasse, welche das Attribut enthält.
    ''' </summary>
    Public Property HostingType() As System.Type Implements ITypeHostAttribute.HostingType
        Get
            Return Me.m_Type
        End Get
        Set(ByVal value As System.Type)
            m_Type = value
        End Set
    End Property
#End Region
End Class
