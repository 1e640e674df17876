' Holds the shared keys and small types that plugins and the host window use to address each
' other: names for message senders, UI extension points, configuration entries and session values,
' plus an enum of viewer modes. It also holds a trace logger that does nothing, two EventArgs
' classes that carry changed report data, and the attribute a plugin class uses to declare its
' name, description, docking, service-start order and lazy loading. The string values are the keys
' themselves. Editing a value's text changes the key, while renaming a member does not. Only the
' attribute keeps per-instance state; the rest is constants and shared fields.
Option Explicit On
Option Strict On

Imports WeifenLuo.WinFormsUI.Docking
''' <summary>
''' Acts as a container for the nested key sets, so callers write Infrastructure.Configs.X or
''' Infrastructure.SessionValues.Y. Its only direct member is the constant below.
''' </summary>
Public Class Infrastructure

    ''' <summary>
    ''' As a Const, this text is compiled into every assembly that references it. Changing the value
    ''' therefore takes effect in a consumer only after that consumer is rebuilt.
    ''' </summary>
    Public Const GlobalPluginPublishAddress As String = "Plugin_Global_Publish_Address"

    ''' <summary>
    ''' Addressiert die Anwendungen bzw. Container/Plugins. Diese können wieder beliebig unterteilt sein z.B. nach
    ''' TORTERIOCad.LegendManager usw. Der Empfänger erhält als SenderID der Publish-Message die Info woher die Message
    ''' kam.
    ''' </summary>
    Public Structure SessionSender

        ''' <summary>
        ''' Message geht von den Druckfunktionen des RKVView aus
        ''' </summary>
        Const RKVView_PrintWindow As String = "RKVView_PrintWindow"
        ''' <summary>
        ''' Has the same text as RKVView_ViewerDoc further down, so a receiver that gets this sender
        ''' ID cannot tell those two constants apart.
        ''' </summary>
        Const RKVView_Main As String = "RKVView_Main"

        ''' <summary>
        ''' Public mit dieser SessionSenderID ist der SenderModul des Hauptfensters vom RKVView, welches die
        ''' Viewerdoc steuert
        ''' </summary>
        Const RKVView_ViewerDoc As String = "RKVView_Main"

        ''' <summary>
        ''' A VB Structure must declare at least one instance field or event; constants and Shared
        ''' members do not count. This unused field is what lets the structure compile.
        ''' </summary>
        Private i As Integer

    End Structure

    ''' <summary>
    ''' Enthält fixe Werte welche im Hauptfenster hinzugefügt werden.
    ''' </summary>
    Public Structure ExtensionPoints
        ''' <summary>
        ''' These keys are Shared fields, not constants. They are read from this assembly at run
        ''' time and can be reassigned by any code. The dotted text names a window and then a region
        ''' inside it.
        ''' </summary>
        Public Shared RKVView_MainMenu As String = "RKVView.MainMenu"
        Public Shared RKVView_StatusStrip As String = "RKVView.StatusStrip"
        Public Shared RKVView_MainToolbarContainer As String = "RKVView.MainToolbarContainer"
        Public Shared RKVView_ViewerContextMenu As String = "RKVView.ViewerContextMenu"
        ''' <summary>
        ''' The four FileLinkContainer keys share one prefix and differ only in the last segment:
        ''' Link, Appointment, Preview and Main.
        ''' </summary>
        Public Shared RKVView_FileLinkContainer_Link As String = "RKVView.FileLinkContainer.Link"
        Public Shared RKVView_FileLinkContainer_Appointment As String = "RKVView.FileLinkContainer.Appointment"
        Public Shared RKVView_FileLinkContainer_Preview As String = "RKVView.FileLinkContainer.Preview"
        Public Shared RKVView_FileLinkContainer_Main As String = "RKVView.FileLinkContainer.Main"
        ''' <summary>
        ''' ViewerDoc and PropertyDoc each get a main-window key and a key for their tool area.
        ''' </summary>
        Public Shared RKVView_ViewerDoc_MainWindow As String = "RKVView.ViewerDoc.MainWindow"
        Public Shared RKVView_ViewerDoc_ToolContainer As String = "RKVView.ViewerDoc.ToolContainer"
        Public Shared RKVView_PropertyDoc_MainWindow As String = "RKVView.PropertyDoc.MainWindow"
        Public Shared RKVView_PropertyDoc_Toolstrip As String = "RKVView.PropertyDoc.Toolstrip"
        ''' <summary>
        ''' Same purpose as the field in SessionSender: it gives the structure the instance member
        ''' it needs in order to compile.
        ''' </summary>
        Private dummy As Integer
    End Structure

    ''' <summary>
    ''' Configuration keys follow the pattern area.module.setting. Like ExtensionPoints, they are
    ''' assignable Shared fields rather than constants.
    ''' </summary>
    Public Structure Configs
        ''' <summary>
        ''' The first six Tuerschilder keys describe one printer setup: paper size in two keys,
        ''' paper source by name and by kind, orientation and paper name.
        ''' </summary>
        Public Shared RKVView_Tuerschilder_Printer_PaperWidth As String = "RKVView.Tuerschilder.Printer.PaperWidth"
        Public Shared RKVView_Tuerschilder_Printer_PaperHeight As String = "RKVView.Tuerschilder.Printer.PaperHeight"
        Public Shared RKVView_Tuerschilder_Printer_PaperSourceName As String = "RKVView.Tuerschilder.Printer.PaperSourceName"
        Public Shared RKVView_Tuerschilder_Printer_PaperSourceKind As String = "RKVView.Tuerschilder.Printer.PaperSourceKind"
        Public Shared RKVView_Tuerschilder_Printer_Landscape As String = "RKVView.Tuerschilder.Printer.Landscape"
        Public Shared RKVView_Tuerschilder_Printer_PaperName As String = "RKVView.Tuerschilder.Printer.PaperName"
        Public Shared RKVView_Tuerschilder_AusgabeDlg_GrobVersionen As String = "RKVView.Tuerschilder.AusgabeDlg.GrobVersionen"

        ''' <summary>
        ''' The two Liegenschaftsmanagement keys are a drawing-group setting and a root folder for
        ''' drawings.
        ''' </summary>
        Public Shared RKVView_Liegenschaftsmanagement_DrawingGroups As String = "RKVView.Liegenschaftsmanagement.DrawingGroups"
        Public Shared RKVView_Liegenschaftsmanagement_DrawingRootFolder As String = "RKVView.Liegenschaftsmanagement.DrawingRootFolder"

        ''' <summary>
        ''' These keys are the document server path, a separate verify path, an on/off switch for
        ''' using the server, and a timeout.
        ''' </summary>
        Public Shared RKVView_Documents_DocServerPath As String = "RKVView.Documents.DocServerPath"
        Public Shared RKVView_Documents_DocServerVerifyPath As String = "RKVView.Documents.DocServerVerifyPath"
        Public Shared RKVView_Documents_UseDocServer As String = "RKVView.Documents.UseDocServer"
        Public Shared RKVView_Documents_Timeout As String = "RKVView.Documents.Timeout"

        Public Shared RKVView_DockPanel_ShowOnlyActiveDocumentCaption As String = "RKVView.DockPanel.ShowOnlyActiveDocumentCaption"
        ''' <summary>
        ''' Enthält die Einstellung bezüglich des ShadowCopy Mechanismus, sprich es können
        ''' Dlls ausgetauscht werden, während die Anwendung läuft.
        ''' </summary>
        Public Shared RKVView_Core_ShadowCopy As String = "RKVView.Core.ShadowCopy"
        Public Shared RKVView_Web_RootURL As String = "RKVView.Web.RootURL"

        ''' <summary>
        ''' The general printing keys repeat the paper-source pair of the Tuerschilder block and add
        ''' a printer name.
        ''' </summary>
        Public Shared RKVView_Printing_Printer_Name As String = "RKVView.Printing.Printer.Name"
        Public Shared RKVView_Printing_Printer_PaperSourceName As String = "RKVView.Printing.Printer.PaperSourceName"
        Public Shared RKVView_Printing_Printer_PaperSourceKind As String = "RKVView.Printing.Printer.PaperSourceKind"

        ''' <summary>
        ''' Definiert jetzt nur mehr das Formateinstellung des internen Spoolings von Objektinformationen.
        ''' </summary>
        Public Shared RKVView_Core_BinaryFormat As String = "RKVView.Core.BinaryFormat"

        ''' <summary>
        ''' The two Core keys here sit next to BinaryFormat and ShadowCopy above, in the same Core
        ''' area.
        ''' </summary>
        Public Shared RKVView_Core_CompressFiles As String = "RKVView.Core.CompressFiles"
        Public Shared RKVView_ServerLinks_DestPath As String = "RKVView.ServerLinks.DestPath"

        ''' <summary>
        ''' Unlike the keys around it, this key's text puts the module DataCollector directly under
        ''' the root.
        ''' </summary>
        Public Shared RKVView_DataCollector_PublishDefaultObjectProperties As String = "RKVView.DataCollector.PublishDefaultObjectProperties"

        ''' <summary>
        ''' These two keys belong together: one holds a template and one an update switch for that
        ''' template.
        ''' </summary>
        Public Shared RKVView_Baudokumentation_360DokumentationTemplate As String = "RKVView.Baudokumentation.360DokumentationTemplate"

        Public Shared RKVView_Baudokumentation_Update360Template As String = "RKVView.Baudokumentation.Update360Template"


        ''' <summary>
        ''' The BelegMan keys keep underscores and upper case inside their last segment, so their
        ''' text has to be copied exactly.
        ''' </summary>
        Public Shared RKVView_BelegMan_AlternativeAPColumnStyle As String = "RKVView.BelegMan.AlternativeAPColumnStyle"


        Public Shared RKVView_BelegMan_APPublish_QRR_ARBEITSPLATZ As String = "RKVView.BelegMan.APPublish_QRR_ARBEITSPLATZ"


        ''' <summary>
        ''' Required instance member so that the structure compiles; it is never used.
        ''' </summary>
        Private dummy As Integer

    End Structure

    ''' <summary>
    ''' The session keys use underscores rather than dots. Most are string constants, but two of
    ''' them are Boolean constants and not keys at all.
    ''' </summary>
    Public Structure SessionValues

        Public Const FMSTree_SelectedNode As String = "FMSTree_SelectedNode"
        Public Const FMSTree_DoubleClickedNode As String = "FMSTree_DoubleClickedNode"
        ''' <summary>
        ''' This is a Boolean switch, not a key. Because it is a Const, callers compile in the value
        ''' False, so changing it only affects code that is rebuilt.
        ''' </summary>
        Public Const FMSTree_LoadStartPage As Boolean = False

        ''' <summary>
        ''' The PropertyColor_Set keys name settings of the property colouring: property selection,
        ''' sum, category, visibility filters, defaults and printing.
        ''' </summary>
        Public Const PropertyColor_SetColorProperty As String = "PropertyColor_SetColorProperty"
        Public Const PropertyColor_ClearPropertyList As String = "PropertyColor_ClearPropertyList"
        Public Const PropertyColor_SetColoringOnOff As String = "PropertyColor_SetColoringOnOff"
        Public Const PropertyColor_SetSumProperty As String = "PropertyColor_SetSumProperty"
        Public Const PropertyColor_SetAktCategory As String = "PropertyColor_SetAktCategory"
        Public Const PropertyColor_SetAktProperty As String = "PropertyColor_SetAktProperty"
        Public Const PropertyColor_SetShowUsed As String = "PropertyColor_SetShowUsed"
        Public Const PropertyColor_SetShowEmpty As String = "PropertyColor_SetShowEmpty"
        Public Const PropertyColor_SetDefaultSum As String = "PropertyColor_SetDefaultSum"

        Public Const PropertyColor_SetPrintFullColor As String = "PropertyColor_SetPrintFullColor"
        Public Const PropertyColor_SetShowOptionalFields As String = "PropertyColor_SetShowOptionalFields"
        Public Const PropertyColor_SetDrawLegend As String = "PropertyColor_SetDrawLegend"
        Public Const PropertyColor_SetShowCount As String = "PropertyColor_SetShowCount"

        ''' <summary>
        ''' The legend keys cover size, margins (an overall distance plus left/right and
        ''' top/bottom), column count, font, placement, background, alignment, title and scale.
        ''' </summary>
        Public Const PropertyColor_Legend_SetDefault As String = "PropertyColor_Legend_SetDefault"
        Public Const PropertyColor_Legend_Width As String = "PropertyColor_Legend_Width"
        Public Const PropertyColor_Legend_Height As String = "PropertyColor_Legend_Height"
        Public Const PropertyColor_Legend_Distance As String = "PropertyColor_Legend_Distance"
        Public Const PropertyColor_Legend_Distance_LR As String = "PropertyColor_Legend_Distance_LR"
        Public Const PropertyColor_Legend_Distance_TB As String = "PropertyColor_Legend_Distance_TB"
        Public Const PropertyColor_Legend_ColumnValueCount As String = "PropertyColor_Legend_ColumnValueCount"
        Public Const PropertyColor_Legend_Font As String = "PropertyColor_Legend_Font"
        Public Const PropertyColor_Legend_Position As String = "PropertyColor_Legend_Position"
        Public Const PropertyColor_Legend_Orientation As String = "PropertyColor_Legend_Orientation"
        Public Const PropertyColor_Legend_Background_Color As String = "PropertyColor_Legend_Background_Color"
        Public Const PropertyColor_Legend_Background_Show As String = "PropertyColor_Legend_Background_Show"
        Public Const PropertyColor_Legend_TextAlign As String = "PropertyColor_Legend_TextAlign"
        Public Const PropertyColor_Legend_ViewWindow As String = "PropertyColor_Legend_ViewWindow"
        Public Const PropertyColor_Legend_ShowTitle As String = "PropertyColor_Legend_ShowTitle"
        Public Const PropertyColor_Legend_Scale As String = "PropertyColor_Legend_Scale"

        ''' <summary>
        ''' The three Annotate keys select a schema, switch annotation on or off, and set the active
        ''' annotation.
        ''' </summary>
        Public Const Annotate_SetSelectedSchema As String = "Annotate_SetSelectedSchema"
        Public Const Annotate_SetAnnotateOnOff As String = "Annotate_SetAnnotateOnOff"
        Public Const Annotate_SetActiveAnnotate As String = "Annotate_SetActiveAnnotate"

        ''' <summary>
        ''' Wird im RKVView Fenster gesetzt und von PlanMan ausgelesen.
        ''' </summary>
        Public Const RKVView_Print_WindowOpen As String = "RKVView_Print_WindowOpen"

        ''' <summary>
        ''' Wird vom Planmanager gesetzt, um anzuzeigen, ob die Komponenten im RKVView in der 
        ''' richtigen Zusammensetzung gerendert werden.
        ''' </summary>
        Public Const RKVView_Print_Refresh As String = "RKVView_Print_Refresh"

        ''' <summary>
        ''' Bedingt anzeige Plankopf: Über die Fühler ein Session Object gesendet werden, mit
        ''' Infos zum Plankopf des aktuell zu visualisierenden Plans. Dieses ist nur in der Darstellung
        ''' durch Abhängikeit der Verfassersystemes ersichtlich (falls Feld auf dem Plan verwendet wird)
        ''' </summary>
        Public Const RKVView_Print_PlkProperties As String = "RKVView_Print_PlkProperties"

        ''' <summary>
        ''' Enthält den aktuellen Plankopf, wenn das RKVView 'Visualisieren - Plankopf' verwendet wird
        ''' </summary>
        Public Const RKVView_Print_Plk As String = "RKVView_Print_Plk"

        ''' <summary>
        ''' Für die bedingte Anzeige der Felder abhängig vom Plankopfverfasser: Aktueller Plandatensatz und
        ''' Verfasser des Plans.
        ''' Enthält einen Array mit zwei Werten: 1. Plankopfverfasser-> Konstanten aus PlanManagerLib.AgentType
        '''                                      2. TORTERIOCad_Plankopf_ Dataset
        ''' </summary>
        Public Const RKVView_Print_PlkProperties_Verfasser As String = "RKVView_Print_PlkProperties_Verfasser"

        ''' <summary>
        ''' Enthält die PropertiesNamen und die Values in Delimited Form (vergleiche DWFDataSet)
        ''' </summary>
        Public Const RKVView_Print_PlkCurrent_Liegenschaft As String = "RKVView_Print_PlkCurrent_Liegenschaft"
        ''' <summary>
        ''' Objekt and Geschoss follow the Liegenschaft key with the same RKVView_Print_PlkCurrent_
        ''' prefix.
        ''' </summary>
        Public Const RKVView_Print_PlkCurrent_Objekt As String = "RKVView_Print_PlkCurrent_Objekt"
        Public Const RKVView_Print_PlkCurrent_Geschoss As String = "RKVView_Print_PlkCurrent_Geschoss"

        ''' <summary>
        ''' This is the base key; the keys that follow append one field name to it, such as LiegID,
        ''' DWFName, DWGPath, Format or Adresse.
        ''' </summary>
        Public Const RKVView_Print_PlkCurrent As String = "RKVView_Print_PlkCurrent"
        Public Const RKVView_Print_PlkCurrent_LiegID As String = "RKVView_Print_PlkCurrent_LiegID"
        Public Const RKVView_Print_PlkCurrent_DWFName As String = "RKVView_Print_PlkCurrent_DWFName"
        Public Const RKVView_Print_PlkCurrent_DWGPath As String = "RKVView_Print_PlkCurrent_DWGPath"
        Public Const RKVView_Print_PlkCurrent_Format As String = "RKVView_Print_PlkCurrent_Format"
        Public Const RKVView_Print_PlkCurrent_DWFLetzteAenderung As String = "RKVView_Print_PlkCurrent_DWFLetzteAenderung"
        Public Const RKVView_Print_PlkCurrent_Adresse As String = "RKVView_Print_PlkCurrent_Adresse"
        Public Const RKVView_Print_PlkCurrent_Plandarstellung As String = "RKVView_Print_PlkCurrent_Plandarstellung"
        Public Const RKVView_Print_PlkCurrent_Objektname As String = "RKVView_Print_PlkCurrent_Objektname"

        ''' <summary>
        ''' These keys describe the current viewer state: the foreground plugin or document, the
        ''' current plan, the view and edit modes, and whether a mobile device is used.
        ''' </summary>
        Public Const RKVView_Plugin_Foreground As String = "RKVView_Plugin_Foreground"
        Public Const RKVView_ViewerDoc_Foreground As String = "RKVView_ViewerDoc_Foreground"
        Public Const RKVView_ViewerDoc_CurrentPlan As String = "RKVView_ViewerDoc_CurrentPlan"
        Public Const RKVView_ViewerDoc_ViewMode As String = "RKVView_ViewerDoc_ViewMode"
        Public Const RKVView_ViewerDoc_GraphEditMode As String = "RKVView_ViewerDoc_GraphEditMode"
        Public Const RKVView_MobileDevice As String = "RKVView_MobileDevice"

        ''' <summary>
        ''' Wird verwendet, um bezüglich des Infosystems eine Funktion anzuzeigen, die als (Web-)Application implementiert ist.
        ''' Dies bedeutet, es ist immer ein Coordinator zuständig, der, falls es von den Informationen her notwendig ist,
        ''' selber ausgeführt wird.
        ''' </summary>
        Public Const example As String = "RKVView_Printing_WindowOpen"

        ''' <summary>
        ''' From here on, each key starts with the name of a module followed by an action, such as
        ''' Select, Set or Show.
        ''' </summary>
        Public Const LIEGUERBERSICHT_Select_FMSTree_LiegFolder As String = "LIEGUERBERSICHT_Select_FMSTree_LiegFolder"

        Public Const Auftrag_SetAuftragEdit As String = "Auftrag_SetAuftragEdit"

        Public Const Doc_SetDocEdit As String = "Doc_SetDocEdit"

        Public Const Umw_ShowRechtsregister As String = "Umw_ShowRechtsregister"
        Public Const EnergieEx_ShowZaehler As String = "EnergieEx_ShowZaehler"

        Public Const Abfall_ShowSummenEingabe As String = "Abfall_ShowSummenEingabe"

        Public Const LIGInv_ShowQuartal As String = "LIGInv_ShowQuartal"

        Public Const Projekt_ShowProjekt As String = "Projekt_ShowProjekt"


        ''' <summary>
        ''' Brand and Alarm each have a single Show key.
        ''' </summary>
        Public Const Brand_ShowEigenkontrolle As String = "Brand_ShowEigenkontrolle"
        Public Const Alarm_ShowAlarm As String = "Alarm_ShowAlarm"


        Public Const ProzessDokumente_ShowVertrag As String = "ProzessDokumente_ShowVertrag"

        ''' <summary>
        ''' The DOX positioning keys report three states: positioning in progress, element removed
        ''' and element updated.
        ''' </summary>
        Public Const DOX_ElementPositioning_IsPositioning As String = "DOX_ElementPositioning_IsPositioning"
        Public Const DOX_ElementPositioning_ElementRemoved As String = "DOX_ElementPositioning_ElementRemoved"
        Public Const DOX_ElementPositioning_ElementUpdated As String = "DOX_ElementPositioning_ElementUpdated"

        ''' <summary>
        ''' The FOTODOK keys carry a positioned element, a document ID and two paths, one for normal
        ''' photos and one for 360 photos, plus a navigation request.
        ''' </summary>
        Public Const FOTODOK_ElementPositioning_ElementPositioned As String = "FOTODOK_ElementPositioning_ElementPositioned"
        Public Const FOTODOK_MangelFotoPositioningDocID As String = "FOTODOK_MangelFotoPositioningDocID"
        Public Const FOTODOK_MangelFotoPositioningPath As String = "FOTODOK_MangelFotoPositioningPath"
        Public Const FOTODOK_Mangel360FotoPositioningPath As String = "FOTODOK_Mangel360FotoPositioningPath"

        Public Const FOTODOK_GoToMangel As String = "FOTODOK_GoToMangel"

        ''' <summary>
        ''' Like FMSTree_LoadStartPage, this is a Boolean Const (here True) that is compiled into
        ''' callers. It is not a session key.
        ''' </summary>
        Public Const DataCollector_EnablePropFormat As Boolean = True

        Public Const DOX_SelectInTree As String = "DOX_SelectInTree"

        ''' <summary>
        ''' The DOX highlight keys come in pairs: all entries and the active entries.
        ''' </summary>
        Public Const DOX_DataHighlight_Entries As String = "DOX_DataHighlight_Entries"

        Public Const DOX_DataHighlight_ActiveEntries As String = "DOX_DataHighlight_ActiveEntries"

        Public Const DOX_SymbolRepresentations As String = "DOX_SymbolRepresentations"

        ''' <summary>
        ''' These three keys ask a module to select one specific item: a member, a property ID or a
        ''' norm.
        ''' </summary>
        Public Const PersMain_SelectSpecificMember As String = "PersMain_SelectSpecificMember"

        Public Const Objektmanagement_SelectSpecificLiegID As String = "Objektmanagement_SelectSpecificLiegID"

        Public Const FLMan_SelectedNorm As String = "FLMan_SelectedNorm"

        ''' <summary>
        ''' Unused instance field; it keeps the structure valid in VB.
        ''' </summary>
        Private i As Integer

    End Structure

    ''' <summary>
    ''' Für die zur Verfügung stehenden ViewModes
    ''' </summary>
    Public Enum ViewModes
        ''' <summary>
        ''' Select is a VB keyword, so it needs brackets. Values count from zero in order: Select 0,
        ''' Pan 1, Zoom 2, ZoomRect 3, FitToWindow 4. Inserting or reordering members changes these
        ''' numbers.
        ''' </summary>
        [Select]
        Pan
        Zoom
        ZoomRect
        FitToWindow
    End Enum

End Class

''' <summary>
''' Dieser Dummy implementiert die minimalsten Funktionen des DBTrace Logs.
''' </summary>
Public Class DBTraceDummy
    Implements IDBTrace

    ''' <summary>
    ''' The overload that takes a data source ignores every argument and returns at once, so with
    ''' this class no log entry is written.
    ''' </summary>
    Public Sub WriteLog(ds As TORTERIO.XMLStructure.TORTERIODataSource, UID As Integer, AppName As String, SubAppName As String, Msg As String, Context As String, ContextInfo As String, Optional EncodeContextInfo As Boolean = True) Implements IDBTrace.WriteLog
        'Nothing.
    End Sub

    ''' <summary>
    ''' The DbConnection overload is just as empty. Together, the two overloads cover both WriteLog
    ''' members of IDBTrace.
    ''' </summary>
    Public Sub WriteLog(cn As System.Data.Common.DbConnection, UID As Integer, AppName As String, SubAppName As String, Msg As String, Context As String, ContextInfo As String, Optional EncodeContextInfo As Boolean = True) Implements IDBTrace.WriteLog
        'Nothing.
    End Sub
End Class

''' <summary>
''' Carries a report name and the rows that belong to it to a handler of a value-changed event.
''' </summary>
Public Class ThemeReportValueChangedEventArgs
    Inherits EventArgs

    Public Property Name As String
    ''' <summary>
    ''' The constructor stores the caller's sequence itself. If it is a lazy query, each enumeration
    ''' by a handler runs that query again.
    ''' </summary>
    Public Property Rows As IEnumerable(Of DataRow)
    Public Sub New(ByVal name As String, ByVal rows As IEnumerable(Of DataRow))
        Me.Name = name
        Me.Rows = rows
    End Sub
End Class

''' <summary>
''' Describes one changed property of one element: which element, which property, and the new value.
''' </summary>
Public Class ThemeReportPropertiesValueChangedEventArgs
    Inherits EventArgs

    Public Property ElementId As String
    Public Property PropertyName As String
    ''' <summary>
    ''' Typed as Object, so a handler has to check or cast the value to the type it expects.
    ''' </summary>
    Public Property PropertyValue As Object
    ''' <summary>
    ''' The parameter name fills PropertyName and value fills PropertyValue; the argument order is
    ''' element ID, name, value.
    ''' </summary>
    Public Sub New(elementId As String, ByVal name As String, value As Object)
        Me.ElementId = elementId
        Me.PropertyName = name
        Me.PropertyValue = value
    End Sub

End Class

''' <summary>
''' Can only be placed on classes. With the AttributeUsage defaults, a class takes at most one
''' instance, and derived classes inherit it.
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class PlugInInfoAttribute
    Inherits Attribute
    Implements ITypeHostAttribute

    'Holds value for the PlugInName which is used in the FMS-Tree
    Private m_PlugInName As String

    'Holds value for the PlugInDesc which can be used within the PlugIn-Manager to show a context related description
    Private m_PlugInDesc As String

    'Holds value for the Dockable whether the PlugIn can be embedded into a DockPanel or not
    Private m_Dockable As Boolean = False


    ''' <summary>
    ''' Stays False unless a constructor with the ServicePlugIn parameter is used.
    ''' </summary>
    Private m_ServicePlugIn As Boolean = False

    ''' <summary>
    ''' Default order text, kept when no constructor supplies an order.
    ''' </summary>
    Private m_ServicePlugInOrder As String = "xxxxxx"

    ''' <summary>
    ''' Starts as the default order plus an underscore and a new GUID, for example six x's, "_" and
    ''' 36 GUID characters, 43 in all. Reflection builds new attribute instances on each retrieval,
    ''' so this value differs between reads even for the same class.
    ''' </summary>
    Private m_ServicePlugInOrderUnique As String = "xxxxxx" & "_" & Guid.NewGuid.ToString

    ''' <summary>
    ''' Only the six-argument constructor sets this; in every other case it stays False.
    ''' </summary>
    Private m_LazyLoad As Boolean = False

    ''' <summary>
    ''' No constructor sets this; it stays Nothing until HostingType is assigned.
    ''' </summary>
    Private m_Type As Type

    'Property to access the PlugInName
    Property PlugInName() As String
        Get
            Return Me.m_PlugInName
        End Get
        Set(ByVal Value As String)
            m_PlugInName = Value
        End Set
    End Property

    'Property to access the PlugInDescription
    Property PlugInDesc() As String
        Get
            Return Me.m_PlugInDesc
        End Get
        Set(ByVal Value As String)
            m_PlugInDesc = Value
        End Set
    End Property

    'Property to access the PlugInDockAble
    Property Dockable() As Boolean
        Get
            Return Me.m_Dockable
        End Get
        Set(ByVal Value As Boolean)
            m_Dockable = Value
        End Set
    End Property

    'Gets whether the PlugIn should be initialized at start.
    Property ServicePlugIn() As Boolean
        Get
            Return Me.m_ServicePlugIn
        End Get
        Set(ByVal Value As Boolean)
            m_ServicePlugIn = Value
        End Set
    End Property

    ''' <summary>
    ''' Every write rebuilds ServicePlugInOrderUnique, so this setter is the only way the unique
    ''' value changes after construction.
    ''' </summary>
    Property ServicePlugInOrder() As String
        Get
            Return m_ServicePlugInOrder
        End Get
        Set(ByVal Value As String)
            m_ServicePlugInOrder = Value
            ' Each assignment draws a fresh GUID. Setting the same order twice, or on two plugins,
            ' still gives different unique values that share the order as a prefix.
            m_ServicePlugInOrderUnique = m_ServicePlugInOrder & "_" & Guid.NewGuid.ToString
        End Set
    End Property

    ''' <summary>
    ''' Read-only. Through the setter above it always begins with the current order and an
    ''' underscore.
    ''' </summary>
    ReadOnly Property ServicePlugInOrderUnique() As String
        Get
            Return m_ServicePlugInOrderUnique
        End Get
    End Property

    ''' <summary>
    ''' Read-only, so it cannot be given as a named argument in attribute syntax. Only the
    ''' positional lazyLoad argument can set it.
    ''' </summary>
    ReadOnly Property LazyLoad() As Boolean
        Get
            Return m_LazyLoad
        End Get
    End Property

    ''' <summary>
    ''' Read-write, unlike LazyLoad, so it can be set as a named attribute argument or assigned
    ''' after the attribute has been retrieved.
    ''' </summary>
    Public Property HostingType As Type Implements ITypeHostAttribute.HostingType
        Set(value As Type)
            m_Type = value
        End Set
        Get
            Return m_Type
        End Get
    End Property

    ''' <summary>
    ''' This is the full form. Every other constructor leaves one or more trailing settings at their
    ''' defaults.
    ''' </summary>
    Sub New(ByVal PlugInName As String, ByVal DockAble As Boolean, ByVal PlugInDesc As String, ByVal ServicePlugIn As Boolean, ByVal ServicePlugInOrder As String, ByVal lazyLoad As Boolean)

        m_PlugInName = PlugInName
        m_PlugInDesc = PlugInDesc
        m_Dockable = DockAble
        m_ServicePlugIn = ServicePlugIn
        ' Goes through the property instead of the field, so the unique value is rebuilt from the
        ' supplied order and not left based on the default text.
        Me.ServicePlugInOrder = ServicePlugInOrder
        m_LazyLoad = lazyLoad
    End Sub

    ''' <summary>
    ''' Same as the six-argument form but without lazyLoad, so LazyLoad stays False.
    ''' </summary>
    Sub New(ByVal PlugInName As String, ByVal DockAble As Boolean, ByVal PlugInDesc As String, ByVal ServicePlugIn As Boolean, ByVal ServicePlugInOrder As String)
        m_PlugInName = PlugInName
        m_PlugInDesc = PlugInDesc
        m_Dockable = DockAble
        m_ServicePlugIn = ServicePlugIn
        ' Uses the property for the same reason as the full constructor: it keeps
        ' ServicePlugInOrderUnique in step with the order.
        Me.ServicePlugInOrder = ServicePlugInOrder
    End Sub
    ''' <summary>
    ''' No order is given here, so the order stays at the default text and the unique value keeps
    ''' the one from the field initializer.
    ''' </summary>
    Sub New(ByVal PlugInName As String, ByVal DockAble As Boolean, ByVal PlugInDesc As String, ByVal ServicePlugIn As Boolean)
        m_PlugInName = PlugInName
        m_PlugInDesc = PlugInDesc
        m_Dockable = DockAble
        m_ServicePlugIn = ServicePlugIn
    End Sub
    ''' <summary>
    ''' ServicePlugIn and LazyLoad stay False here, and the order keeps its default.
    ''' </summary>
    Sub New(ByVal PlugInName As String, ByVal DockAble As Boolean, ByVal PlugInDesc As String)
        m_PlugInName = PlugInName
        m_PlugInDesc = PlugInDesc
        m_Dockable = DockAble
    End Sub
    ''' <summary>
    ''' Only name and description are set; Dockable, ServicePlugIn and LazyLoad all stay False.
    ''' </summary>
    Sub New(ByVal PlugInName As String, ByVal PlugInDesc As String)
        m_PlugInName = PlugInName
        m_PlugInDesc = PlugInDesc
    End Sub

End Class
