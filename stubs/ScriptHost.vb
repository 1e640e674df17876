' Stand-in for the host's script engine TORTERIO.Scripting.Irony, which no registry serves: a
' script host that knows the language it was made for and runs nothing.

Namespace TORTERIO.Scripting.Irony

    Public Class ScriptHost

        Public Enum ScriptLanguage
            EzScript
        End Enum

        Private ReadOnly m_Language As ScriptLanguage

        Public Sub New(language As ScriptLanguage)
            m_Language = language
        End Sub

        Public ReadOnly Property Language As ScriptLanguage
            Get
                Return m_Language
            End Get
        End Property
    End Class

End Namespace
