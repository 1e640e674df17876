' Holds a single public string constant used as a localization key.
Imports TORTERIO_Localization

Public Class LocalizationucHeader

#Region "Localization ID's"
    Public Const Button__cmdReports = "TORTERIO.PlugInLib.ucHeader.Button$cmdReports"
#End Region

End Class
