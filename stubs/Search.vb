' Stand-in for the host's assembly TORTERIO.Search, which no registry serves.

Namespace TORTERIO.Search

    ''' <summary>
    ''' A provider of search results; the library only keeps providers in a dictionary.
    ''' </summary>
    Public Interface ISearchProvider
    End Interface

End Namespace
