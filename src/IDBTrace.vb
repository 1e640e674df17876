' Two WriteLog overloads take identical user, application, message and context arguments,
' differing only in their target: a DbConnection or a TORTERIODataSource.
Imports TORTERIO.XMLStructure

Public Interface IDBTrace

    Sub WriteLog(cn As Data.Common.DbConnection, UID As Integer, AppName As String, SubAppName As String, Msg As String, Context As String, ContextInfo As String, Optional EncodeContextInfo As Boolean = True)
    Sub WriteLog(ds As TORTERIODataSource, UID As Integer, AppName As String, SubAppName As String, Msg As String, Context As String, ContextInfo As String, Optional EncodeContextInfo As Boolean = True)

End Interface
