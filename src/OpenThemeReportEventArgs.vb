Imports System
Imports System.Windows.Forms

''' <summary>
''' 	The Argument-Class for the OnOpenThemaReport
''' </summary>
<CLSCompliantAttribute(True)> _
Public Class OpenThemeReportEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Starts as Nothing; the form must be assigned before handlers use it.
    ''' </summary>
    Property Form As Form

End Class
