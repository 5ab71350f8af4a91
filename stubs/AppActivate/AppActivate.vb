''' <summary>
''' STAND-IN for Visual Basic's AppActivate(title), whose Mono version throws "Process ... was not
''' found" here. It is compiled into the plug-in, whose unqualified AppActivate call finds this
''' module before Microsoft.VisualBasic's. It activates the X window with that exact title through
''' xdotool and, like the original, throws ArgumentException when there is none.
''' </summary>
Module AppActivateStandIn

    Public Sub AppActivate(ByVal Title As String)
        Dim pattern As String = "^" & Text.RegularExpressions.Regex.Escape(Title) & "$"
        Dim xdotool As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & pattern & """ windowactivate") With {.UseShellExecute = False})
        xdotool.WaitForExit()
        If xdotool.ExitCode <> 0 Then Throw New ArgumentException("Process '" & Title & "' was not found.")
    End Sub

End Module
