' A module that loads only when the security provider allows "Freigegeben".

<SecurityInfo("Freigegeben")>
<PlugInInfo("Freigegebenes Modul", True, "")>
Public Class AllowedModule
    Inherits AbstractPlugInUC
End Class
