Imports System.IO
Imports WeifenLuo.WinFormsUI.Docking

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the host's part: a main form with a themed DockPanel and a PlugInManager on a new folder.
''' </summary>
Public Module Host

    Public Function NewManager(Optional folder As String = Nothing) As PlugInManager
        Dim form As New Form
        Dim dock As New DockPanel With {.Dock = DockStyle.Fill, .Theme = New PlainDockTheme}
        form.Controls.Add(dock)
        form.Show()
        Return New PlugInManager(If(folder, NewFolder()), form, dock, New Dictionary(Of String, String))
    End Function

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "PlugInLibTests", Guid.NewGuid.ToString)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' What LogHandler wrote to the console while the action ran.
    ''' </summary>
    Public Function CaptureConsole(action As Action) As String
        Dim previous As TextWriter = Console.Out
        Dim output As New StringWriter
        Console.SetOut(output)
        Try
            action()
        Finally
            Console.SetOut(previous)
        End Try
        Return output.ToString
    End Function

    ''' <summary>
    ''' A container for a plug-in class of this test assembly, as LoadPlugIns registers it.
    ''' </summary>
    Public Function NewContainer(Of T As IPlugIn)(manager As PlugInManager, Optional lazyLoad As Boolean = False) As PlugInContainer
        Dim info As PlugInInfoAttribute = DirectCast(Attribute.GetCustomAttribute(GetType(T), GetType(PlugInInfoAttribute)), PlugInInfoAttribute)
        Return New PlugInContainer(GetType(T).Assembly, GetType(T).FullName, info.PlugInName, info.PlugInDesc, info.Dockable, info.ServicePlugIn, lazyLoad, manager)
    End Function

    ''' <summary>
    ''' Runs the action and answers the message box it shows with the given button, as a user
    ''' would. Returns the box's caption and text, or Nothing when the action showed none.
    ''' </summary>
    Public Function AnswerMessageBox(answer As DialogResult, action As Action) As String
        Dim shown As String = Nothing
        Dim clicker As New Timer With {.Interval = 50}
        AddHandler clicker.Tick, Sub()
                                     For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If box.GetType.Name = "MessageBoxForm" AndAlso box.DialogResult = DialogResult.None Then
                                             Dim text As Reflection.FieldInfo = box.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                             shown = box.Text & ": " & CStr(text.GetValue(box))
                                             box.DialogResult = answer
                                         End If
                                     Next
                                 End Sub
        clicker.Start()
        Try
            action()
        Finally
            clicker.Dispose()
        End Try
        Return shown
    End Function
End Module

''' <summary>
''' The test's security provider: read access to the names it is given, none to others.
''' </summary>
Public Class TestSecurityProvider
    Implements Secure.Interface.ISecurityProvider

    Private ReadOnly m_Allowed As String()

    Public Sub New(ParamArray allowed As String())
        m_Allowed = allowed
    End Sub

    Public Function GetInheritedSecPolicy(name As String) As Secure.Interface.ISecurityPolicy Implements Secure.Interface.ISecurityProvider.GetInheritedSecPolicy
        Return New Policy(m_Allowed.Contains(name))
    End Function

    Private Class Policy
        Implements Secure.Interface.ISecurityPolicy
        Private ReadOnly m_Read As Boolean

        Public Sub New(read As Boolean)
            m_Read = read
        End Sub

        Public ReadOnly Property AllowRead As Boolean Implements Secure.Interface.ISecurityPolicy.AllowRead
            Get
                Return m_Read
            End Get
        End Property

        Public ReadOnly Property AllowWrite As Boolean Implements Secure.Interface.ISecurityPolicy.AllowWrite
            Get
                Return False
            End Get
        End Property
    End Class
End Class

''' <summary>
''' One plug-in folder for the whole run, loaded once: LoadPlugIns skips assemblies already loaded.
''' It holds the plug-ins of tests/PlugIns and files that are no assembly: one under a name that
''' LoadPlugIns deletes, one under an excluded name, one under the name of a loaded assembly.
''' </summary>
Public Class PlugInFolderFixture
    Public Shared ReadOnly NoAssemblies As String() = {"Kaputt.dll", "PlugInLib.dll", "EPPlus.dll", "TORTERIOStubs.dll"}
    Public ReadOnly Manager As PlugInManager
    Public ReadOnly Loaded As Boolean
    Public ReadOnly Log As String

    Public Sub New()
        Dim folder As String = NewFolder()
        For Each dll As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PlugIns"), "*.dll")
            File.Copy(dll, Path.Combine(folder, Path.GetFileName(dll)))
        Next
        For Each name As String In NoAssemblies
            File.WriteAllText(Path.Combine(folder, name), "keine Assembly")
        Next
        Manager = NewManager(folder)
        Manager.SecurityProvider = New TestSecurityProvider("Freigegeben")
        Dim result As Boolean
        Log = CaptureConsole(Sub() result = Manager.LoadPlugIns())
        Loaded = result
    End Sub
End Class

<CollectionDefinition("PlugIn-Ordner")>
Public Class PlugInFolderCollection
    Implements ICollectionFixture(Of PlugInFolderFixture)
End Class
