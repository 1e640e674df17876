' Stand-in for the host's drawing engine TORTERIO.TORTERIO2DEngine, which no registry serves: the
' document and element interfaces the library calls, with a plain document and element that keep
' a selection.

Namespace TORTERIO.TORTERIO2DEngine.TORTERIODocuments

    Public Interface ISHGDocument
        ReadOnly Property GraphObjects As List(Of TORTERIOGraphObjects.ISHGBase)
        Sub DeselectObjects()
        Sub BeginSelectTransaction()
        Sub EndSelectTransaction()
    End Interface

    ''' <summary>
    ''' A drawing that holds its elements and the ones selected among them.
    ''' </summary>
    Public Class SHGDocument
        Implements ISHGDocument

        Private ReadOnly m_GraphObjects As New List(Of TORTERIOGraphObjects.ISHGBase)
        Private ReadOnly m_Selection As New List(Of TORTERIOGraphObjects.ISHGBase)
        Private m_SelectTransactions As Integer

        Public ReadOnly Property GraphObjects As List(Of TORTERIOGraphObjects.ISHGBase) Implements ISHGDocument.GraphObjects
            Get
                Return m_GraphObjects
            End Get
        End Property

        Public ReadOnly Property SelectedObjects As IList(Of TORTERIOGraphObjects.ISHGBase)
            Get
                Return m_Selection.AsReadOnly()
            End Get
        End Property

        ''' <summary>
        ''' True between BeginSelectTransaction and the matching EndSelectTransaction.
        ''' </summary>
        Public ReadOnly Property InSelectTransaction As Boolean
            Get
                Return m_SelectTransactions > 0
            End Get
        End Property

        Public Sub DeselectObjects() Implements ISHGDocument.DeselectObjects
            m_Selection.Clear()
        End Sub

        Public Sub BeginSelectTransaction() Implements ISHGDocument.BeginSelectTransaction
            m_SelectTransactions += 1
        End Sub

        Public Sub EndSelectTransaction() Implements ISHGDocument.EndSelectTransaction
            If m_SelectTransactions > 0 Then m_SelectTransactions -= 1
        End Sub

        Friend Sub SelectObject(element As TORTERIOGraphObjects.ISHGBase)
            If Not m_Selection.Contains(element) Then m_Selection.Add(element)
        End Sub
    End Class

End Namespace

Namespace TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

    Public Interface ISHGBase
        ReadOnly Property Name As String
        ReadOnly Property RKVId As String
        ReadOnly Property HID As String
        ReadOnly Property AcadHandle As String
        ''' <summary>
        ''' Selects the element: True adds it to the selection, False makes it the only one.
        ''' </summary>
        Sub SelectMe(addToSelection As Boolean)
    End Interface

    ''' <summary>
    ''' An element of a SHGDocument; it adds itself to the document's GraphObjects.
    ''' </summary>
    Public Class SHGElement
        Implements ISHGBase

        Private ReadOnly m_Document As TORTERIODocuments.SHGDocument
        Private ReadOnly m_Name, m_RKVId, m_HID, m_AcadHandle As String

        Public Sub New(document As TORTERIODocuments.SHGDocument, name As String, rkvId As String, hid As String, acadHandle As String)
            m_Document = document
            m_Name = name
            m_RKVId = rkvId
            m_HID = hid
            m_AcadHandle = acadHandle
            document.GraphObjects.Add(Me)
        End Sub

        Public ReadOnly Property Name As String Implements ISHGBase.Name
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property RKVId As String Implements ISHGBase.RKVId
            Get
                Return m_RKVId
            End Get
        End Property

        Public ReadOnly Property HID As String Implements ISHGBase.HID
            Get
                Return m_HID
            End Get
        End Property

        Public ReadOnly Property AcadHandle As String Implements ISHGBase.AcadHandle
            Get
                Return m_AcadHandle
            End Get
        End Property

        Public Sub SelectMe(addToSelection As Boolean) Implements ISHGBase.SelectMe
            If Not addToSelection Then m_Document.DeselectObjects()
            m_Document.SelectObject(Me)
        End Sub
    End Class

End Namespace
