' Stand-in for the host's assembly TORTERIO.TORTERIOCollections, which no registry serves.

Namespace TORTERIO.TORTERIOCollections

    ''' <summary>
    ''' A list of drawing elements, as the host hands over a changed selection.
    ''' </summary>
    Public Class TORTERIOHashArrayList
        Inherits ArrayList
    End Class

End Namespace
