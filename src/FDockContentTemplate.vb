Imports WeifenLuo.WinFormsUI.Docking
Imports System.Windows.Forms
Imports System.Drawing


Public Class FDockContentTemplate

#Region "Fields"
    Private pPlugIn As PlugInContainer
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Thementest"

    Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property
#End Region

    Public Property PlugIn() As PlugInContainer
        Get
            Return pPlugIn
        End Get
        Set(ByVal Value As PlugInContainer)
            pPlugIn = Value
        End Set
    End Property

    ''' <summary>
    ''' Ändert den Text in Tab und Titel und setzt den ToolTipText.
    ''' </summary>
    Public Overloads Property TabText() As String
        Get
            Return MyBase.TabText
        End Get
        Set(ByVal Value As String)
            MyBase.TabText = Value
            MyBase.ToolTipText = MyBase.Text
        End Set
    End Property
    ''' <summary>
    ''' Formular FormClosing event. Bei Benutzeraktion und Einverständnis: Entladen des Moduls
    ''' und Schließen des FDockContentTemplate-Formular.
    ''' </summary>
    Private Sub FDockContentTemplate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is handled; other close reasons skip both the prompt and the plug-in
        ' shutdown.
        If e.CloseReason = CloseReason.UserClosing Then
            If PropertyService.Get("RKVView.Core.CloseModuleNachfrage", True) Then
                If MsgBox("Wollen Sie die Erweiterung " + Me.TabText + " wirklich schließen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    If PlugIn IsNot Nothing AndAlso PlugIn.PlugIn IsNot Nothing Then
                        ' A False result from the shutdown cancels the close. Without a plug-in
                        ' instance, as behind a LazyLoad placeholder, the window simply closes.
                        If PlugIn.PlugIn.ShutDownPlugIn() = False Then e.Cancel = True
                    End If
                Else
                    e.Cancel = True
                End If
            Else
                If PlugIn IsNot Nothing AndAlso PlugIn.PlugIn IsNot Nothing Then
                    ' Without the prompt, a False result from the shutdown cancels the close too.
                    If PlugIn.PlugIn.ShutDownPlugIn() = False Then e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Korrigiert den Font-Scaling-Fall.
    ''' </summary>
    ''' <param name="sp">SplitContainer, der korrigiert wird.</param>
    Public Sub FixSplitContainer(sp As SplitContainer)
        Dim factor As Single
        Using G As Graphics = Me.CreateGraphics
            ' Only DpiX is compared, so at 96 DPI nothing changes.
            If G.DpiX = 96 Then Exit Sub
            If sp.Orientation = Orientation.Vertical Then
                factor = G.DpiX / 96
            Else
                factor = G.DpiY / 96
            End If
        End Using
        If sp.FixedPanel = FixedPanel.Panel1 Then
            ' Example at 144 DPI: factor 144 / 96 = 1.5, so a distance of 100 becomes 150. With
            ' FixedPanel.None nothing changes.
            sp.SplitterDistance = CInt(sp.SplitterDistance * factor)
        ElseIf sp.FixedPanel = FixedPanel.Panel2 Then
            Dim panelSize As Integer, scaledPanelSize As Integer
            If sp.Orientation = Orientation.Vertical Then
                panelSize = sp.Panel2.ClientSize.Width
            Else
                panelSize = sp.Panel2.ClientSize.Height
            End If
            scaledPanelSize = CInt(panelSize * factor)
            ' Panel2 keeps its scaled size: a width of 100 grows to 150 at factor 1.5, so the
            ' splitter moves 50 toward Panel1.
            sp.SplitterDistance -= (scaledPanelSize - panelSize)
        End If
    End Sub

End Class
