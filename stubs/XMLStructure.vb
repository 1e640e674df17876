' Stand-in for the host's assembly TORTERIO.XMLStructure (the XML document of a drawing and its
' data types), which no registry serves. Only the members the library calls are here.

Namespace TORTERIO.XMLStructure.XMLDocument

    ''' <summary>
    ''' The XML document that belongs to the open drawing. The host sets CurrentXMLDoc when a
    ''' drawing is opened.
    ''' </summary>
    Public Class XMLDoc
        Public Shared Property CurrentXMLDoc As XMLDoc
        Public Property XMLPath As String = String.Empty
        Public Property GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument
    End Class

End Namespace

Namespace TORTERIO.XMLStructure

    ''' <summary>
    ''' Describes the properties of a selected element.
    ''' </summary>
    Public Class TORTERIOTypeDescriptor
    End Class

    ''' <summary>
    ''' A data source that trace logs can be written through.
    ''' </summary>
    Public Class TORTERIODataSource
    End Class

    ''' <summary>
    ''' Supplies data for drawing elements.
    ''' </summary>
    Public Interface IElementsDataProvider
    End Interface

End Namespace
