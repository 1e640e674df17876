' Stand-in for the host program's services LogHandler, PropertyService and SessionService, which no
' registry serves. They stand in the global namespace, so the library's files find them without
' Imports. LogHandler writes to the console and shows no dialog.

''' <summary>
''' Writes the host's log lines to the console.
''' </summary>
Public NotInheritable Class LogHandler

    Public Shared Sub LogDebug(source As Type, message As String)
        Write("DEBUG", source, message, Nothing)
    End Sub

    Public Shared Sub LogError(source As Type, message As String, Optional ex As Exception = Nothing)
        Write("ERROR", source, message, ex)
    End Sub

    ''' <summary>
    ''' The host shows this error to the user; here it is written like LogError.
    ''' </summary>
    Public Shared Sub ShowError(source As Type, message As String, ex As Exception)
        Write("ERROR", source, message, ex)
    End Sub

    Private Shared Sub Write(level As String, source As Type, message As String, ex As Exception)
        Dim line As String = String.Format("{0} {1}: {2}", level, source.Name, message)
        If ex IsNot Nothing Then line &= " (" & ex.Message & ")"
        Console.WriteLine(line)
    End Sub
End Class

''' <summary>
''' The host's settings: values by key, with a default for a key that was never set.
''' </summary>
Public NotInheritable Class PropertyService
    Private Shared ReadOnly m_Values As New Dictionary(Of String, Object)

    Public Shared Function [Get](Of T)(key As String, defaultValue As T) As T
        SyncLock m_Values
            If m_Values.ContainsKey(key) Then Return CType(m_Values(key), T)
        End SyncLock
        Return defaultValue
    End Function

    Public Shared Function [Get](key As String) As String
        Return [Get](key, String.Empty)
    End Function

    Public Shared Sub [Set](Of T)(key As String, value As T)
        SyncLock m_Values
            m_Values(key) = value
        End SyncLock
    End Sub
End Class

''' <summary>
''' Values of the running session, which modules pass to each other by key.
''' </summary>
Public NotInheritable Class SessionService
    Private Shared ReadOnly m_Values As New Dictionary(Of String, Object)

    Public Shared Sub [Set](key As String, value As Object)
        SyncLock m_Values
            m_Values(key) = value
        End SyncLock
    End Sub

    ''' <summary>
    ''' Nothing for a key that was never set.
    ''' </summary>
    Public Shared Function [Get](key As String) As Object
        SyncLock m_Values
            If m_Values.ContainsKey(key) Then Return m_Values(key)
        End SyncLock
        Return Nothing
    End Function
End Class
