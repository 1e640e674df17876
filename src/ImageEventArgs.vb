' Bundles an image and its drawing settings for one event: the picture or its stream, the source
' rectangle, the scale factors and a view snapshot.
Imports System
Imports System.IO
Imports System.Drawing


<CLSCompliantAttribute(True)> _
Public Class ImageEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Without this constructor UpScale and CoordSpace would start at 0 rather than 1.
    ''' </summary>
    Public Sub New()
        DrawEngineElements = True
        SrcRect = RectangleF.Empty
        UpScale = 1
        CoordSpace = 1
    End Sub

    Public Property DrawEngineElements As Boolean
    Public Property SrcRect As RectangleF
    Public Property Image As Image
    Public Property IsVector As Boolean
    Public Property UpScale As Double
    Public Property MemoryStream As MemoryStream
    Public Property ViewInfo As ViewEventArgs
    Public Property CoordSpace As Integer

End Class
