' A module that loads only when the security provider allows "Gesperrt".

<SecurityInfo("Gesperrt")>
<PlugInInfo("Gesperrtes Modul", True, "")>
Public Class RefusedModule
    Inherits AbstractPlugInUC
End Class
