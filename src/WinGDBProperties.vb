Imports System
Imports System.Collections
Imports System.Type
Imports System.Runtime.InteropServices
Imports System.Resources
Imports EnvDTE

''' <summary>
''' The <b>WinGDBProperties</b> class is used for getting/setting properties 
''' associated with a solution or project.
''' </summary>
Public Class WinGDBProperties

    ''' <summary>
    ''' Debugging target type
    ''' </summary>
    ''' <remarks>Corresponds to "Target" project option</remarks>
    Public Enum ETargetType
        ''' <summary>
        ''' Members have no explicit values, so they number from 0 in declaration order.
        ''' TARGET_REMOTE_LINUX is 0 and TARGET_EMBEDDED_DEVICE is 4. setTargetType sends that
        ''' number as text, so inserting or reordering members changes what is stored.
        ''' </summary>
        TARGET_REMOTE_LINUX ''' Remote Linux System (Linux/SSH) 
        TARGET_INDIRECT_LINUX ''' Indirect Linux System (Linux/SSH/SCP) 
        TARGET_LOCAL_WINDOWS ''' Local Windows System 
        TARGET_EMBEDDED_LINUX ''' Embedded Linux System 
        TARGET_EMBEDDED_DEVICE ''' Embedded Device 
    End Enum

    ''' <summary>
    ''' Target byte order
    ''' </summary>
    ''' <remarks>Corresponds to "Byte order" project option</remarks>
    Enum EByteOrder
        ''' <summary>
        ''' BIG_ENDIAN is 0 and LITTLE_ENDIAN is 1. These are the numbers written for
        ''' "selByteOrder", so the order of members matters.
        ''' </summary>
        BIG_ENDIAN ''' Big endian
        LITTLE_ENDIAN ''' Little endian
    End Enum

    ''' <summary>
    ''' Whether to build project or solution right before starting the debug session
    ''' </summary>
    ''' <remarks>Corresponds to "Build" project option</remarks>
    Enum EBuildBeforeStartDebugging
        ''' <summary>
        ''' BUILD_PROJECT is 0, BUILD_SOLUTION is 1 and BUILD_NONE is 2. The "don't build" choice is
        ''' therefore 2, not 0.
        ''' </summary>
        BUILD_PROJECT ''' Build project before starting debug session
        BUILD_SOLUTION ''' Build solution before starting debug session
        BUILD_NONE ''' Don't build anything before starting debug session
    End Enum

    ''' <summary>
    ''' Build action during solution build process
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to Visual Studio project context menu's Build, Rebuild and Clean actions
    ''' </remarks>
    Enum EProjectBuildAction
        ''' <summary>
        ''' RUN_BUILD_COMMANDS is 0 and RUN_STANDARD_VS_BUILD is 1, as sent for
        ''' "selProjectBuildAction".
        ''' </summary>
        RUN_BUILD_COMMANDS ''' Run remote shell build commands
        RUN_STANDARD_VS_BUILD ''' Use standard Visual Studio build
    End Enum

    ''' <summary>
    ''' How to perform remote solution builds
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to "Build solution" option
    ''' </remarks>
    Enum ERemoteSolutionBuildMode
        ''' <summary>
        ''' BUILD_ALL_PROJECTS is 0 and INVOKE_SOLUTION_BUILD_COMMAND is 1, as sent for
        ''' "selRemoteSolutionBuildMode".
        ''' </summary>
        BUILD_ALL_PROJECTS ''' Build all projects one by one
        INVOKE_SOLUTION_BUILD_COMMAND ''' Use remote solution build commands
    End Enum

    ''' <summary>
    ''' Server launch mode
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to "Server mode" project option
    ''' </remarks>
    Enum EServerMode
        ''' <summary>
        ''' GDBSERVER_LAUNCH is 0, GDBSERVER_ATTACH is 1 and GDBSERVER_MULTI is 2. These are the
        ''' values stored for "selServerMode".
        ''' </summary>
        GDBSERVER_LAUNCH ''' Launch a new instance of gdbserver
        GDBSERVER_ATTACH ''' Attach to a running instance of gdbserver
        GDBSERVER_MULTI ''' Attach to a running instance of multi-process gdbserver
    End Enum

    ''' <summary>
    ''' When to load the program to the server
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to "Load program" project option
    ''' </remarks>
    Enum ELoadProgram
        ''' <summary>
        ''' LOAD_NEVER is 0, LOAD_ALWAYS is 1 and LOAD_IF_CHANGED is 2.
        ''' </summary>
        LOAD_NEVER
        LOAD_ALWAYS
        LOAD_IF_CHANGED
    End Enum

    ''' <summary>
    ''' Built-in deployment action
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to "Deployment" project and "Deploy solution" option
    ''' </remarks>
    Enum EDeployAction
        ''' <summary>
        ''' DEPLOY_RUN_COMMAND is 0 and DEPLOY_TRANSFER_FILE is 1. Both the project and the solution
        ''' deploy keys use these same numbers.
        ''' </summary>
        DEPLOY_RUN_COMMAND ''' Run deploy command
        DEPLOY_TRANSFER_FILE ''' Use SCP-like file transfer from local to remote system
    End Enum

    ''' <summary>
    ''' Makefile generator mode
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to "Project generator mode" project option
    ''' </remarks>
    Enum EMakefileGeneratorMode
        ''' <summary>
        ''' MAKEFILE_GENERATE is 0 and MAKEFILE_UPDATE is 1.
        ''' </summary>
        MAKEFILE_GENERATE ''' Generate Makefile if it doesn't exist
        MAKEFILE_UPDATE ''' Update Makefile if it exists
    End Enum

    ''' <summary>
    ''' Default constructor of this class.
    ''' </summary>
    ''' <param name="hEngine">Reference to class that implements low level functionality</param>
    ''' <param name="projectName">Project name or empty string for solution</param>
    Public Sub New(ByVal hEngine As WinGDBEngine, ByVal projectName As String)
        ' Both values are kept as given, with no checks. The project name fixed here decides the
        ' scope of every later call on this instance.
        d_hEngine = hEngine
        d_projectName = projectName
    End Sub

    ''' <summary>
    ''' Export all properties from the specified project or all projects from the specified solution to a XML file
    ''' </summary>
    ''' <param name="filePath">Path to output XML file</param>
    ''' <returns>Empty string or error message</returns>
    Public Function exportProperties(ByVal filePath As String) As String
        Dim argumentString As String = Nothing

        ' A project name "app" gives the argument "--project app". An empty name gives
        ' "--solution". The quoted file path follows as "--file".
        If (d_projectName.Length > 0) Then
            argumentString = "--project " & d_projectName
        Else
            argumentString = "--solution"
        End If

        ' The engine's returned text is passed straight through. An empty string means success;
        ' anything else is the message.
        exportProperties = d_hEngine.executeCommand("ExportProperties", argumentString & " --file " & """" & filePath & """")
    End Function

    ''' <summary>
    ''' Export persistent project properties to XML file.
    ''' </summary>
    ''' <param name="filePath">Path to XML file</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' This includes all properties that make sense to be added to .vcxproj or .sln file.
    ''' </remarks>
    Public Function exportPersistentProperties(ByVal filePath As String) As String
        Dim argumentString As String = Nothing

        ' Same scope rule as exportProperties. Only the command name differs.
        If (d_projectName.Length > 0) Then
            argumentString = "--project " & d_projectName
        Else
            argumentString = "--solution"
        End If

        exportPersistentProperties = d_hEngine.executeCommand("ExportPersistentProperties", argumentString & " --file " & """" & filePath & """")
    End Function

    ''' <summary>
    ''' Import all project properties from XML file.
    ''' </summary>
    ''' <param name="filePath">Path to XML file</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' This includes all properties, not only those which are added to .vcxproj file
    ''' </remarks>
    Public Function importProperties(ByVal filePath As String) As String
        Dim argumentString As String = Nothing

        ' Same scope rule as exportProperties, sent with the "ImportProperties" command.
        If (d_projectName.Length > 0) Then
            argumentString = "--project " & d_projectName
        Else
            argumentString = "--solution"
        End If

        importProperties = d_hEngine.executeCommand("ImportProperties", argumentString & " --file " & """" & filePath & """")
    End Function

    ''' <summary>
    ''' Import persistent project properties from XML file.
    ''' </summary>
    ''' <param name="filePath">Path to XML file</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' This includes all properties that make sense to be added to .vcxproj or .sln file.
    ''' </remarks>
    Public Function importPersistentProperties(ByVal filePath As String) As String
        Dim argumentString As String = Nothing

        ' Same scope rule as exportProperties, sent with the "ImportPersistentProperties" command.
        If (d_projectName.Length > 0) Then
            argumentString = "--project " & d_projectName
        Else
            argumentString = "--solution"
        End If

        importPersistentProperties = d_hEngine.executeCommand("ImportPersistentProperties", argumentString & " --file " & """" & filePath & """")
    End Function

    ''' <summary>
    ''' Set debug target (or target device)
    ''' </summary>
    ''' <param name="value">Target type (see ETargetType Enumeration)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setTargetType(ByVal value As ETargetType) As String
        ' The enum widens to its Integer value. TARGET_EMBEDDED_LINUX is sent as "3".
        setTargetType = setIntProperty("selTargetType", value)
    End Function

    ''' <summary>
    ''' Set debug host login command 
    ''' </summary>
    ''' <param name="value">Login command (similar to ssh)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDebugHostLogin(ByVal value As String) As String
        setDebugHostLogin = setStringProperty("strDebugHostLogin", value)
    End Function

    ''' <summary>
    ''' Set build host ssh connection command
    ''' </summary>
    ''' <param name="value">Build host SSH connection command</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setBuildHostLogin(ByVal value As String) As String
        setBuildHostLogin = setStringProperty("strBuildHostLogin", value)
    End Function

    ''' <summary>
    ''' Set device host login command 
    ''' </summary>
    ''' <param name="value">Login command (similar to ssh)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDebugTargetLogin(ByVal value As String) As String
        setDebugTargetLogin = setStringProperty("strDebugTargetLogin", value)
    End Function

    ''' <summary>
    ''' Set path to gdb command
    ''' </summary>
    ''' <param name="value">Complete path to gdb (debugger) command</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDebuggerPath(ByVal value As String) As String
        setDebuggerPath = setStringProperty("pathDebugger", value)
    End Function

    ''' <summary>
    ''' Set toolchain (cross-compilers, debugger
    ''' and auxiliary tools) path
    ''' </summary>
    ''' <param name="value">Semicolon-separated list of directories</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setToolchainPaths(ByVal value As String) As String
        setToolchainPaths = setStringProperty("pathToolchain", value)
    End Function

    ''' <summary>
    ''' Set launch arguments which are passed to the debugger command 
    ''' (not used for attaching to gdbserver or similar debug servers).
    ''' </summary>
    ''' <param name="value">Launch arguments</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setLaunchArguments(ByVal value As String) As String
        setLaunchArguments = setStringProperty("strLaunchArguments", value)
    End Function

    ''' <summary>
    ''' Set launch environment
    ''' </summary>
    ''' <param name="value">New-line separated list of environment variable definitions</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Specify all environment variables here, even if they are already defined on the build host.
    ''' Each definition could have one of the following formats:<br/>
    ''' VARIABLE=VALUE<br/>
    ''' VARIABLE+=VALUE<br/>
    ''' VARIABLE=:VALUE<br/>
    ''' VARIABLE+=:VALUE<br/>
    ''' Definitions of the third and fourth forms indicate colon-separated list of
    ''' paths which are expanded to existing directories. For other forms,
    ''' embedded environment variable references are also expanded.
    ''' </remarks>
    Public Function setLaunchEnvironment(ByVal value As String) As String
        setLaunchEnvironment = setStringProperty("strLaunchEnvironment", value)
    End Function

    ''' <summary>
    ''' Set target. This could be tcp host and port or serial device.
    ''' </summary>
    ''' <param name="value">Target specification string</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setTarget(ByVal value As String) As String
        setTarget = setStringProperty("strTarget", value)
    End Function

    ''' <summary>
    ''' Set additional debugger command line options (it could be gdb or cdb).
    ''' </summary>
    ''' <param name="value">Command line options</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setAdditionalDebuggerOptions(ByVal value As String) As String
        setAdditionalDebuggerOptions = setStringProperty("strAdditionalDebuggerOptions", value)
    End Function

    ''' <summary>
    ''' Set source directories (add -d option to the debugger)
    ''' </summary>
    ''' <param name="value">Colon, semicolon or newline separated directories</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSourceDirectories(ByVal value As String) As String
        setSourceDirectories = setStringProperty("pathSourceDirectories", value)
    End Function

    ''' <summary>
    ''' Set directory with debugging information 
    ''' (could be blank if same as source)
    ''' </summary>
    ''' <param name="value">Colon, semicolon or newline separated directories</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDebugInfoDirectory(ByVal value As String) As String
        setDebugInfoDirectory = setStringProperty("pathDebugInfoDirectory", value)
    End Function

    ''' <summary>
    ''' Set path to sysroot on the build host (GDB only)[local]
    ''' </summary>
    ''' <param name="value">Path to sysroot</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSysrootOnHost(ByVal value As String) As String
        setSysrootOnHost = setStringProperty("pathSysrootOnHost", value)
    End Function

    ''' <summary>
    ''' Set path to sysroot on the remote device (GDB only)[remote]
    ''' </summary>
    ''' <param name="value">Path to sysroot</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSysrootOnTarget(ByVal value As String) As String
        setSysrootOnTarget = setStringProperty("pathSysrootOnTarget", value)
    End Function

    ''' <summary>
    ''' Set paths to prelinked system libraries
    ''' </summary>
    ''' <param name="value">Colon, semicolon or newline separated directories</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSharedLibraryDirectories(ByVal value As String) As String
        setSharedLibraryDirectories = setStringProperty("pathSharedLibraryDirectories", value)
    End Function

    ''' <summary>
    ''' Set path to executable (used for debug info in most cases,
    ''' especially when debugging compressed initial ram filesystem images).
    ''' </summary>
    ''' <param name="value">Path to the executable</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setExecutable(ByVal value As String) As String
        setExecutable = setStringProperty("pathExecutable", value)
    End Function

    ''' <summary>
    ''' Set the base directory for all debugging and running activities
    ''' </summary>
    ''' <param name="value">Path to the base directory</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' All relative path names will be resolved using this directory instead
    ''' of default login directory.
    ''' </remarks>
    Public Function setWorkingDirectory(ByVal value As String) As String
        setWorkingDirectory = setStringProperty("pathWorkingDirectory", value)
    End Function

    ''' <summary>
    ''' Set path to software core. WinGDB would try to extract debug
    ''' info and shared library paths from the core (if not specified yet).
    ''' </summary>
    ''' <param name="value">Path to default software core file</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setCore(ByVal value As String) As String
        setCore = setStringProperty("pathCore", value)
    End Function

    ''' <summary>
    ''' Set name of the main function of the debugged program
    ''' </summary>
    ''' <param name="value">Symbol name</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMainFunctionName(ByVal value As String) As String
        setMainFunctionName = setStringProperty("strMainFunctionName", value)
    End Function

    ''' <summary>
    ''' Set visualizer profile
    ''' </summary>
    ''' <param name="value">Visualizer profile name</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setVisualizerProfile(ByVal value As String) As String
        setVisualizerProfile = setStringProperty("strVisualizerProfile", value)
    End Function

    ''' <summary>
    ''' Set target byte order.
    ''' </summary>
    ''' <param name="value">Target byte order (see EByteOrder Enumeration)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setByteOrder(ByVal value As EByteOrder) As String
        ' LITTLE_ENDIAN is sent as "1".
        setByteOrder = setIntProperty("selByteOrder", value)
    End Function

    ''' <summary>
    ''' Enable/disable stop in main function at start up
    ''' </summary>
    ''' <param name="value">Whether to stop in main</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setStopInMain(ByVal value As Boolean) As String
        setStopInMain = setBooleanProperty("bStopInMain", value)
    End Function

    ''' <summary>
    ''' Enable/disable that the debugger would wait until you open source files before
    ''' starting the debugged program
    ''' </summary>
    ''' <param name="value">Whether to wait for the source</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSourceSession(ByVal value As Boolean) As String
        setSourceSession = setBooleanProperty("bSourceSession", value)
    End Function

    ''' <summary>
    ''' Enable/disable hang reporter. Disabling hang reporter might slow
    ''' down real-time updates in windows showing program data.
    ''' </summary>
    ''' <param name="value">Whether to disable hang reporter</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDisableHangReporter(ByVal value As Boolean) As String
        setDisableHangReporter = setBooleanProperty("bDisableHangReporter", value)
    End Function

    ''' <summary>
    ''' Enable/disable X11 applications forwarding. If enabled, any
    ''' X11 applications launched by the user or debugged program would forward the X11 input and output to the WinGDB instance running on Windows machine.
    ''' </summary>
    ''' <param name="value">Whether X11 application should be displayed in Windows environment</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setForwardX11ForDebugging(ByVal value As Boolean) As String
        setForwardX11ForDebugging = setBooleanProperty("bForwardX11ForDebugging", value)
    End Function

    ''' <summary>
    ''' Enable/disable launch of debugger under sudo on some build hosts
    ''' </summary>
    ''' <param name="value">Whether to launch debugger with "sudo" prefix</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setLaunchDebuggerInSudo(ByVal value As Boolean) As String
        setLaunchDebuggerInSudo = setBooleanProperty("bLaunchDebuggerInSudo", value)
    End Function

    ''' <summary>
    ''' Set the expected PID of the debugged program. Leave 0 to debug
    ''' the newly launched process.
    ''' </summary>
    ''' <param name="value">Process ID (PID) of the debugged program</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setPid(ByVal value As Integer) As String
        ' The value is passed through unchecked. 0 is sent as "0", which per the summary means a
        ' newly launched process.
        setPid = setIntProperty("uPid", value)
    End Function

    ''' <summary>
    ''' Set the maximum timeout for synchronized remote commands
    ''' </summary>
    ''' <param name="value">Timeout in milliseconds</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSyncCommandTimeout(ByVal value As Integer) As String
        ' The value is in milliseconds, so a 30-second limit is 30000, sent as "30000". It is not
        ' range-checked here.
        setSyncCommandTimeout = setIntProperty("uSyncCommandTimeout", value)
    End Function

    ''' <summary>
    ''' Set custom remote build command 
    ''' </summary>
    ''' <param name="value">Command for building of individual projects</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteBuildCommand(ByVal value As String) As String
        setRemoteBuildCommand = setStringProperty("strRemoteBuildCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote command for the solution build
    ''' </summary>
    ''' <param name="value">Command for building the whole solution</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionBuildCommand(ByVal value As String) As String
        setRemoteSolutionBuildCommand = setStringProperty("strRemoteSolutionBuildCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote rebuild command 
    ''' </summary>
    ''' <param name="value">Command for rebuilding of individual projects</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteRebuildCommand(ByVal value As String) As String
        setRemoteRebuildCommand = setStringProperty("strRemoteRebuildCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote command for the solution rebuild
    ''' </summary>
    ''' <param name="value">Command for rebuilding the whole solution</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionRebuildCommand(ByVal value As String) As String
        setRemoteSolutionRebuildCommand = setStringProperty("strRemoteSolutionRebuildCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote clean command 
    ''' </summary>
    ''' <param name="value">Command for cleaning individual projects</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteCleanCommand(ByVal value As String) As String
        setRemoteCleanCommand = setStringProperty("strRemoteCleanCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote command for the solution clean
    ''' </summary>
    ''' <param name="value">Command for cleaning the whole solution</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionCleanCommand(ByVal value As String) As String
        setRemoteSolutionCleanCommand = setStringProperty("strRemoteSolutionCleanCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote deploy command 
    ''' </summary>
    ''' <param name="value">Command for deployment of individual projects</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteDeployCommand(ByVal value As String) As String
        setRemoteDeployCommand = setStringProperty("strRemoteDeployCommand", value)
    End Function

    ''' <summary>
    ''' Set custom remote command for the solution deployment
    ''' </summary>
    ''' <param name="value">Command for deployment of the whole solution</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionDeployCommand(ByVal value As String) As String
        setRemoteSolutionDeployCommand = setStringProperty("strRemoteSolutionDeployCommand", value)
    End Function

    ''' <summary>
    ''' Set remote build directory (it would be included in PATH before
    ''' running remote build commands for individual projects)
    ''' </summary>
    ''' <param name="value">Path to remote build directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteBuildDirectory(ByVal value As String) As String
        setRemoteBuildDirectory = setStringProperty("pathRemoteBuildDirectory", value)
    End Function

    ''' <summary>
    ''' Set variable definitions for the remote build command
    ''' </summary>
    ''' <param name="value">Blank or comma-separated list of variable definitions</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteBuildVariables(ByVal value As String) As String
        setRemoteBuildVariables = setStringProperty("strRemoteBuildVariables", value)
    End Function

    ''' <summary>
    ''' Set remote build directory (it would be included in PATH before
    ''' running remote build commands for the whole solution)
    ''' </summary>
    ''' <param name="value">Path to remote build directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionBuildDirectory(ByVal value As String) As String
        setRemoteSolutionBuildDirectory = setStringProperty("pathRemoteSolutionBuildDirectory", value)
    End Function

    ''' <summary>
    ''' Set variable definitions for the remote solution build command
    ''' </summary>
    ''' <param name="value">Blank or comma-separated list of variable definitions</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionBuildVariables(ByVal value As String) As String
        setRemoteSolutionBuildVariables = setStringProperty("strRemoteSolutionBuildVariables", value)
    End Function

    ''' <summary>
    ''' If true, whenever "Rebuild Project" is used on a WinGDB project which
    ''' is under Makefile control, GNU Make utility is used to rebuild this project.
    ''' </summary>
    ''' <param name="value">Reuse standard build command for the projects under Makefile control</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Only affects the Rebuild command
    ''' </remarks>
    Public Function setReuseStandardBuildCommand(ByVal value As Boolean) As String
        setReuseStandardBuildCommand = setBooleanProperty("bReuseStandardBuildCommand", value)
    End Function

    ''' <summary>
    ''' If true, project deployment is run before any attempt to start debugging.
    ''' This action is combined with the "Build solution before debugging" action.
    ''' </summary> 
    ''' <param name="value">Deploy before debugging</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDeployBeforeStartDebugging(ByVal value As Boolean) As String
        setDeployBeforeStartDebugging = setBooleanProperty("bDeployBeforeStartDebugging", value)
    End Function

    ''' <summary>
    ''' Set whether to build project or solution right before starting the debug session
    ''' </summary>
    ''' <param name="value">Build mode</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setBuildBeforeStartDebugging(ByVal value As EBuildBeforeStartDebugging) As String
        ' BUILD_NONE is sent as "2".
        setBuildBeforeStartDebugging = setIntProperty("selBuildBeforeStartDebugging", value)
    End Function

    ''' <summary>
    ''' Set build action during solution build process
    ''' </summary>
    ''' <param name="value">Build action</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setProjectBuildAction(ByVal value As EProjectBuildAction) As String
        setProjectBuildAction = setIntProperty("selProjectBuildAction", value)
    End Function

    ''' <summary>
    ''' Set remote solution build mode
    ''' </summary>
    ''' <param name="value">Build mode</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setRemoteSolutionBuildMode(ByVal value As ERemoteSolutionBuildMode) As String
        setRemoteSolutionBuildMode = setIntProperty("selRemoteSolutionBuildMode", value)
    End Function

    ''' <summary>
    ''' Set path to pre-load initialization script
    ''' </summary>
    ''' <param name="value">Path to initialization script</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setCustomPreLoadInitScript(ByVal value As String) As String
        setCustomPreLoadInitScript = setStringProperty("pathCustomPreLoadInitScript", value)
    End Function

    ''' <summary>
    ''' Set path to post-load initialization script (same as above).
    ''' </summary>
    ''' <param name="value">Path to initialization script</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' GDB commands from this script are executed after successful connection
    ''' to remote server or attachment to the running process and after loading of all symbols.
    ''' </remarks>
    Public Function setCustomPostLoadInitScript(ByVal value As String) As String
        ' The key here is "pathCustomInitScript", not a name matching the method. The key text
        ' must stay exactly as written, whatever the method is called.
        setCustomPostLoadInitScript = setStringProperty("pathCustomInitScript", value)
    End Function

    ''' <summary>
    ''' Set path to pre-load initialization script (same as above) which would
    ''' be used in case of some specific conditions
    ''' </summary>
    ''' <param name="value">Path to initialization script</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setCustomCondPreLoadInitScript(ByVal value As String) As String
        setCustomCondPreLoadInitScript = setStringProperty("pathCustomCondPreLoadInitScript", value)
    End Function

    ''' <summary>
    ''' Set path to post-load initialization script (same as above) which would
    ''' be used in case of some specific conditions
    ''' </summary>
    ''' <param name="value">Path to initialization script</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setCustomCondPostLoadInitScript(ByVal value As String) As String
        setCustomCondPostLoadInitScript = setStringProperty("pathCondCustomInitScript", value)
    End Function

    ''' <summary>
    ''' If true, WinGDB would attempt to start the gdbserver or other debug
    ''' server if not already running.
    ''' </summary>
    ''' <param name="value">Whether to automatically launch the server on debug session start up</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setServerAutoLaunch(ByVal value As Boolean) As String
        setServerAutoLaunch = setBooleanProperty("bServerAutoLaunch", value)
    End Function

    ''' <summary>
    ''' Set true if sysroot is used on the target machine
    ''' </summary>
    ''' <param name="value">Whether sysroot is used on the target machine</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setServerUseSysroot(ByVal value As Boolean) As String
        ' The key is "bUseSysroot", without the "Server" that the method name carries.
        setServerUseSysroot = setBooleanProperty("bUseSysroot", value)
    End Function

    ''' <summary>
    ''' Set true if server networking port is forwarded directly from
    ''' the target machine to the build host machine.
    ''' </summary>
    ''' <param name="value">Whether port is forwarded between gdbserver and GDB (or another local debugger)</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' In that case the GDB port used on the build host might not be equal
    ''' to gdbserver port detected on the target system.
    ''' </remarks>
    Public Function setServerPortIsForwarded(ByVal value As Boolean) As String
        setServerPortIsForwarded = setBooleanProperty("bServerPortIsForwarded", value)
    End Function

    ''' <summary>
    ''' Set path to dynamic linker on the target Linux system
    ''' </summary>
    ''' <param name="value">Path to dynamic linker (relative to sysroot if used)</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' If sysroot is used, the path should be relative to the sysroot root
    ''' </remarks>
    Public Function setDynamicLinker(ByVal value As String) As String
        setDynamicLinker = setStringProperty("pathDynamicLinker", value)
    End Function

    ''' <summary>
    ''' Set paths to extra remote shared libraries
    ''' </summary>
    ''' <param name="value">Semicolon-separated list of paths to shared library directories</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' If sysroot is used, the path should be relative to the sysroot root
    ''' </remarks>
    Public Function setServerLibraryPaths(ByVal value As String) As String
        setServerLibraryPaths = setStringProperty("pathServerLibraryPaths", value)
    End Function

    ''' <summary>
    ''' Set gdbserver (or other remote debugger) path on the target
    ''' </summary>
    ''' <param name="value">Path to the server program (could be nothing)</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' If sysroot is used, the path should be relative to the sysroot root
    ''' </remarks>
    Public Function setServerPath(ByVal value As String) As String
        setServerPath = setStringProperty("pathServerPath", value)
    End Function

    ''' <summary>
    ''' Set path to the executable on the target. 
    ''' </summary>
    ''' <param name="value">Path to the program on the target Linux machine (could be empty)</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' If sysroot is used, the path should be relative to the sysroot root.
    ''' </remarks>
    Public Function setExecutableOnTarget(ByVal value As String) As String
        setExecutableOnTarget = setStringProperty("pathExecutableOnTarget", value)
    End Function

    ''' <summary>
    ''' Set path of the program loaded to the server
    ''' </summary>
    ''' <param name="value">
    ''' Path to the program relative to sysroot (if used).
    ''' </param>
    ''' <returns>Empty string or error message</returns>
    Public Function setLoadProgramPath(ByVal value As String) As String
        setLoadProgramPath = setStringProperty("pathLoadProgramPath", value)
    End Function

    ''' <summary>
    ''' Set server port number. This is the port number which is used by
    ''' gdbserver and other debug servers.
    ''' </summary>
    ''' <param name="value">Port number of remote debug server</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Normally is should be 0 in order to let WinGDB automatically detect the
    ''' TCP port used for communicating with the server.
    ''' </remarks>
    Public Function setServerPort(ByVal value As Integer) As String
        ' 0 is sent as "0", the automatic-detection value named in the remarks. Any other Integer
        ' goes through unchecked.
        setServerPort = setIntProperty("uServerPort", value)
    End Function

    ''' <summary>
    ''' Set forwarded GDB server port number. The forwarded port is the local
    ''' port number used for the indirect communication with the build server
    ''' </summary>
    ''' <param name="value">Current port number or 0 if the port is automatically detected.</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Make sure that you activate this feature via setServerPortIsForwarded(TRUE)
    ''' </remarks>
    Public Function setForwardedServerPort(ByVal value As Integer) As String
        setForwardedServerPort = setIntProperty("uForwardedServerPort", value)
    End Function

    ''' <summary>
    ''' Set target process ID, overriding value determined by WinGDB.
    ''' </summary>
    ''' <param name="value">Process PID</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setPidOnTarget(ByVal value As Integer) As String
        setPidOnTarget = setIntProperty("uPidOnTarget", value)
    End Function

    ''' <summary>
    ''' Set server launch mode
    ''' </summary>
    ''' <param name="value">Launch mode enumeration</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>Corresponds to "Server mode" project option</remarks>
    Public Function setServerMode(ByVal value As EServerMode) As String
        setServerMode = setIntProperty("selServerMode", value)
    End Function

    ''' <summary>
    ''' Set load program mode
    ''' </summary>
    ''' <param name="value">Load program mode</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>Corresponds to "Load program" project option</remarks>
    Public Function setLoadProgram(ByVal value As ELoadProgram) As String
        setLoadProgram = setIntProperty("selLoadProgram", value)
    End Function

    ''' <summary>
    ''' Set deployment action
    ''' </summary>
    ''' <param name="value">Deployment action</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>Corresponds to "Deployment" project option</remarks>
    Public Function setDeployAction(ByVal value As EDeployAction) As String
        setDeployAction = setIntProperty("selDeployAction", value)
    End Function

    ''' <summary>
    ''' Set solution deployment action
    ''' </summary>
    ''' <param name="value">Deployment action</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>Corresponds to "Deploy solution before debug" project option</remarks>
    Public Function setSolutionDeployAction(ByVal value As EDeployAction) As String
        ' This uses the same enum as setDeployAction but writes the separate key
        ' "selSolutionDeployAction". Setting one leaves the other unchanged.
        setSolutionDeployAction = setIntProperty("selSolutionDeployAction", value)
    End Function

    ''' <summary>
    ''' Deploy individual project only if the target file was created or modified
    ''' </summary>
    ''' <param name="value">Deploy only if changed</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDeployOnlyIfFileChanged(ByVal value As Boolean) As String
        setDeployOnlyIfFileChanged = setBooleanProperty("bDeployOnlyIfFileChanged", value)
    End Function

    ''' <summary>
    ''' Deploy solution only if at least one present target file was created or modified
    ''' </summary>
    ''' <param name="value">Deploy only if changed</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSolutionDeployOnlyIfFileChanged(ByVal value As Boolean) As String
        setSolutionDeployOnlyIfFileChanged = setBooleanProperty("bSolutionDeployOnlyIfFileChanged", value)
    End Function

    ''' <summary>
    ''' Set path to project output file
    ''' </summary>
    ''' <param name="value">Path to local file</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDeployFile(ByVal value As String) As String
        setDeployFile = setStringProperty("pathDeployFile", value)
    End Function

    ''' <summary>
    ''' Set destination path on the target for project output file
    ''' </summary>
    ''' <param name="value">Path to the target working directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setDeployTargetDirectory(ByVal value As String) As String
        setDeployTargetDirectory = setStringProperty("pathDeployTargetDirectory", value)
    End Function

    ''' <summary>
    ''' Set name of the output solution file
    ''' </summary>
    ''' <param name="value">Path to local file</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSolutionDeployFile(ByVal value As String) As String
        setSolutionDeployFile = setStringProperty("pathSolutionDeployFile", value)
    End Function

    ''' <summary>
    ''' Set destination directory for solution output file
    ''' </summary>
    ''' <param name="value">Path to the target working directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setSolutionDeployTargetDirectory(ByVal value As String) As String
        setSolutionDeployTargetDirectory = setStringProperty("pathSolutionDeployTargetDirectory", value)
    End Function

    ''' <summary>
    ''' Set whether to generate or update Makefile
    ''' </summary>
    ''' <param name="value">Generator mode name</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileGeneratorMode(ByVal value As EMakefileGeneratorMode) As String
        setMakefileGeneratorMode = setIntProperty("selMakefileGeneratorMode", value)
    End Function

    ''' <summary>
    ''' Set Makefile name
    ''' </summary>
    ''' <param name="value">Makefile path relative to the project directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileName(ByVal value As String) As String
        setMakefileName = setStringProperty("strMakefileName", value)
    End Function

    ''' <summary>
    ''' Set Makefile C compiler
    ''' </summary>
    ''' <param name="value">Compiler name (if empty, the default compiler would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileCompilerC(ByVal value As String) As String
        setMakefileCompilerC = setStringProperty("strMakefileCompilerC", value)
    End Function

    ''' <summary>
    ''' Set Makefile C++ compiler
    ''' </summary>
    ''' <param name="value">Compiler name (if empty, the default compiler would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileCompilerCXX(ByVal value As String) As String
        setMakefileCompilerCXX = setStringProperty("strMakefileCompilerCXX", value)
    End Function

    ''' <summary>
    ''' Set Makefile archiver
    ''' </summary>
    ''' <param name="value">Archiver name (if empty, the default archiver would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileAR(ByVal value As String) As String
        setMakefileAR = setStringProperty("strMakefileAR", value)
    End Function

    ''' <summary>
    ''' Set Makefile remove command
    ''' </summary>
    ''' <param name="value">RM name (if empty, the default value would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileRM(ByVal value As String) As String
        setMakefileRM = setStringProperty("strMakefileRM", value)
    End Function

    ''' <summary>
    ''' Set Makefile directory maker command
    ''' </summary>
    ''' <param name="value">Directory maker name (if empty, the default value would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileMKDIR(ByVal value As String) As String
        setMakefileMKDIR = setStringProperty("strMakefileMKDIR", value)
    End Function

    ''' <summary>
    ''' Set Makefile C compiler flags
    ''' </summary>
    ''' <param name="value">Compiler flags (if empty, the default compiler flags would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileCFLAGS(ByVal value As String) As String
        setMakefileCFLAGS = setStringProperty("strMakefileCFLAGS", value)
    End Function

    ''' <summary>
    ''' Set Makefile C++ compiler flags
    ''' </summary>
    ''' <param name="value">Compiler flags (if empty, the default compiler flags would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileCXXFLAGS(ByVal value As String) As String
        setMakefileCXXFLAGS = setStringProperty("strMakefileCXXFLAGS", value)
    End Function

    ''' <summary>
    ''' Set Makefile linker flags
    ''' </summary>
    ''' <param name="value">Linker flags (if empty, the default linker flags would be used)</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileLDFLAGS(ByVal value As String) As String
        setMakefileLDFLAGS = setStringProperty("strMakefileLDFLAGS", value)
    End Function

    ''' <summary>
    ''' Set Makefile path to directory with object files
    ''' </summary>
    ''' <param name="value">Path relative to Makefile directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileIntDir(ByVal value As String) As String
        setMakefileIntDir = setStringProperty("strMakefileIntDir", value)
    End Function

    ''' <summary>
    ''' Set Makefile path to output directory with built target
    ''' </summary>
    ''' <param name="value">Path relative to Makefile directory</param>
    ''' <returns>Empty string or error message</returns>
    Public Function setMakefileDestDir(ByVal value As String) As String
        setMakefileDestDir = setStringProperty("strMakefileDestDir", value)
    End Function

    ''' <summary>
    ''' Generic low-level string property set method. Use it at your own risk.
    ''' </summary>
    ''' <param name="propertyName">Property name</param>
    ''' <param name="propertyValue">Property value</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Use this function only if you need to bypass bugs in this class, otherwise
    ''' use appropriate set*Property-named method.
    ''' </remarks>
    Public Function setStringProperty(ByVal propertyName As String, ByVal propertyValue As String) As String
        ' An empty project name is the only thing that selects solution scope. Every typed setter
        ' and every import/export call makes the same test. d_projectName must not be Nothing,
        ' because reading .Length on Nothing throws a NullReferenceException before any engine
        ' call.
        If (d_projectName.Length > 0) Then
            ' Project scope passes the stored name along with the key, while the solution branch
            ' passes only the key and value.
            setStringProperty = d_hEngine.setProjectProperty(d_projectName, propertyName, propertyValue)
        Else
            ' Callers test the returned string for emptiness to detect success.
            setStringProperty = d_hEngine.setSolutionProperty(propertyName, propertyValue)
        End If
    End Function

    ''' <summary>
    ''' Generic low-level integer property set method. Use it at your own risk.
    ''' </summary>
    ''' <param name="propertyName">Property name</param>
    ''' <param name="propertyValue">Property value</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Use this function only if you need to bypass bugs in this class, otherwise
    ''' use appropriate set*Property-named method.
    ''' </remarks>
    Public Function setIntProperty(ByVal propertyName As String, ByVal propertyValue As Integer) As String
        ' Every integer, and every enum through its setter, is stored as decimal text, for example
        ' 5000 becomes "5000". The typed setters therefore differ only in how they build that
        ' text. All writes end in setStringProperty.
        setIntProperty = setStringProperty(propertyName, propertyValue.ToString())
    End Function

    ''' <summary>
    ''' Generic low-level boolean property set method. Use it at your own risk.
    ''' </summary>
    ''' <param name="propertyName">Property name</param>
    ''' <param name="propertyValue">Property value</param>
    ''' <returns>Empty string or error message</returns>
    ''' <remarks>
    ''' Use this function only if you need to bypass bugs in this class, otherwise
    ''' use appropriate set*Property-named method.
    ''' </remarks>
    Public Function setBooleanProperty(ByVal propertyName As String, ByVal propertyValue As Boolean) As String
        ' Booleans go out as "1" and "0", not as "True" and "False". CStr(True) would give "True",
        ' so changing this to a plain conversion would change the stored text for every b-prefixed
        ' key.
        If (propertyValue = True) Then
            setBooleanProperty = setStringProperty(propertyName, "1")
        Else
            setBooleanProperty = setStringProperty(propertyName, "0")
        End If
    End Function

    ''' <summary>
    ''' Low-level implementation class
    ''' </summary>
    Private d_hEngine As WinGDBEngine

    ''' <summary>
    ''' Project name
    ''' </summary>
    Private d_projectName As String

End Class
