''' <summary>
''' The deskbar plug-in: what it tells the deskbar, and the handover of a query to the program.
''' </summary>
Public Class PluginTests

    ReadOnly QueryFile As String = Plugins & "gdxdeskbar_query"
    ReadOnly PathNote As String = Plugins & "gdxdeskbar_path.txt"

    <Fact>
    Public Sub TitleAndOutputType_AreTheProgramsNameAndBrowser()
        Dim plugin As New Global.GDXDeskbar.GDXDeskbar.GDX
        Assert.Equal("Google Desktop Extreme", plugin.Title())
        Assert.Equal(OutputType.BROWSER, plugin.GetOutputType())
    End Sub

    ''' <summary>
    ''' The deskbar host example, run as its own process as the deskbar is: what it printed.
    ''' </summary>
    Function RunHost(ByVal query As String) As String()
        ' Its output goes to a file: the program that it starts keeps what it inherits open.
        Dim output As String = Path.GetTempFileName()
        Dim host As Process = Process.Start("sh", "-c ""mono '" & Root & "/stubs/DeskbarHost/bin/Debug/net48/DeskbarHost.exe' " & query & " > '" & output & "'""")
        Assert.True(host.WaitForExit(30000))
        Return File.ReadAllLines(output)
    End Function

    Function Xdotool(ByVal args As String) As String
        Dim info As New ProcessStartInfo("xdotool", args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Dim p As Process = Process.Start(info)
        Dim output As String = p.StandardOutput.ReadToEnd().Trim
        p.WaitForExit()
        Thread.Sleep(300)
        Return output
    End Function

    <Fact>
    Public Sub Run_StartsTheProgramOrBringsItForwardWithTheQuery()
        ' The program is started as a user starts it; the one in this process would share its title.
        StopProgram()
        StartGds()
        Dim bin As String = Root & "/002_GoogleDesktopExtreme/src/bin/Debug/net48/"
        If Directory.Exists(bin & Environment.UserName) Then Directory.Delete(bin & Environment.UserName, True)
        File.WriteAllText(PathNote, Root & "/start.sh")
        Try
            Assert.Equal({"Google Desktop Extreme", "BROWSER", "report 2026"}, RunHost("report 2026"))
            Assert.True(WaitFor(Function() Process.GetProcessesByName("Google Desktop Extreme").Length = 1, 20))
            Assert.True(WaitFor(Function() Not File.Exists(QueryFile), 20))
            ' Running: the deskbar has the focus, then the program is brought forward.
            Assert.True(WaitFor(Function() Xdotool("search --onlyvisible --name ""Results$"" windowactivate --sync getactivewindow getwindowname").EndsWith("Results")))
            Assert.Equal("budget", RunHost("budget").Last)
            Assert.True(WaitFor(Function() Not File.Exists(QueryFile), 20))
            Assert.Equal(1, Process.GetProcessesByName("Google Desktop Extreme").Length)
        Finally
            For Each p As Process In Process.GetProcessesByName("Google Desktop Extreme")
                p.Kill()
            Next
        End Try
        WaitFor(Function() Process.GetProcessesByName("Google Desktop Extreme").Length = 0)
        File.WriteAllText(PathNote, "/nowhere/Google Desktop Extreme.exe")
        Assert.Equal("GDX Launch Error", RunHost("budget").Last)
        File.Delete(PathNote)
    End Sub

    <Fact>
    Public Sub Run_ReportsAQueryThatCannotBeWritten()
        File.Delete(QueryFile)
        Directory.CreateDirectory(QueryFile)
        Try
            Assert.Equal("Error Sending Query", New Global.GDXDeskbar.GDXDeskbar.GDX().Run("budget", OutputType.BROWSER))
            Assert.Contains("gdxdeskbar_query", File.ReadAllText(Plugins & "gdxdeskbar_error"))
        Finally
            Directory.Delete(QueryFile)
        End Try
    End Sub

End Class
