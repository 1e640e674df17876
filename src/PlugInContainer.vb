Option Explicit On
Option Strict On

Imports System.Reflection
Imports WeifenLuo.WinFormsUI.Docking 'DockPanelSuite.2.11.03\lib\net45

''' <summary>
''' Diese Klasse umfasst alle wichtigen Informationen für ein eingebundenes PlugIn, die darüber hinaus im
''' laufenden System Verwendung finden.
''' </summary>

<CLSCompliant(True)> Public Class PlugInContainer


    Private m_Assembly As Assembly

    Private m_AssemblyFile As String

    Private m_FullTypeName As String

    Private m_PlugInName As String

    Private m_TabName As String

    Private m_PlugInDesc As String
    Private m_PlugInManager As PlugInManager
    Private m_DockAble As Boolean
    Private m_ServicePlugIn As Boolean = False
    Private m_PersistString As GetPersistStringCallback
    Private m_LazyLoad As Boolean
    Private m_PlugInInst As IPlugIn
    Private m_Icon As Object

    'Finds Icon -> Performance relevante Info
    Private Shared m_GetIconTime As Double

    ''' <summary>
    ''' Dieser Konstruktor legt die wichtigsten Informationen zu einem PlugIn durch das Werfen eines Delegates aus.
    ''' </summary>
    Public Sub New(ByVal PlugIn As Assembly, ByVal FullTypeName As String, ByVal PlugInName As String, ByVal PlugInDesc As String, ByVal DockAble As Boolean, ByVal tServicePlugin As Boolean, ByVal lazyLoad As Boolean, ByVal tPlugInManager As PlugInManager)


        m_Assembly = PlugIn
        ' A Nothing assembly throws here. For an assembly loaded from bytes, Location is an empty
        ' string.
        m_AssemblyFile = PlugIn.Location

        m_FullTypeName = FullTypeName
        m_PlugInManager = tPlugInManager
        m_PlugInName = PlugInName
        m_PlugInDesc = PlugInDesc
        m_DockAble = DockAble
        m_ServicePlugIn = tServicePlugin

        ' The persist string is the full type name. A renamed or moved plug-in type no longer
        ' matches layouts stored under the old name.
        m_PersistString = AddressOf GetPersistPlugInName
        m_LazyLoad = lazyLoad
    End Sub

    ''' <summary>
    ''' Nothing until CreatePlugIn runs, and again after ClearPlugIn.
    ''' </summary>
    ReadOnly Property PlugIn As IPlugIn
        Get
            Return m_PlugInInst
        End Get
    End Property

    ''' <summary>
    ''' Assembly der darunter liegenden Assemblydatei DLL/EXE.
    ''' </summary>
    ReadOnly Property PlugInAssembly() As Assembly
        Get
            Return m_Assembly
        End Get
    End Property

    ''' <summary>
    ''' Assebmly der darunter liegenden Assemblydatei als String.
    ''' </summary>
    ReadOnly Property AssemblyFile() As String
        Get
            Return m_AssemblyFile
        End Get
    End Property

    ''' <summary>
    ''' Vollständiger Typname des gefundenen PlugIns. Z.B.
    ''' Application.Main, EnergieEx.Main
    ''' </summary>
    ReadOnly Property FullTypeName As String
        Get
            Return m_FullTypeName
        End Get
    End Property

    ''' <summary>
    ''' Name des PlugIns, wie es z.B. in XML definiert ist.
    ''' </summary>
    ReadOnly Property PlugInName() As String
        Get
            Return m_PlugInName
        End Get
    End Property

    ''' <summary>
    ''' Falls am Init-Node ein anderer Tabname angegeben wird, so wird dieser hier verwendet, ansonsten der
    ''' PlugInName.
    ''' </summary>
    Property TabName() As String
        Get
            ' In VB a Nothing string equals String.Empty, so a tab name that was never set also
            ' falls back to PlugInName.
            Return CStr(IIf(m_TabName = String.Empty, PlugInName, m_TabName))
        End Get
        Set(ByVal Value As String)
            m_TabName = Value
        End Set
    End Property

    ''' <summary>
    ''' Beschreibung eines PlugIn wie sie im PlugIn abgespeichert ist.
    ''' </summary>
    ReadOnly Property PlugInDescription() As String
        Get
            Return m_PlugInDesc
        End Get
    End Property

    ''' <summary>
    ''' Icon wie es im PlugIn abgespeichert ist.
    ''' </summary>
    ReadOnly Property Icon() As Object
        Get
            ' The icon found is kept, so a bitmap gets one icon handle, not a new one on every read.
            ' Without an icon every read opens the resources again.
            Dim t0 As Double = DateAndTime.Timer
            If m_Icon Is Nothing Then m_Icon = GetResourceIcon()
            Icon = m_Icon
            ' The total is Shared, so it sums over all containers. The debug line shows that
            ' running total, not the time of this call.
            m_GetIconTime += (DateAndTime.Timer - t0)
            System.Diagnostics.Debug.Print("PlugInIcon - LoadTime: " & m_GetIconTime.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Gibt an, ob das PlugIn in ein Dock-Fenster eingebettet werden kann.
    ''' </summary>
    ReadOnly Property DockAble As Boolean
        Get
            Return m_DockAble
        End Get
    End Property

    ''' <summary>
    ''' Gibt an, ob es sich um ein ServicePlugIn handelt, welches initial gestartet wird.
    ''' </summary>
    ReadOnly Property ServicePlugIn() As Boolean
        Get
            Return m_ServicePlugIn
        End Get
    End Property

    ReadOnly Property PersistString() As GetPersistStringCallback
        Get
            Return m_PersistString
        End Get
    End Property

    ReadOnly Property LazyLoad() As Boolean
        Get
            Return m_LazyLoad
        End Get
    End Property

    Private Function GetResourceIcon() As Object
        Try

            Dim resourceNames As String() = m_Assembly.GetManifestResourceNames()

            Dim resourceName As String = "TORTERIOPlugIn." & PlugInName & ".Resources"
            Dim resourceNameFromResources As String = "TORTERIOPlugIn.Resources"
            Dim oRM As System.Resources.ResourceManager = Nothing

            ' The shared base name is checked first, so an assembly with both resources uses the
            ' shared one. Manifest names carry the ".resources" suffix and ResourceManager base
            ' names do not. For example, PlugInName "Energie" needs the entry
            ' "TORTERIOPlugIn.Energie.Resources.resources".
            If resourceNames.Contains(resourceNameFromResources & ".resources") Then
                oRM = New System.Resources.ResourceManager(resourceNameFromResources, m_Assembly)
            ElseIf resourceNames.Contains(resourceName & ".resources") Then
                oRM = New System.Resources.ResourceManager(resourceName, m_Assembly)
            End If

            If Not oRM Is Nothing Then
                Dim obj As Object = oRM.GetObject("PlugInIcon")
                ' "PlugInIcon" takes precedence over an entry named after the plug-in.
                If obj Is Nothing Then obj = oRM.GetObject(PlugInName)
                If TypeOf obj Is Drawing.Bitmap Then
                    Dim bmp As Drawing.Bitmap = DirectCast(obj, Drawing.Bitmap)
                    Dim Icon As Drawing.Icon = Drawing.Icon.FromHandle(bmp.GetHicon)
                    Return Icon
                Else
                    ' Non-bitmap entries, such as a stored Icon or Nothing, are passed through
                    ' unchanged, which is why the property is typed Object.
                    Return obj
                End If

            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' This fallback opens the per-plug-in resources without checking the manifest list.
            ' Any failure here ends in Nothing, so the Icon property never throws.
            Try
                Dim oRM As New Resources.ResourceManager("TORTERIOPlugIn." & PlugInName & ".Resources", m_Assembly)
                Dim obj As Object = oRM.GetObject("PlugInIcon")
                If obj Is Nothing Then obj = oRM.GetObject(PlugInName)
                If TypeOf obj Is Drawing.Bitmap Then
                    Dim bmp As Drawing.Bitmap = DirectCast(obj, Drawing.Bitmap)
                    Dim Icon As Drawing.Icon = Drawing.Icon.FromHandle(bmp.GetHicon)
                    Return Icon
                Else
                    Return obj
                End If
            Catch ex2 As Exception
                Return Nothing
            End Try
        End Try

        Return Nothing

    End Function

    Public Enum DockAlignEnum
        Left
        Right
    End Enum

    Function CreatePlugIn() As IPlugIn

        Dim t0 As Double = DateAndTime.Timer
        ' CreateInstance needs a public parameterless constructor. DirectCast throws
        ' InvalidCastException when the type does not implement IPlugIn, and that happens before
        ' the container is registered below.
        Dim obj As IPlugIn = DirectCast(m_Assembly.CreateInstance(m_FullTypeName), IPlugIn)
        ' One entry per PlugInName. A repeated call replaces the earlier entry, and every call
        ' builds a new instance, so m_PlugInInst holds only the latest.
        If m_PlugInManager.LoadedPlugIns.ContainsKey(m_PlugInName) Then
            m_PlugInManager.LoadedPlugIns.Remove(m_PlugInName)
        End If
        m_PlugInManager.LoadedPlugIns.Add(m_PlugInName, Me)
        m_PlugInInst = obj

        obj.PlugInManager = m_PlugInManager
        If TypeOf obj Is IPluginExtended Then DirectCast(obj, IPluginExtended).PlugInContainer = Me
        AddHandler obj.PlugInClosed, Sub(sender As IPlugIn) m_PlugInManager.PlugInClosed(Me, sender)

        LogHandler.LogDebug(GetType(PlugInContainer), "PlugIn CreateTime (" & m_FullTypeName & "): " & DateAndTime.Timer - t0)
        Return obj

    End Function

    ''' <summary>
    ''' Only the instance reference is dropped; the entry in LoadedPlugIns stays.
    ''' </summary>
    Sub ClearPlugIn()

        m_PlugInInst = Nothing

    End Sub

    Private Function GetPersistPlugInName() As String

        Return m_FullTypeName

    End Function

End Class
