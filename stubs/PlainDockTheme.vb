' Stand-in for a DockPanelSuite theme package, which no registry serves: DockPanelSuite 3.1.1 shows
' no DockContent until DockPanel.Theme is set, and its own DefaultTheme is internal. This theme
' takes the factories of that DefaultTheme, made by reflection, and draws nothing of its own.

Imports System.Reflection
Imports WeifenLuo.WinFormsUI.Docking

Public Class PlainDockTheme
    Inherits ThemeBase

    Public Sub New()
        Dim defaultType As Type = GetType(DockPanel).Assembly.GetType("WeifenLuo.WinFormsUI.Docking.DefaultTheme", True)
        Dim defaultTheme As ThemeBase = DirectCast(Activator.CreateInstance(defaultType, True), ThemeBase)
        For Each factory As PropertyInfo In GetType(DockPanelExtender).GetProperties()
            If factory.CanWrite Then factory.SetValue(Extender, factory.GetValue(defaultTheme.Extender, Nothing), Nothing)
        Next
        Extender.AutoHideStripFactory = New HiddenAutoHideStripFactory(Extender.AutoHideStripFactory)
    End Sub

    ''' <summary>
    ''' The default auto-hide strip shows no tabs, but it covers the whole panel and leaves the
    ''' windows docked to a side visible only through its window region, which Mono ignores. So it
    ''' stays hidden.
    ''' </summary>
    Private Class HiddenAutoHideStripFactory
        Implements DockPanelExtender.IAutoHideStripFactory

        Private ReadOnly m_Factory As DockPanelExtender.IAutoHideStripFactory

        Public Sub New(factory As DockPanelExtender.IAutoHideStripFactory)
            m_Factory = factory
        End Sub

        Public Function CreateAutoHideStrip(panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Dim strip As AutoHideStripBase = m_Factory.CreateAutoHideStrip(panel)
            strip.Visible = False
            AddHandler strip.VisibleChanged, Sub() strip.Visible = False
            Return strip
        End Function
    End Class
End Class
