Imports TORTERIO.XMLStructure.XMLDocument
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects
Imports TORTERIO.TORTERIOCollections
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments
Imports TORTERIO.XMLStructure
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Interface which has to be implemented for a Plug-In
''' </summary>
<System.CLSCompliant(True)> _
Public Interface IPlugIn
    ''' <summary>
    ''' Gibt die PlugInManaer an der das Plugin angemeldet ist
    ''' </summary>
    Property PlugInManager() As PlugInManager

    ''' <summary>
    ''' Gibt die Form an in der plugIn untergebracht ist
    ''' </summary>
    Property ContainerForm() As System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as MenuStrip, so only a Windows Forms MenuStrip can be assigned here, not an older
    ''' MainMenu.
    ''' </summary>
    Property ContainerFormMenu() As System.Windows.Forms.MenuStrip

    ''' <summary>
    ''' Typed as the DockPanel Suite IDockContent interface, so any object implementing it can be
    ''' assigned, not only a Form.
    ''' </summary>
    Property DockingForm() As WeifenLuo.WinFormsUI.Docking.IDockContent

    ''' <summary>
    ''' Gibt an ob das Fenster geschlossen werden kann
    ''' </summary>
    Function ShutDownPlugIn() As Boolean


    ''' <summary>
    ''' Wird beim Einladen aufgerufen, bevor Form mit showDialog aufgerufen aufgerufen wird
    ''' </summary>
    Sub InitializeContainerForm()


    ''' <summary>
    ''' Gibt beim Initialisieren das Grundel, ContainerForm,IPlugInManager und XMLDocument mit
    ''' Zusätzlich soll anhand vom alten und neuem Dokument alle Elemente und soweit möglich auch die Eigenschaften von einem zum anderen 
    ''' Übernommen werden
    ''' </summary>
    Function InitializePlugIn(ByVal GraphDoc As ISHGDocument, ByVal CurrXMLDoc As XMLDoc) As Boolean

    ''' <summary>
    ''' Wird ausgeführt im IPlugInManaer sobald die Selection geändert wurde. In Elements stehen die neuen markierten Elemente drinn.
    ''' Davon sollten die Namen von den Elementen in die TextBox übergeben werden.
    ''' </summary>
    ''' <param name="Elements"> Markierte Elemente seit lezter Veränderung </param>
    Sub SelectedGraphElementsChanged(ByVal Elements As TORTERIOHashArrayList)

    ''' <summary>
    ''' Wird ausgeführt im IPlugInManaer sobald das ausgeschwählte Dokument geändert wurde.
    ''' In dannach sollte ein Refresh in der ganzen Applikation ausgeführt werden.
    ''' Mit GraphDocChanged sollte das Dokument in allen Applikationen übergeben werden
    ''' </summary>
    Sub GraphDocChanged(ByVal GraphDoc As ISHGDocument)
    ''' <summary>
    ''' Wird ausgeführt im IPlugInManaer sobald das ausgeschwählte Dokument geändert wurde.
    ''' In dannach sollte ein Refresh in der ganzen Applikation ausgeführt werden.
    ''' Mit XMLDocChanged sollte das Dokument in allen Applikationen übergeben werden
    ''' </summary>
    Sub XMLDocChanged(ByVal CurrXMLDoc As XMLDoc)


    ''' <summary>
    ''' Gibt die geforderete Information zurück oder nothing
    ''' </summary>
    ''' <param name="Key">Name nach dem wir suchen</param>
    ''' <param name="Queried">Wer will das wissen</param>
    ''' <param name="sender">Sender der Nachricht, Leerer String für PlugIn</param>
    Function QueryInformation(ByVal Key As String, ByVal Queried As String, sender As String) As Object
    ''' <summary>
    ''' Erhalt die Information welche vom PlugInmanaer geschickt wurde
    ''' </summary>
    ''' <param name="Receiver">Empfänger</param>
    ''' <param name="Sender">Sender der Nachricht, Leerer String für PlugInManaer</param>
    Sub PublishInformation(ByVal Receiver As String, Sender As String, ByVal Key As String, ByVal Data As Object)
    ''' <summary>
    ''' Wird ausgeführt im IPlugInManaer sobald die Daten vom Collector verändert wurden.
    ''' </summary>
    Sub CollectedDataChanged(sender As Object)

    ''' <summary>
    ''' Typdescriptor kann hier vorbereitet werden (z.B. ReadOnly gesetzt werden), erst nachher wird SelectedObject gesetzt
    ''' </summary>
    ''' <remarks>Wird im PlugInManager ausgeführt</remarks>
    Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As TORTERIOTypeDescriptor)
    ''' <summary>
    ''' Sub wird ausgeführt im IPlugInManaer nachdem die Eigenschaften von einem Element geändert wurden.
    ''' </summary>
    Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As TORTERIOTypeDescriptor)

    ''' <summary>
    ''' Event das vom PlugIn geworfen wird, sobald das PlugIn geschlossen worden ist.
    ''' Dieses wird im PlugInMaanager ausgewertet, wo dann die Variabel, welche auf das PlugIn verweist auf Nothing geschtzt werden.
    ''' Dies ist sehr wichtig für einen ordentliche Speicherwirtschaft
    ''' </summary>
    Event PlugInClosed As PlugInClosedHandler

    ''' <summary>
    ''' Raised by the plug-in to report an error. The handler receives only the plug-in as sender,
    ''' so no error details travel with the event.
    ''' </summary>
    Event PlugInError As PlugInErrorHandler

End Interface

''' <summary>
''' Interface which has to be implemented for a Plug-In
''' </summary>
Public Interface IPluginExtended
    Inherits IPlugIn

    ''' <summary>
    ''' Gibt die Form an in der plugIn untergebracht ist
    ''' </summary>
    Property PlugInContainer As PlugInContainer
End Interface

''' <summary>
''' Represents the property grid.
''' </summary>
Public Interface IPropertyGrid

    ''' <summary>
    ''' Single and multiple selection are both part of the contract, so an implementer has to accept
    ''' either form of selection.
    ''' </summary>
    Property SelectedObject As Object
    Property SelectedObjects As Object()

    ''' <summary>
    ''' If you need to set cell required value in methods Get/SetValue of the TORTERIOPropertyDescriptor
    ''' then you need to check is it the baseElement and set this property. This property will
    ''' reset to nothing after grid show this element.
    ''' </summary>
    Property SelectedBaseElement As Object

    ''' <summary>
    ''' Takes no arguments, so the grid is told only that the drawing changed, not what changed.
    ''' </summary>
    Sub DrawingChanged()
End Interface

''' <param name="sender">Verweis auf PlugIn</param>
<System.CLSCompliant(True)> _
Public Delegate Sub PlugInClosedHandler(ByVal sender As IPlugIn)

''' <summary>
''' Has the same signature as PlugInClosedHandler but is a separate delegate type. A delegate
''' instance of one type cannot be assigned to an event of the other.
''' </summary>
<System.CLSCompliant(True)> _
Public Delegate Sub PlugInErrorHandler(ByVal sender As IPlugIn)
