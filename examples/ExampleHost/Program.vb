Imports System.IO
Imports WeifenLuo.WinFormsUI.Docking
Imports TORTERIO.PlugInLib

''' <summary>
''' The host's part: a main form with a DockPanel, a PlugInManager on the plug-in folder, every
''' module docked.
''' </summary>
Module Program

    <STAThread>
    Sub Main()
        Dim mainForm As New Form With {.Text = "Beispiel-Host", .Size = New Size(900, 600)}
        Dim dockPanel As New DockPanel With {.Dock = DockStyle.Fill, .Theme = New PlainDockTheme}
        mainForm.Controls.Add(dockPanel)

        ' A folder of its own beside the program: LoadPlugIns deletes listed files from its folder.
        Dim plugInFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PlugIns")
        Dim manager As New PlugInManager(plugInFolder, mainForm, dockPanel, New Dictionary(Of String, String))
        manager.LoadPlugIns()
        For Each container As PlugInContainer In manager.PlugIns.Values
            If Not container.ServicePlugIn Then manager.LoadInDockContent(container)
        Next

        Application.Run(mainForm)
    End Sub
End Module
