Imports System.IO

''' <summary>
''' The programs that help starts are replaced by scripts that write down where they were started
''' and with what: the online address (here a local folder, whose files Mono's shell starts) and
''' HH.exe in %SystemRoot%.
''' </summary>
Public Class HelpTests

    ''' <summary>
    ''' Writes a shell script that appends its working directory and arguments to file.txt, makes it
    ''' executable with chmod, and returns the path of that record file.
    ''' </summary>
    Private Shared Function FakeProgram(file As String) As String
        Dim record As String = file & ".txt"
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "echo ""$(pwd) $*"" >> """ & record & """" & vbLf)
        Process.Start("chmod", "+x """ & file & """").WaitForExit()
        Return record
    End Function

    ''' <summary>
    ''' The program runs in its own process, so this polls every 50 ms for up to 10 seconds. If no
    ''' record appears, ReadAllText throws and the test fails.
    ''' </summary>
    Private Shared Function Started(record As String) As String
        Dim until As Date = Now.AddSeconds(10)
        While Not IO.File.Exists(record) AndAlso Now < until
            Threading.Thread.Sleep(50)
        End While
        Return IO.File.ReadAllText(record).Trim()
    End Function

    <Fact>
    Public Sub ShowHelpOpensTheOnlineAddressThroughTheShell()
        ' The help URL setting is restored to the value OnlineHelpURL held before the test.
        Dim previous As String = PlugInManager.OnlineHelpURL
        Dim url As String = NewFolder() & "/"
        PropertyService.Set("RKVView.Core.HelpUrl", url)
        Try
            Assert.Equal(url, PlugInManager.ConvertCHMtoWebUrl("ms-its:hilfesystem.chm"))
            ' A chm link without a topic maps to the base address. With a topic,
            ' "::/topics/einleitung.htm#teil" becomes "Einleitung/Einleitung?id=teil".
            Assert.Equal(url & "Einleitung/Einleitung?id=teil", PlugInManager.ConvertCHMtoWebUrl("ms-its:hilfesystem.chm::/topics/einleitung.htm#teil"))

            Dim chapter As String = FakeProgram(url & "Kapitel")
            PlugInManager.ShowHelp("Kapitel")
            Assert.NotEmpty(Started(chapter))
            Dim topic As String = FakeProgram(url & "Einleitung/Einleitung?id=teil")
            ' A ms-its link passed as the second argument is converted the same way before it is
            ' opened.
            PlugInManager.ShowHelp(Nothing, CObj("ms-its:hilfesystem.chm::/topics/einleitung.htm#teil"))
            Assert.NotEmpty(Started(topic))
        Finally
            PropertyService.Set("RKVView.Core.HelpUrl", previous)
        End Try
    End Sub

    <Fact>
    Public Sub ShowHelpWithAHelpFileReportsItMissingOrStartsTheViewerInItsFolder()
        Dim helpFolder As String = NewFolder()
        Dim windows As String = NewFolder()
        Dim record As String = FakeProgram(Path.Combine(windows, "HH.exe"))
        PropertyService.Set("RKVView.Core.HelpPath", helpFolder)
        ' HH.exe is looked for under SystemRoot, so pointing that variable here starts the script
        ' instead.
        Environment.SetEnvironmentVariable("SystemRoot", windows)
        Try
            ' With no Hilfe.chm in the HelpPath folder, the missing-file message is expected.
            Dim missing As String = AnswerMessageBox(DialogResult.OK, Sub() PlugInManager.ShowHelp(Nothing, "Hilfe.chm", HelpNavigator.Topic, "ms-its:Hilfe.chm::/a.htm"))
            Assert.Contains("Hilfedatei konnte nicht gefunden werden!", missing)

            IO.File.WriteAllText(Path.Combine(helpFolder, "Hilfe.chm"), "")
            ' The leading backslash still finds the file in HelpPath. No message is shown, and the
            ' record shows the viewer started in helpFolder with the ms-its link as its argument.
            Assert.Null(AnswerMessageBox(DialogResult.OK, Sub() PlugInManager.ShowHelp(Nothing, "\Hilfe.chm", HelpNavigator.Topic, "ms-its:Hilfe.chm::/a.htm")))
            Assert.Equal(helpFolder & " ms-its:Hilfe.chm::/a.htm", Started(record))
        Finally
            PropertyService.Set("RKVView.Core.HelpPath", String.Empty)
            Environment.SetEnvironmentVariable("SystemRoot", Nothing)
        End Try
    End Sub
End Class
