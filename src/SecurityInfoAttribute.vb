Option Explicit On

  ''' <summary>
  '''Stellt ein Attribut bereit, welches die bereitgestellten Namen eines Sicherheitsanbieters enthält.
  ''' </summary>
<AttributeUsage(AttributeTargets.Class)> Public Class SecurityInfoAttribute
  Inherits System.Attribute
  Implements ITypeHostAttribute

  ''' <summary>
  ''' ProvidedNames hands out this stored array itself, so changes made through it are visible in
  ''' the attribute.
  ''' </summary>
  Private m_Type As Type
  Private m_ProvidedNames() As String

  ''' <summary>
  ''' Erzeugt eine Attributinstanz
  ''' </summary>
  ''' <param name="providedNames">Ein Liste der bereitgestellten Namen des Sicherheitsanbieters.</param>
  Public Sub New(ByVal ParamArray providedNames() As String)
    ' A call with no arguments stores an empty array, not Nothing.
    m_ProvidedNames = providedNames
  End Sub

  ''' <summary>
  ''' The constructor does not set this, so it stays Nothing until a caller assigns it.
  ''' </summary>
  Public Property HostingType() As System.Type Implements ITypeHostAttribute.HostingType
    Get
      Return Me.m_Type
    End Get
    Set(ByVal value As System.Type)
      m_Type = value
    End Set
  End Property

  ''' <summary>
  '''Liefert die Liste mit den bereitgestellten Schutzobjektnamen 
  ''' </summary>
  Public ReadOnly Property ProvidedNames() As String()
    Get
      Return Me.m_ProvidedNames
    End Get
  End Property
End Class
