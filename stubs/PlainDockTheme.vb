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
    End Sub
End Class
