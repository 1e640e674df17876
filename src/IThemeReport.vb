' Contract for a report bound to a data source, with a read-only flag, property-change
' notification, and paired handlers and events for value changes.
Option Explicit On
Option Strict On
Imports System.ComponentModel

Public Interface IThemeReport
    Inherits INotifyPropertyChanged

    Property DataSource As Object

    Property IsReadOnly As Boolean

    ''' <summary>
    ''' Both handler signatures match the two events below, so either method can be attached to its
    ''' event directly.
    ''' </summary>
    Sub OnThemeReportValueChanged(sender As Object, e As ThemeReportValueChangedEventArgs)
    Sub OnPropertiesValueChanged(sender As Object, e As ThemeReportPropertiesValueChangedEventArgs)

    Event ThemeReportValueChanged As EventHandler(Of ThemeReportValueChangedEventArgs)
    Event PropertiesValueChanged As EventHandler(Of ThemeReportPropertiesValueChangedEventArgs)

End Interface
