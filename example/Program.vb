' The library's example: the host's part creates the Visual Studio stand-in from stubs/, then the
' library is used as a caller would, and each command that reached the add-in is printed.
Imports wingdbAutomationAPI

Module Program

    Sub Main()
        Dim vs = VisualStudioStandIn.VisualStudioStandIn.WithAddin()

        Dim engine As New WinGDBEngine(vs.Dte)
        Console.WriteLine("isValid: " & engine.isValid())

        Dim preferences = engine.getPreferences()
        preferences.setDefaultDebuggerPath("/usr/bin/gdb")
        preferences.setAlwaysUseSSHAgent(True)
        preferences.setTCPKeepAlivePeriod(30)

        Dim properties = engine.getProjectProperties("App")
        properties.setTargetType(WinGDBProperties.ETargetType.TARGET_EMBEDDED_LINUX)
        properties.setBuildHostLogin("dev@buildhost")
        properties.setStopInMain(True)

        Console.WriteLine("buildProject: """ & engine.buildProject("App", False) & """")
        vs.Answer = "TRUE"
        Console.WriteLine("isBuildRunning: " & engine.isBuildRunning())

        For Each sent In vs.Commands
            Console.WriteLine(sent.Name & " " & sent.Arguments)
        Next
    End Sub

End Module
