Imports TORTERIO.PlugInLib

''' <summary>
''' The sample plug-in: a module that the example host docks in its main window.
''' </summary>
<PlugInInfo("Beispielmodul", True, "Ein Modul, das der Beispiel-Host andockt")>
Public Class SampleModule
    Inherits AbstractPlugInUC

    Public Sub New()
        Controls.Add(New Label With {.Text = "Hallo vom Beispielmodul", .AutoSize = True})
    End Sub
End Class
