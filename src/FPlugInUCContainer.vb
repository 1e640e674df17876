Imports System.Windows.Forms

Public Class FPlugInUCContainer

    Public Sub New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
    End Sub

    Private pPlugIn As PlugInContainer

    ''' <summary>
    ''' Verweis auf den PlugInContainer.
    ''' </summary>
    Public Property PlugIn() As PlugInContainer
        Get
            Return pPlugIn
        End Get
        Set(ByVal Value As PlugInContainer)
            ' The Info menu shows its name and description.
            pPlugIn = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes directly, without the prompt or plug-in shutdown that FDockContentTemplate performs.
    ''' </summary>
    Private Sub mnuClose_Click(sender As Object, e As EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        MsgBox(pPlugIn.PlugInName + vbCrLf + pPlugIn.PlugInDescription, MsgBoxStyle.Information, "Info")
    End Sub
End Class
