' One short test for each job in JOBS.md, then the rules the jobs rest on. Every call goes
' through WinGDBEngine as a caller joins it, and is checked at the add-in's command target.
Imports wingdbAutomationAPI

Public Class EngineTests

    Private ReadOnly vs As VisualStudioStandIn.VisualStudioStandIn = VisualStudioStandIn.VisualStudioStandIn.WithAddin()
    Private ReadOnly engine As New WinGDBEngine(vs.Dte)

    ''' <summary>What reached the add-in, one "command arguments" line per call.</summary>
    Private Function Sent() As String()
        ' Joins the name and the argument text with one space, so a command with empty arguments
        ' ends in a trailing space, as the sessions test expects.
        Return vs.Commands.Select(Function(c) c.Name & " " & c.Arguments).ToArray()
    End Function

    <Theory>
    <InlineData("with add-in", True)>
    <InlineData("without add-in", False)>
    <InlineData("extender only", True)>
    Public Sub Connect_FindsTheAddinInTheListOrAsExtender(ByVal host As String, ByVal valid As Boolean)
        ' Any label other than the first two picks the extender-only host, whose AddIns getter
        ' throws; a valid engine there can only come through GetExtender.
        Dim dte = If(host = "with add-in", VisualStudioStandIn.VisualStudioStandIn.WithAddin(),
                  If(host = "without add-in", VisualStudioStandIn.VisualStudioStandIn.WithoutAddin(),
                     VisualStudioStandIn.VisualStudioStandIn.WithExtenderOnly())).Dte
        ' A new engine is built for each host because the class fields always use WithAddin.
        Assert.Equal(valid, New WinGDBEngine(dte).isValid())
    End Sub

    <Fact>
    Public Sub Preferences_SendPathsAndKeepAlivePeriod()
        Dim preferences = engine.getPreferences()
        preferences.setSessionLogFilePath("C:\logs\session.log")
        preferences.setTCPKeepAlivePeriod(30)
        ' Preferences are expected unquoted, each with its type, section and key, in the order the
        ' setters were called.
        Assert.Equal({"WinGDB.AddIn.Preferences --type string --section General --key LogFilePath --value C:\logs\session.log",
                      "WinGDB.AddIn.Preferences --type int --section Network --key TCPKeepAlivePeriod --value 30"}, Sent())
    End Sub

    <Theory>
    <InlineData(True, "true", "1")>
    <InlineData(False, "false", "0")>
    Public Sub Booleans_GoAsTrueFalseForPreferencesAnd10ForProperties(ByVal value As Boolean, ByVal preference As String, ByVal [property] As String)
        ' The same Boolean is expected as unquoted "true"/"false" for a preference but as quoted
        ' "1"/"0" for a project property.
        engine.getPreferences().setAlwaysUseSCP(value)
        engine.getProjectProperties("App").setStopInMain(value)
        Assert.Equal({"WinGDB.AddIn.Preferences --type bool --section Network --key AlwaysUseSCP --value " & preference,
                      "WinGDB.AddIn.Properties --set --project App --property bStopInMain --value """ & [property] & """"}, Sent())
    End Sub

    <Fact>
    Public Sub SolutionProperties_SendInSolutionScopeAndAnswerComesBack()
        Dim properties = engine.getSolutionProperties()
        ' Answer is still its default empty string here, so the setter is expected to return "",
        ' meaning success.
        Assert.Equal("", properties.setRemoteSolutionBuildCommand("make all"))
        vs.Answer = "unknown property"
        Assert.Equal("unknown property", properties.setIntProperty("uCustom", 7))
        ' In the expected property commands, "--solution" is followed by two spaces and no name,
        ' unlike the build and export commands.
        Assert.Equal({"WinGDB.AddIn.Properties --set --solution  --property strRemoteSolutionBuildCommand --value ""make all""",
                      "WinGDB.AddIn.Properties --set --solution  --property uCustom --value ""7"""}, Sent())
    End Sub

    <Fact>
    Public Sub ProjectProperties_SendStringsQuotedAndNumbersAndEnumsAsDecimals()
        Dim properties = engine.getProjectProperties("App")
        properties.setDebugHostLogin("ssh dev@target")
        properties.setSyncCommandTimeout(30000)
        properties.setTargetType(WinGDBProperties.ETargetType.TARGET_EMBEDDED_LINUX)
        properties.setBuildBeforeStartDebugging(WinGDBProperties.EBuildBeforeStartDebugging.BUILD_NONE)
        ' Strings and numbers are both expected inside quotes, and the enums are expected as their
        ' decimal values, also quoted.
        Assert.Equal({"WinGDB.AddIn.Properties --set --project App --property strDebugHostLogin --value ""ssh dev@target""",
                      "WinGDB.AddIn.Properties --set --project App --property uSyncCommandTimeout --value ""30000""",
                      "WinGDB.AddIn.Properties --set --project App --property selTargetType --value ""3""",
                      "WinGDB.AddIn.Properties --set --project App --property selBuildBeforeStartDebugging --value ""2"""}, Sent())
    End Sub

    <Fact>
    Public Sub ExportAndImport_SendTheirCommandsForTheProjectAndFile()
        Dim properties = engine.getProjectProperties("App")
        properties.exportProperties("app.xml")
        properties.exportPersistentProperties("app.xml")
        properties.importProperties("app.xml")
        vs.Answer = "cannot read app.xml"
        ' Only this last call gets the error answer; the return values of the three earlier calls
        ' are not checked.
        Assert.Equal("cannot read app.xml", properties.importPersistentProperties("app.xml"))
        Assert.Equal({"ExportProperties --project App --file ""app.xml""", "ExportPersistentProperties --project App --file ""app.xml""",
                      "ImportProperties --project App --file ""app.xml""", "ImportPersistentProperties --project App --file ""app.xml"""}, Sent())
    End Sub

    <Theory>
    <InlineData("App", "--project App")>
    <InlineData("", "--solution")>
    Public Sub Scope_ProjectNameOrSolution(ByVal projectName As String, ByVal scope As String)
        ' An empty project name is expected to switch both the export and the clean to solution
        ' scope.
        engine.getProjectProperties(projectName).exportPersistentProperties("out.xml")
        engine.cleanProject(projectName)
        Assert.Equal({"ExportPersistentProperties " & scope & " --file ""out.xml""", "WinGDB.AddIn.RemoteClean " & scope}, Sent())
    End Sub

    <Fact>
    Public Sub Makefile_IsGeneratedForTheProject()
        engine.generateProjectMakefile("App")
        Assert.Equal({"WinGDB.AddIn.GenerateMakefile --project App"}, Sent())
    End Sub

    <Fact>
    Public Sub Mappings_AreCreatedAndDeleted()
        engine.createSynchronizedMapping("dev@host", "C:\src", "/home/dev/src")
        engine.createSharedMapping("dev@host", "Z:\src", "/mnt/src")
        engine.deleteAllMappings()
        Assert.Equal({"WinGDB.AddIn.MappingManager --add --session dev@host --local C:\src --remote /home/dev/src",
                      "WinGDB.AddIn.MappingManager --add --shared --session dev@host --local Z:\src --remote /mnt/src",
                      "WinGDB.AddIn.MappingManager --clear"}, Sent())
    End Sub

    <Fact>
    Public Sub Sessions_AreOpenedAndClosed()
        engine.openSessionsForMappings()
        engine.closeAllSessions()
        ' Neither command takes arguments, so each expected line keeps the trailing space that
        ' Sent adds.
        Assert.Equal({"WinGDB.AddIn.OpenSessionsForMappings ", "WinGDB.AddIn.CloseAllSessions "}, Sent())
    End Sub

    <Fact>
    Public Sub Transfers_GoBothWaysForSolutionAndProject()
        engine.transferSolutionToRemote()
        engine.transferProjectToRemote("App")
        engine.transferSolutionFromRemote()
        engine.transferProjectFromRemote("App")
        Assert.Equal({"WinGDB.AddIn.TransferToRemote --solution", "WinGDB.AddIn.TransferToRemote --project App",
                      "WinGDB.AddIn.TransferFromRemote --solution", "WinGDB.AddIn.TransferFromRemote --project App"}, Sent())
    End Sub

    <Fact>
    Public Sub Builds_SendEachActionAndNoWaitWhenAsked()
        engine.buildSolution()
        engine.rebuildSolution(False)
        engine.cleanSolution()
        engine.deploySolution()
        engine.buildProject("App", False)
        engine.rebuildProject("App")
        engine.cleanProject("App")
        engine.deployProject("App", False)
        ' Passing False appends "--no-wait"; calls made without that argument are expected to send
        ' no such flag.
        Assert.Equal({"WinGDB.AddIn.RemoteBuild --solution", "WinGDB.AddIn.RemoteRebuild --solution --no-wait",
                      "WinGDB.AddIn.RemoteClean --solution", "WinGDB.AddIn.RemoteDeploy --solution",
                      "WinGDB.AddIn.RemoteBuild --project App --no-wait", "WinGDB.AddIn.RemoteRebuild --project App",
                      "WinGDB.AddIn.RemoteClean --project App", "WinGDB.AddIn.RemoteDeploy --project App --no-wait"}, Sent())
    End Sub

    <Theory>
    <InlineData("tRuE", True)>
    <InlineData("false", False)>
    Public Sub BuildState_IsTrueOnlyForTrueInAnyCase(ByVal answer As String, ByVal expected As Boolean)
        ' Both queries below read this same answer; "tRuE" shows that the check for true ignores
        ' case.
        vs.Answer = answer
        Assert.Equal(expected, engine.isBuildRunning())
        Assert.Equal(expected, engine.hasLastBuildSucceeded())
        Assert.Equal({"WinGDB.AddIn.RemoteBuild --is-running", "WinGDB.AddIn.RemoteBuild --last-succeeded"}, Sent())
    End Sub

    <Fact>
    Public Sub RemoteCommand_IsSentWithTheCommandQuoted()
        vs.Answer = "hello"
        ' The reply text comes straight back as the result, and only the command is expected in
        ' quotes, not the login or the working directory.
        Assert.Equal("hello", engine.executeRemoteCommand("dev@host", "echo hello", "/tmp"))
        Assert.Equal({"WinGDB.AddIn.RemoteBuild --login dev@host --command ""echo hello"" --wdir /tmp"}, Sent())
    End Sub

    <Fact>
    Public Sub Current_ConfigurationPlatformAndSystemAreSet()
        ' Each setter is expected to send its own SystemManager switch, with the value unquoted.
        engine.setCurrentConfiguration("Debug")
        engine.setCurrentPlatform("Win32")
        engine.setCurrentSystem("arm-linux")
        Assert.Equal({"WinGDB.AddIn.SystemManager --setConfig Debug", "WinGDB.AddIn.SystemManager --setPlatform Win32",
                      "WinGDB.AddIn.SystemManager --setSystem arm-linux"}, Sent())
    End Sub

End Class
