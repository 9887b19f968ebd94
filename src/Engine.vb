' Drives the WinGDB add-in through Visual Studio automation. Each operation becomes a command name
' under WinGDB.AddIn plus a space-separated argument string. That pair goes to executeCommand,
' which calls the add-in's IDTCommandTarget.Exec and hands back its output. The engine finds the
' add-in once, at construction, and isValid reports whether that lookup found anything; all
' command-sending methods depend on it. WinGDBPreferences holds an engine and routes typed
' preference writes through the same executeCommand path.
Imports EnvDTE

Public Class WinGDBEngine

    ''' <summary>
    ''' The add-in is looked up by a name fragment here, so its absence is detected once at
    ''' construction rather than on each command.
    ''' </summary>
    Sub New(ByVal hDTE As DTE)
        d_hDTE = hDTE
        d_hAddin = findAddin("WinGDB")
    End Sub

    ''' <summary>
    ''' Reports whether findAddin returned an object. Check this before any command method, since
    ''' executeCommand dereferences the add-in without testing it and would raise a
    ''' NullReferenceException.
    ''' </summary>
    Public Function isValid() As Boolean
        If d_hAddin Is Nothing Then
            Return False
        End If
        Return True
    End Function

    Function getPreferences() As WinGDBPreferences
        Return New WinGDBPreferences(Me)
    End Function

    Function getSolutionProperties() As WinGDBProperties
        Return New WinGDBProperties(Me, "")
    End Function

    Function getProjectProperties(ByVal projectName As String) As WinGDBProperties
        Return New WinGDBProperties(Me, projectName)
    End Function

    Function generateProjectMakefile(ByVal projectName As String) As String
        Dim args As String = "--project " + projectName
        Return executeCommand("WinGDB.AddIn.GenerateMakefile", args)
    End Function

    ''' <summary>
    ''' Mappings go to the MappingManager command with --add; the shared variant differs from this
    ''' one only by the extra --shared flag.
    ''' </summary>
    Function createSynchronizedMapping(ByVal loginString As String, ByVal localDir As String, ByVal remoteDir As String) As String
        Dim args As String = "--add --session " + loginString + " --local " + localDir + " --remote " + remoteDir
        Return executeCommand("WinGDB.AddIn.MappingManager", args)
    End Function

    Function createSharedMapping(ByVal loginString As String, ByVal localDir As String, ByVal remoteDir As String) As String
        Dim args As String = "--add --shared --session " + loginString + " --local " + localDir + " --remote " + remoteDir
        Return executeCommand("WinGDB.AddIn.MappingManager", args)
    End Function

    Function deleteAllMappings() As String
        Dim args As String = "--clear"
        Return executeCommand("WinGDB.AddIn.MappingManager", args)
    End Function

    Function openSessionsForMappings() As String
        Return executeCommand("WinGDB.AddIn.OpenSessionsForMappings", "")
    End Function

    Function closeAllSessions() As String
        Return executeCommand("WinGDB.AddIn.CloseAllSessions", "")
    End Function

    ''' <summary>
    ''' The transfer methods pick scope like executeBuildCommand, using --solution or --project
    ''' followed by the name, but never add --no-wait.
    ''' </summary>
    Function transferSolutionToRemote() As String
        Dim args As String = "--solution"
        Return executeCommand("WinGDB.AddIn.TransferToRemote", args)
    End Function

    Function transferProjectToRemote(ByVal projectName As String) As String
        Dim args As String = "--project " + projectName
        Return executeCommand("WinGDB.AddIn.TransferToRemote", args)
    End Function

    Function transferSolutionFromRemote() As String
        Dim args As String = "--solution"
        Return executeCommand("WinGDB.AddIn.TransferFromRemote", args)
    End Function

    Function transferProjectFromRemote(ByVal projectName As String) As String
        Dim args As String = "--project " + projectName
        Return executeCommand("WinGDB.AddIn.TransferFromRemote", args)
    End Function

    ''' <summary>
    ''' bWait defaults to True, so every build helper waits for completion unless the caller passes
    ''' False.
    ''' </summary>
    Function buildSolution(Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteBuild", "", bWait)
    End Function

    Function rebuildSolution(Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteRebuild", "", bWait)
    End Function

    Function cleanSolution(Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteClean", "", bWait)
    End Function

    Function deploySolution(Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteDeploy", "", bWait)
    End Function

    Function buildProject(ByVal projectName As String, Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteBuild", projectName, bWait)
    End Function

    Function rebuildProject(ByVal projectName As String, Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteRebuild", projectName, bWait)
    End Function

    Function cleanProject(ByVal projectName As String, Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteClean", projectName, bWait)
    End Function

    Function deployProject(ByVal projectName As String, Optional ByVal bWait As Boolean = True) As String
        Return executeBuildCommand("RemoteDeploy", projectName, bWait)
    End Function

    ''' <summary>
    ''' Both status queries reuse the RemoteBuild command with a query flag. Only a case-insensitive
    ''' "true" result gives True; any other text, such as "false" or "yes", gives False.
    ''' </summary>
    Function isBuildRunning() As Boolean
        Dim args As String = "--is-running"
        Dim res As String = executeCommand("WinGDB.AddIn.RemoteBuild", args)
        Return (res.ToLower() = "true")
    End Function

    Function hasLastBuildSucceeded() As Boolean
        Dim args As String = "--last-succeeded"
        Dim res As String = executeCommand("WinGDB.AddIn.RemoteBuild", args)
        Return (res.ToLower() = "true")
    End Function

    ''' <summary>
    ''' Scope comes from projectName: an empty string selects --solution, and any other value
    ''' selects --project followed by it. For example, RemoteClean with projectName App and bWait
    ''' False sends WinGDB.AddIn.RemoteClean with "--project App --no-wait". An empty name with
    ''' bWait True sends just "--solution".
    ''' </summary>
    Function executeBuildCommand(ByVal commandName As String, ByVal projectName As String, ByVal bWait As Boolean)
        Dim args As String = Nothing
        If (projectName.Length > 0) Then
            args = "--project " + projectName
        Else
            args = "--solution"
        End If
        If Not bWait Then
            args = args + " --no-wait"
        End If
        Return executeCommand("WinGDB.AddIn." + commandName, args)
    End Function

    ''' <summary>
    ''' The command text is wrapped in double quotes, so ls -l becomes --command "ls -l".
    ''' loginString and directory are appended without quotes.
    ''' </summary>
    Function executeRemoteCommand(ByVal loginString As String, ByVal command As String, ByVal directory As String) As String
        Dim args As String = "--login " + loginString + " --command " + """" + command + """" + " --wdir " + directory
        Return executeCommand("WinGDB.AddIn.RemoteBuild", args)
    End Function

    ''' <summary>
    ''' Central dispatch for the add-in commands. The add-in's automation object is used as an
    ''' IDTCommandTarget, and Exec runs with the default option, filling sOut by reference; that
    ''' Object is returned as the String result. bDone is passed but never inspected.
    ''' </summary>
    Function executeCommand(ByVal commandName As String, ByVal commandArgs As String) As String
        Dim hIDTCommandTarget As IDTCommandTarget = d_hAddin.Object
        Dim sOut As Object = Nothing
        Dim bDone = False
        hIDTCommandTarget.Exec(commandName, vsCommandExecOption.vsCommandExecOptionDoDefault, commandArgs, sOut, bDone)
        Return sOut
    End Function

    ''' <summary>
    ''' Only the value is quoted; the project and property names are inserted as they are.
    ''' </summary>
    Function setProjectProperty(ByVal projectName As String, ByVal propertyName As String, ByVal propertyValue As String) As String
        Dim args As String = "--set --project " + projectName + " --property " + propertyName + " --value " + """" + propertyValue + """"
        Return executeCommand("WinGDB.AddIn.Properties", args)
    End Function

    ''' <summary>
    ''' Configuration, platform and system all go to the SystemManager command and differ only in
    ''' the flag.
    ''' </summary>
    Function setCurrentConfiguration(ByVal configName As String) As String
        Dim args As String = "--setConfig " + configName
        Return executeCommand("WinGDB.AddIn.SystemManager", args)
    End Function

    Function setCurrentPlatform(ByVal platformName As String) As String
        Dim args As String = "--setPlatform " + platformName
        Return executeCommand("WinGDB.AddIn.SystemManager", args)
    End Function

    Function setCurrentSystem(ByVal systemName As String) As String
        Dim args As String = "--setSystem " + systemName
        Return executeCommand("WinGDB.AddIn.SystemManager", args)
    End Function

    Function setSolutionProperty(ByVal propertyName As String, ByVal propertyValue As String)
        Dim args As String = "--set --solution " + " --property " + propertyName + " --value " + """" + propertyValue + """"
        Return executeCommand("WinGDB.AddIn.Properties", args)
    End Function

    ''' <summary>
    ''' Returns the first loaded add-in whose Name contains addinName, so a partial match is enough.
    ''' Returns Nothing when the enumeration finishes without a match.
    ''' </summary>
    Private Function findAddin(ByVal addinName As String) As AddIn
        Dim hAddin As AddIn = Nothing
        Try
            For Each hAddin In d_hDTE.AddIns
                If hAddin.Name.Contains(addinName) Then
                    Return hAddin
                End If
            Next
            hAddin = Nothing
        Catch e As Exception
            ' If enumerating the add-ins throws, the lookup falls back to the generic-project
            ' extender registered as WinGDBExt. That object is stored in the AddIn variable and
            ' returned.
            Dim extCollection As ObjectExtenders = d_hDTE.ObjectExtenders
            hAddin = extCollection.GetExtender(EnvDTE.Constants.vsCATIDGenericProject, "WinGDBExt", Me)
        End Try
        Return hAddin
    End Function

    ''' <summary>
    ''' Automation root, used only by findAddin.
    ''' </summary>
    Private d_hDTE As DTE
    ''' <summary>
    ''' Target of every executeCommand call; Nothing when the lookup found nothing.
    ''' </summary>
    Private d_hAddin As EnvDTE.AddIn

End Class

' Preferences interface for WinGDB extender
Public Class WinGDBPreferences

    ''' <summary>
    ''' Preferences keep no state of their own; each setter writes through the engine at once.
    ''' </summary>
    Sub New(ByVal hEngine As WinGDBEngine)
        d_hEngine = hEngine
    End Sub

    ''' <summary>
    ''' Each named setter fixes a section and key. General holds paths and logging settings, and
    ''' Network holds the SSH, SCP and keep-alive options.
    ''' </summary>
    Sub setDefaultDebuggerPath(ByVal path As String)
        setPreferencesStringValue("General", "DefaultDebuggerPath", path)
    End Sub

    Sub setDefaultToolchainPath(ByVal path As String)
        setPreferencesStringValue("General", "DefaultToolchainPath", path)
    End Sub

    Sub setCygwinRootPath(ByVal path As String)
        setPreferencesStringValue("General", "CygwinRootPath", path)
    End Sub

    Sub setXmingInstallPath(ByVal path As String)
        setPreferencesStringValue("General", "XmingInstallPath", path)
    End Sub

    Sub setUseCygwin(ByVal value As Boolean)
        setPreferencesBoolValue("General", "CygwinMode", value)
    End Sub

    Sub setEnableSessionLogging(ByVal value As Boolean)
        setPreferencesBoolValue("General", "EnableLogging", value)
    End Sub

    Sub setSessionLogFilePath(ByVal path As String)
        setPreferencesStringValue("General", "LogFilePath", path)
    End Sub

    Sub setAlwaysUseSSHAgent(ByVal value As Boolean)
        setPreferencesBoolValue("Network", "AlwaysUseSSHAgent", value)
    End Sub

    Sub setAlwaysUseSCP(ByVal value As Boolean)
        setPreferencesBoolValue("Network", "AlwaysUseSCP", value)
    End Sub

    Sub setLimitSCPPacketSize(ByVal value As Boolean)
        setPreferencesBoolValue("Network", "SCPSmallPackets", value)
    End Sub

    Sub setTCPKeepAlivePeriod(ByVal value As Integer)
        setPreferencesIntValue("Network", "TCPKeepAlivePeriod", value)
    End Sub

    ''' <summary>
    ''' Builds "--type T --section S --key K --value V" for the Preferences command and discards its
    ''' output. For example, setAlwaysUseSCP(True) sends "--type bool --section Network --key
    ''' AlwaysUseSCP --value true".
    ''' </summary>
    Sub setPreferencesValue(ByVal type As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim args As String = "--type " + type + " --section " + section + " --key " + key + " --value " + value
        d_hEngine.executeCommand("WinGDB.AddIn.Preferences", args)
    End Sub

    Sub setPreferencesStringValue(ByVal section As String, ByVal key As String, ByVal value As String)
        setPreferencesValue("string", section, key, value)
    End Sub

    ''' <summary>
    ''' Booleans are sent as lowercase true or false, not through Boolean.ToString, which would give
    ''' True or False.
    ''' </summary>
    Sub setPreferencesBoolValue(ByVal section As String, ByVal key As String, ByVal value As Boolean)
        If value Then
            setPreferencesValue("bool", section, key, "true")
        Else
            setPreferencesValue("bool", section, key, "false")
        End If
    End Sub

    ''' <summary>
    ''' Integers are converted with ToString, so setTCPKeepAlivePeriod(30) sends --value 30.
    ''' </summary>
    Sub setPreferencesIntValue(ByVal section As String, ByVal key As String, ByVal value As Integer)
        setPreferencesValue("int", section, key, value.ToString())
    End Sub

    Private d_hEngine As WinGDBEngine

End Class
