Imports System.IO

<ComClass()>
Public Class FtpProcessor

    '.......................................................................... CONSTANTS AND ENUMS ................

    'Misc constants
    Const cfgDebugMode = False


    '.......................................................................... UI OBJECTS ...........................

    Event UnloadRequested()
    Event ErrorMessage(outMessage As String)

    '.......................................................................... DATA STRUCTURES AND COLLECTIONS ......

    '//////////////////// Configuration settings for server
    Private cfgRootDir As String = "C:\FTPROOT"
    Private cfgLogDir As String = "C:\FTPLOGS"
    Friend Structure structProfiles

        'States that the communication ports may be in
        Enum PortStates As Short
            Uninitialized = -1
            [Closed] = 0
            Idle = 1
            Sending = 2
            Receiving = 3
            Haas_Polling = 4
            Opening = 5
            Closed_Retrying = 6
            Closing = 7
            Sending_Binary = 8
            Receiving_Binary = 9
            Terminal = 10
            Sending_CMT = 11
            Receiving_CMT = 12
            Initializing_CMT = 13
            Unlicensed = -2
        End Enum

        Dim Config As EvdeVan.ConfigFunctions      'Settings and configuration options
        Dim Queue As EvdeVan.QueueFunctions       'Queue
        Dim StatusText As String                        'Current status text
        Dim QueueLastLoaded As Date                     'Timestamp identifying when the queue was last loaded
        Dim CncName As String                           'CNC name associated with port - ALL UPPERCASE
        Dim RecvInProgressName As String                'Filename in progress for receive
        Dim RecvQueuedName As String                    'When a remote STOR command is issued, this holds the (cleaned) file name to be retrieved
        Dim CurrentState As PortStates                  'Current state of port
        Dim CurrentStateDetails As String               'Details for CNC name, file name, or Unlicensed details:{ComPort}:{Port Type}
        Dim CurrentDirectory As String                  'Current directory that the client has navigated to

        Dim LastCommand As DateTime                     'Date/time that last received command for this CNC was issued
        Sub New(inSharedFolder As String, inCncName As String)
            CncName = inCncName
            LastCommand = Now
            RecvQueuedName = ""
            RecvInProgressName = ""
            StatusText = ""
            CurrentState = PortStates.Idle
            CurrentStateDetails = ""
            Config = New EvdeVan.ConfigFunctions(inSharedFolder & "\CONFIGURATIONS", inCncName)
            Queue = New EvdeVan.QueueFunctions(inSharedFolder, inCncName)
            Try
                CurrentDirectory = Config.SendDirectories(0)
            Catch ex As Exception
                CurrentDirectory = ""
            End Try
        End Sub
    End Structure
    Dim cfgMachines() As structProfiles

    '//////////////////// Email settings
    Friend Structure EmailSettingsStruct
        Dim Server As String
        Dim TcpPort As Integer
        Dim User As String
        Dim Password As String
        Dim Encrypted As Boolean
        Dim ReturnAddress As String
    End Structure
    Dim cfgEmailSettings As EmailSettingsStruct

    '//////////////////// License
    Dim cfgLicense As Integer = 0

    '.......................................................................... SHARED MEMORY ..........................

    'Shared folder: used for shared information - logs, queues, messaging, settings
    Dim cfgTempFolder As String = "C:\FTPTEMP"
    Dim cfgSharedFolder As String = ""

    '.......................................................................... OTHER GLOBAL VARIABLES .................

    Dim stAborting As Boolean = False

    '.......................................................................... MESSAGE COMMUNICATION ...................

    Protected WithEvents MessageWatcher As FileSystemWatcher

    '.......................................................................... CLIENT HANDLING .........................

    Private Sub CancelCommandPolitely(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Clear the request and report success without doing anything
        inRequest.Parameters.Clear()
        inResponse.Status = 250
        inResponse.StatusText = "CWD command successful."

    End Sub
    Private Function DetermineIndex(inSourceAddress As String, inUsername As String, inPassword As String) As Integer

        'Find the machine that matches the connection - returns -1 if none is found
        Dim intIndex As Integer = -1
        Try
            For ff As Integer = 0 To cfgMachines.Length - 1
                If inSourceAddress = "127.0.0.1" Then
                    If (inUsername = cfgMachines(ff).Config.IpAddress Or inUsername.ToLower = cfgMachines(ff).Config.Name.ToLower) And inPassword.ToLower = "valnonia" Then
                        intIndex = ff
                        Exit For
                    End If
                Else
                    If cfgMachines(ff).Config.IpAddress = inSourceAddress Then
                        intIndex = ff
                        Exit For
                    End If
                End If
            Next ff
        Catch ex As Exception
        End Try
        Return intIndex

    End Function

    '.......................................................................... TIME INTERVAL EVENTS ....................

    '#################### Add states that may have stalled
    Public Sub CheckStates()

        'Don't run unless fifteen seconds have passed since the last time the sub was run
        Static stLastRunTime As Date = Now
        If stLastRunTime.AddSeconds(15) > Now Then Exit Sub
        stLastRunTime = Now

        'Check all CNCS
        Try
            For ff As Integer = 0 To cfgMachines.Length - 1
                'If any CNCs have been in receiving state for five minutes, reset
                If cfgMachines(ff).LastCommand.AddMinutes(5) < Now Then
                    If cfgMachines(ff).CurrentState = structProfiles.PortStates.Receiving Then
                        cfgMachines(ff).CurrentState = structProfiles.PortStates.Idle
                        PollUpdateStatus(ff)
                    End If
                End If
            Next ff
        Catch ex As Exception
        End Try
    End Sub

    '.......................................................................... INITIALIZATION/SHUTDOWN ................

    Public Sub StartApp(ByRef outRootFolder As String, ByRef outLogFolder As String, ByRef outSystemName As String,
                        ByRef outWelcomeMessage As String, ByRef outMaxIdle As Integer, ByRef outQuitMessage As String)

        'Application folder - on the development computer a fixed folder is used instead. This affects shared memory checks and locations
        Dim stThisApp As String = My.Application.Info.DirectoryPath
        If My.Computer.Name.ToUpper.StartsWith("DEVPC-") Then stThisApp = "C:\RYM\ValnoNia DNC Server"

        'Configure the server here
        cfgSharedFolder = stThisApp & "\SHARED"
        outSystemName = My.Computer.Name

        'Load configuration file to set up array of valid machines on the server side
        Dim stConfig As New EvdeVan.SystemConfig(cfgSharedFolder & "\CONFIGURATIONS")

        'Set up machine profiles from configurations
        Dim intNumPortsServer As Integer = 0
        For ff As Integer = 0 To stConfig.Ports.Length - 1
            If stConfig.Ports(ff).PortType = EvdeVan.ConfigFunctions.PortTypes.FTP_Server Then intNumPortsServer += 1
        Next ff
        If intNumPortsServer > 0 Then
            ReDim cfgMachines(intNumPortsServer - 1)
            Dim intCurrElement As Integer = 0
            For ff As Integer = 0 To stConfig.Ports.Length - 1
                If stConfig.Ports(ff).PortType = EvdeVan.ConfigFunctions.PortTypes.FTP_Server Then
                    cfgMachines(intCurrElement) = New structProfiles(cfgSharedFolder, stConfig.Ports(ff).Name)
                    intCurrElement += 1
                End If
            Next ff
        End If

        'Create the root folder FTP_ROOT in the application folder
        outRootFolder = stThisApp & "\FTP_ROOT"
        cfgRootDir = outRootFolder
        Try
            If Not My.Computer.FileSystem.DirectoryExists(stThisApp & "\FTP_ROOT") Then
                My.Computer.FileSystem.CreateDirectory(stThisApp & "\FTP_ROOT")
            Else
                My.Computer.FileSystem.DeleteDirectory(stThisApp & "\FTP_ROOT", FileIO.DeleteDirectoryOption.DeleteAllContents)
                System.Threading.Thread.Sleep(50)
                My.Computer.FileSystem.CreateDirectory(stThisApp & "\FTP_ROOT")
            End If
        Catch ex As Exception
        End Try

        'Set up log folder
        outLogFolder = cfgSharedFolder & "\CONFIGURATIONS"
        cfgLogDir = outLogFolder

        'Set up temp folder for storing files being received or processed before writing into the HOLDING queue
        cfgTempFolder = stThisApp & "\FTP_TEMP"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(stThisApp & "\FTP_TEMP") Then
                My.Computer.FileSystem.CreateDirectory(stThisApp & "\FTP_TEMP")
            Else
                My.Computer.FileSystem.DeleteDirectory(stThisApp & "\FTP_TEMP", FileIO.DeleteDirectoryOption.DeleteAllContents)
                System.Threading.Thread.Sleep(50)
                My.Computer.FileSystem.CreateDirectory(stThisApp & "\FTP_TEMP")
            End If
        Catch ex As Exception
        End Try

        'Set login and welcome parameters
        outMaxIdle = 5
        outWelcomeMessage = "ValnoNia DNC FTP Server " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        outQuitMessage = "Good bye."

        'Notify each machine that the FTP server has started
        If Not cfgMachines Is Nothing Then
            For ff As Integer = 0 To cfgMachines.Length - 1
                AddToLog("FTP server started", ff)
            Next ff
        End If

        'Set up message watcher for configuration changes
        MessageWatcher = New FileSystemWatcher(Path.GetFullPath(cfgSharedFolder & "\MESSAGES"), "*.FWDNCCommandFTP")
        MessageWatcher.EnableRaisingEvents = True

        'Set up email server information
        Try
            cfgEmailSettings.Encrypted = stConfig.SmtpUseEncryption
            cfgEmailSettings.ReturnAddress = stConfig.SmtpReturnAddress
            cfgEmailSettings.Server = stConfig.SmtpServer
            cfgEmailSettings.TcpPort = stConfig.SmtpTcpPort
            cfgEmailSettings.User = stConfig.SmtpUser
            cfgEmailSettings.Password = stConfig.SmtpPassword
        Catch ex As Exception
        End Try

    End Sub
    Public Sub CloseApp()

        'Clean up from our application
        MessageWatcher.EnableRaisingEvents = False
        MessageWatcher.Dispose()
        MessageWatcher = Nothing

        'Tell the module not to run any more events
        stAborting = True

    End Sub
    '.......................................................................... FILE FUNCTIONS .........................

    Public Sub Login(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Make sure that this command has not been aborted
        If inRequest.Completed Then Exit Sub

        'Determine the specified user name and password
        Dim stUserName As String = inRequest.Session.User.Name.ToLower
        Dim stPassword As String = inRequest.Session.User.Password
        Dim stIp As String = inRequest.Session.RemoteAddress

        'Check the user name and determine port number
        If cfgMachines Is Nothing Then
            inRequest.Session.User = Nothing
        Else
            For ff As Integer = 0 To cfgMachines.Length - 1
                'portal name special case - if the user name and password are specific and the source is localhost
                If stIp = "127.0.0.1" Then
                    If (stUserName = cfgMachines(ff).Config.IpAddress Or stUserName = cfgMachines(ff).Config.Name.ToLower) And stPassword.ToLower = "valnonia" Then
                        inRequest.Session.User.CurrentPath = "\"
                        cfgMachines(ff).CurrentState = structProfiles.PortStates.Idle
                        PollUpdateStatus(ff)
                        Exit Sub
                    End If
                Else
                    'Normal authentication - check IP address rather than user name or password
                    If stIp = cfgMachines(ff).Config.IpAddress Then
                        inRequest.Session.User.CurrentPath = "\"
                        cfgMachines(ff).CurrentState = structProfiles.PortStates.Idle
                        PollUpdateStatus(ff)
                        Exit Sub
                    End If
                End If
            Next ff
            inResponse.Cancel()
        End If

    End Sub
    Public Sub Append(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)
    End Sub
    Public Sub ChangeDirectoryUp(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Determine client index
        Dim intIndex As Integer = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
        If intIndex < 0 Then inResponse.Cancel()

        'CDUP command - moves to the next higher level directory as listed in the send directories parameter - can't be updated by FTP
        Try

            'REMOVE TRAILING SLASH
            Dim stTempDir As String = cfgMachines(intIndex).CurrentDirectory
            If stTempDir.EndsWith("\") Then stTempDir = stTempDir.Substring(0, stTempDir.Length - 1)

            'GET PARENT DIR
            Do Until stTempDir.EndsWith("\")
                stTempDir = stTempDir.Substring(0, stTempDir.Length - 1)
            Loop

            '2017-0321-1634 release
            Dim blNewDirFound As Boolean = False
            For ff As Integer = 0 To cfgMachines(intIndex).Config.SendDirectories.Length - 1
                If stTempDir.ToUpper.ToUpper.StartsWith(cfgMachines(intIndex).Config.SendDirectories(ff).ToUpper) Then
                    blNewDirFound = True
                    Exit For
                End If
            Next ff
            If blNewDirFound Then
                inResponse.Cancel()

                'Validate the directory - if it's nonexistent create it
                VerifyDirExists(cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1))

                inRequest.Parameters.Clear()
                cfgMachines(intIndex).CurrentDirectory = stTempDir
                inRequest.Parameters.Add("/" & cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1).Replace("\", "/"), 0)
                inResponse.Status = 250
                inResponse.StatusText = "CWD command successful."
                Exit Sub
            End If
        Catch ex As Exception
        End Try

    End Sub
    Public Sub ChangeWorkingDirectory(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Determine client index
        Dim intIndex As Integer = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
        If intIndex < 0 Then inResponse.Cancel()

        Try

            'Get directory and sanitize directory name
            Dim stDir As String = inRequest.Parameters.All
            If stDir.Length > 1 And stDir.EndsWith("/") Then stDir = stDir.Substring(0, stDir.Length - 1)
            If stDir.StartsWith("./") Then stDir = stDir.Substring(2)

            'If sent to home directory, reset to home directory and tell the client that everything is okay
            'Slash by itself - go to root directory
            'Slash.. - go up one directory
            'Slash folder... - go to subfolder
            If stDir = "/" Then
                cfgMachines(intIndex).CurrentDirectory = cfgMachines(intIndex).Config.SendDirectories(0)
                inRequest.Session.User.CurrentPath = "\"
                inRequest.Parameters.Clear()
                inResponse.Status = 250
                inResponse.StatusText = "CWD command successful."
                Exit Sub

            Else

                'Handle movement to subdirectories below the current directory, or below the specific root directory onlly
                If stDir.StartsWith("/") Then

                    'Test to see if the requested directory path exists, with no parent segment that could leave the root
                    Dim stNewRequestedDir As String = cfgMachines(intIndex).Config.SendDirectories(0) & stDir.Replace("/", "\")
                    If Not (stNewRequestedDir & "\").Contains("\..\") AndAlso My.Computer.FileSystem.DirectoryExists(stNewRequestedDir) Then

                        'Yes - allow request, adjust response to base request against root
                        cfgMachines(intIndex).CurrentDirectory = stNewRequestedDir
                        VerifyDirExists(cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1))
                        inRequest.Session.User.CurrentPath = cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1)
                        inResponse.Cancel()
                        inRequest.Parameters.Clear()
                        inRequest.Parameters.Add("/" & cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1).Replace("\", "/"), 0)
                        inResponse.Status = 250
                        inResponse.StatusText = "CWD command successful."
                        Exit Sub

                    Else

                        'No - abort request
                        inResponse.Cancel()
                        Exit Sub

                    End If

                ElseIf stDir = ".." Then

                    'REMOVE TRAILING SLASH
                    Dim stTempDir As String = cfgMachines(intIndex).CurrentDirectory
                    If stTempDir.EndsWith("\") Then stTempDir = stTempDir.Substring(0, stTempDir.Length - 1)

                    'GET PARENT DIR
                    Do Until stTempDir.EndsWith("\")
                        stTempDir = stTempDir.Substring(0, stTempDir.Length - 1)
                    Loop

                    '2017-0321-1634 release
                    Dim blNewDirFound As Boolean = False
                    For ff As Integer = 0 To cfgMachines(intIndex).Config.SendDirectories.Length - 1
                        If stTempDir.ToUpper.ToUpper.StartsWith(cfgMachines(intIndex).Config.SendDirectories(ff).ToUpper) Then
                            blNewDirFound = True
                            Exit For
                        End If
                    Next ff
                    If blNewDirFound Then
                        inResponse.Cancel()

                        VerifyDirExists(cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1))

                        inRequest.Parameters.Clear()
                        cfgMachines(intIndex).CurrentDirectory = stTempDir

                        Dim stParentDir As String = inRequest.Session.User.CurrentPath.Replace("\", "/")
                        If stParentDir.EndsWith("/") Then stParentDir = stParentDir.Substring(0, stParentDir.Length - 1)
                        Do Until stParentDir.EndsWith("/")
                            stParentDir = stParentDir.Substring(0, stParentDir.Length - 1)
                        Loop
                        inRequest.Parameters.Add(stParentDir, 0)

                        inResponse.Status = 250
                        inResponse.StatusText = "CWD command successful."
                        Exit Sub
                    End If

                ElseIf stDir.Replace("\", "/").Contains("../") Or stDir.Replace("\", "/").Contains("/..") Then
                    'Handled earlier in the File Explorer-like interface. Not expected to DOSCWD to directories that were previously accessed
                    'Nevertheless, prevent any backdoor navigation above the send directories
                    inResponse.Cancel()
                    Exit Sub

                Else

                    'Handle formation of directories here
                    Dim stTempDir As String = cfgMachines(intIndex).CurrentDirectory
                    If Not stTempDir.EndsWith("\") Then stTempDir &= "\"

                    'If the requested directory exists, add it to the current directory
                    If My.Computer.FileSystem.DirectoryExists(stTempDir & stDir.Replace("/", "\")) Then

                        'Adjust working directory
                        cfgMachines(intIndex).CurrentDirectory = stTempDir & stDir.Replace("/", "\")
                        inResponse.Cancel()
                        VerifyDirExists(cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1))

                        'Change working dir on server
                        inRequest.Parameters.Clear()
                        Dim stDirHolder As String = "/" & cfgMachines(intIndex).CurrentDirectory.Substring(cfgMachines(intIndex).Config.SendDirectories(0).Length + 1).Replace("\", "/")
                        inRequest.Parameters.Add(stDirHolder, 0)
                        inResponse.Status = 250
                        inResponse.StatusText = "CWD command successful."
                        Exit Sub

                    Else

                        'See if it's possible to see if it's possible to adjust it
                        Dim stDirCompare As String = stTempDir.ToUpper
                        If stDirCompare.EndsWith("\") Then stDirCompare = stDirCompare.Substring(0, stDirCompare.Length - 1)
                        Dim stProposed As String = stDir.ToUpper.Replace("/", "\")
                        If stProposed.EndsWith("\") Then stProposed = stProposed.Substring(0, stProposed.Length - 1)

                        If stDirCompare.EndsWith(stProposed) Then
                            'Just cancel without adjusting anything
                            inResponse.Cancel()
                            inResponse.Status = 250
                            inResponse.StatusText = "CWD command successful."
                            Exit Sub
                        Else
                            'Unrecognized - just cancel
                        End If

                    End If

                End If

            End If
        Catch ex As Exception
        End Try

        'Get here only if the directory didn't exist and couldn't be managed, somehow
        inResponse.Cancel()

    End Sub
    Private Sub VerifyDirExists(inSubdir As String)

        Try
            'Don't handle if we don't have a subdir at least two characters long - in that case, we just cancel all future routines.
            If inSubdir.Length < 2 Then Exit Sub

            'Check for existence of specified directory and create if not existing
            Dim stFullString As String = cfgRootDir
            If Not stFullString.EndsWith("\") Then stFullString = stFullString & "\"

            'Remove initial slash if necessary
            If inSubdir.StartsWith("\") Then inSubdir = inSubdir.Substring(1)

            Do
                'Trim leading slash if necessary
                If inSubdir.StartsWith("\") Or inSubdir.Length < 1 Then
                    If Not My.Computer.FileSystem.DirectoryExists(stFullString) Then
                        My.Computer.FileSystem.CreateDirectory(stFullString)
                        System.Threading.Thread.Sleep(100)
                    Else
                        'Directory already exists
                    End If
                End If

                'Add the current entry to the existing directory, then check for the next slash
                If inSubdir.Length < 1 Then Exit Do
                stFullString = stFullString & inSubdir.Substring(0, 1)
                If inSubdir.Length = 1 Then
                    inSubdir = ""
                Else
                    inSubdir = inSubdir.Substring(1)
                End If

            Loop

        Catch ex As Exception
        End Try
    End Sub
    Public Sub [Command](ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)
    End Sub
    Public Sub Delete(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Just always cancel this command. It is deliberately disabled here - the CNC will manage the adjusting of its own queue list elsewhere
        CancelCommandPolitely(inRequest, inResponse)

    End Sub
    Public Sub Help(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)
    End Sub
    Private Function ListIsDirectoryBrowsable(inConfigSendDirs() As String, inCurrentDir As String) As Boolean

        'Check for Nothing
        If inConfigSendDirs Is Nothing Then Return False

        'Handle special prefix situations
        If inCurrentDir Is Nothing Then Return False

        'Handle "current directory" entry
        inCurrentDir = cfgRootDir & inCurrentDir

        'Allow the directory if it is below one of the send directories
        For ff As Integer = 0 To inConfigSendDirs.Length - 1
            If inCurrentDir.ToLower.StartsWith(inConfigSendDirs(ff).ToLower) Then
                Return True
            End If
        Next ff

        'If not found, default is to not allow the directory to be seen
        Return False

    End Function
    Private Function ListDirectoriesToShow(inConfigSendDirs() As String, inCurrentDir As String) As String()

        'Check for Nothing
        If inConfigSendDirs Is Nothing Then Return Nothing

        'Handle special prefix situations
        If inCurrentDir Is Nothing Then Return Nothing

        'Handle "current directory" entry
        inCurrentDir = cfgRootDir & inCurrentDir

        'Show all directories that are in the strings provided
        Dim intElementCounter As Integer = 0
        Dim stArrayTemp(1023) As String
        For ff As Integer = 0 To inConfigSendDirs.Length - 1
            If inConfigSendDirs(ff).ToLower.Contains(inCurrentDir.ToLower) Then
                stArrayTemp(intElementCounter) = inConfigSendDirs(ff).Substring(inCurrentDir.Length)
                intElementCounter += 1
            End If
        Next

        'Return null if the current directory is not found
        If intElementCounter <= 0 Then Return Nothing

        'Prepare output array
        Dim stOutputArray(intElementCounter - 1) As String
        For ff As Integer = 0 To stOutputArray.Length - 1
            If stArrayTemp(ff).Contains("\") Then
                stOutputArray(ff) = stArrayTemp(ff).Substring(0, stArrayTemp(ff).IndexOf("\"))
            Else
                stOutputArray(ff) = stArrayTemp(ff)
            End If
        Next ff
        Return stOutputArray

    End Function
    Public Sub NameList(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response, ByRef outOutput As String)

        'This command is done in a similar way as the List and Retrieve commands, however having both results in double-populating this field

        'Make sure that this command has not been aborted
        If inRequest.Completed Then Exit Sub

        Try


            'Determine client index
            Dim intIndex As Integer = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
            If intIndex < 0 Then inResponse.Cancel()

            'Create output strings
            inResponse.Data.Clear()
            Dim stReturn As String = ""
            Dim stOutput As String = "." & vbCrLf & ".." & vbCrLf
            'DIRECTORIES as well as files here. This will cause errors for PBFTS, because it treats any directories it encounters as files to be retrieved, but I imagine a standard member of the Internet will know better
            Try
                Dim dirVar As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(cfgMachines(intIndex).CurrentDirectory)
                Dim fileList As FileSystemInfo() = dirVar.GetFileSystemInfos("*.*", SearchOption.TopDirectoryOnly)
                If (fileList IsNot Nothing) Then
                    For ff As Integer = 0 To fileList.Length - 1
                        If (fileList(ff).Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                            stOutput &= fileList(ff).Name & vbCrLf
                        Else
                            stOutput &= fileList(ff).Name & vbCrLf
                        End If
                    Next ff
                End If
            Catch ex As Exception
                'Directory access denied - do nothing
            End Try
            inResponse.Data.Write(stOutput)
            inResponse.Data.Position = 0
            outOutput = stOutput

        Catch ex As Exception
            'LOG NOTHING
        End Try
    End Sub
    Public Sub List(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response, ByRef outOutput As String)

        'Make sure that this command has not been aborted
        If inRequest.Completed Then Exit Sub

        Try

            'Determine client index
            Dim intIndex As Integer = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
            If intIndex < 0 Then inResponse.Cancel()

            'Create output strings
            inResponse.Data.Clear()
            Dim blAltDirFormat As Boolean = cfgMachines(intIndex).Config.FtpAlternateDirectoryFormat
            Dim blSuppressDots As Boolean = cfgMachines(intIndex).Config.FtpSuppressDots
            Dim stDirHeader As String = "dr-xr-xr-x   1 owner    group     0 "
            Dim stOutput As String = ""

            'Simplify the logic here - All we're looking for is the name in the name parameter. Determine if we're looking for all or for a specific filename
            Dim stLookName As String = "*.*"
            If Not inRequest.Parameters.All Is Nothing Then
                If inRequest.Parameters.All.Trim.Length > 0 Then
                    stLookName = inRequest.Parameters.All.Trim
                End If
            End If

            'Allow the dot directories only in listings of everything in the folder
            If stLookName = "*.*" Then
                stOutput = CreateDirectoryLine(Today, ".", blAltDirFormat, blSuppressDots) &
                            CreateDirectoryLine(Today, "..", blAltDirFormat, blSuppressDots)
            End If

            'Add in the specified data
            Try
                '2017-0814-0416
                Dim blFormatAsSent As Boolean = cfgMachines(intIndex).Config.SendFTPFileReorder
                Dim blFilesAddedFromQueue As Boolean = False
                cfgMachines(intIndex).Queue.Refresh()
                If Not cfgMachines(intIndex).Queue.Items Is Nothing Then
                    If cfgMachines(intIndex).Queue.Items.Length > 0 Then
                        For ff As Integer = 0 To cfgMachines(intIndex).Queue.Items.Length - 1
                            If blFormatAsSent Then
                                stOutput &= CreateFileLine(Now(), ff.ToString("000") & "-" & cfgMachines(intIndex).Queue.Items(ff).FileName, blAltDirFormat)
                            Else
                                stOutput &= CreateFileLine(Now(), cfgMachines(intIndex).Queue.Items(ff).FileName, blAltDirFormat)
                            End If
                        Next ff
                        blFilesAddedFromQueue = True
                    End If
                End If
                'No need to send any files if we've already added something to the queue
                If Not blFilesAddedFromQueue Then
                    Dim dirVar As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(cfgMachines(intIndex).CurrentDirectory)
                    Dim fileList As FileSystemInfo() = dirVar.GetFileSystemInfos(stLookName, SearchOption.TopDirectoryOnly)

                    If fileList Is Nothing Then
                        inResponse.Status = 550
                        inResponse.StatusText = "File not found"
                        Exit Sub
                    ElseIf fileList.Length = 0 Then
                        inResponse.Status = 550
                        inResponse.StatusText = "File not found"
                        Exit Sub
                    Else
                        For ff As Integer = 0 To fileList.Length - 1
                            If (fileList(ff).Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                                stOutput &= CreateDirectoryLine(fileList(ff).CreationTime, fileList(ff).Name, blAltDirFormat, blSuppressDots)
                            Else
                                stOutput &= CreateFileLine(fileList(ff).CreationTime, fileList(ff).Name, blAltDirFormat)
                            End If
                        Next ff
                    End If
                End If

            Catch ex As Exception
                'Directory access denied - do nothing
            End Try
            inResponse.Data.Write(stOutput)
            inResponse.Data.Position = 0
            outOutput = stOutput


        Catch ex As Exception
            'LOG NOTHING
        End Try
    End Sub
    Private Function CreateDirectoryLine(inDate As Date, inDirectoryName As String, inUseAlternateDirFormat As Boolean, inSuppressDots As Boolean) As String
        If inDirectoryName Is Nothing Then Return ""
        If inDirectoryName = "" Then Return ""

        If Not inUseAlternateDirFormat Then
            If inDirectoryName = "." Then
                If inSuppressDots Then
                    Return ""
                End If
            ElseIf inDirectoryName = ".." Then
                If inSuppressDots Then
                    Return ""
                End If
            End If
            Return "drwxr-xr-x   1 owner    group        0 " & ShortDateFormat(inDate) & " " & inDirectoryName & vbCrLf
        Else
            If inDirectoryName = "." Then
                'alternate directory format only
                Return ""
            ElseIf inDirectoryName = ".." Then
                'alternate directory format only
                Return ""
            End If
            Return inDate.ToString("MM-dd-yyyy  hh:mm") & "AM       <DIR>          " & inDirectoryName & vbCrLf
        End If
    End Function
    Private Function ShortDateFormat(inDate As Date) As String

        Dim stYear As String = "  " & inDate.Year.ToString.Trim 'assume the worst - that the date declared is not in the current year
        If inDate.Year >= Now.Year Then stYear = " " & inDate.ToString("HH:mm")

        If inDate.Month = 1 Then Return "Jan " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 2 Then Return "Feb " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 3 Then Return "Mar " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 4 Then Return "Apr " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 5 Then Return "May " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 6 Then Return "Jun " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 7 Then Return "Jul " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 8 Then Return "Aug " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 9 Then Return "Sep " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 10 Then Return "Oct " & inDate.Day.ToString("00").Trim & stYear
        If inDate.Month = 11 Then Return "Nov " & inDate.Day.ToString("00").Trim & stYear
        Return "Dec " & inDate.Day.ToString("00").Trim & stYear

    End Function
    Private Function CreateFileLine(inDate As Date, inFileName As String, inUseAlternateDirFormat As Boolean, Optional inFileLength As Integer = 0) As String
        If inFileName Is Nothing Then Return ""
        If inFileName = "" Then Return ""
        Dim stFileLength As String = inFileLength.ToString.Trim
        Do Until stFileLength.Length >= 8
            stFileLength = " " & stFileLength
        Loop
        If Not inUseAlternateDirFormat Then
            Return "-rw-r--r--   1 owner    group " & stFileLength & " " & ShortDateFormat(inDate) & " " & inFileName & vbCrLf
        Else
            Return inDate.ToString("MM-dd-yyyy  hh:mm") & "AM             " & stFileLength & " " & inFileName & vbCrLf
        End If
    End Function
    Private Sub ListParseDirectoryLine(inString As String, ByRef outDirectory As Boolean, ByRef outName As String)
        'Extract out the directory information
        If inString Is Nothing Then
            outDirectory = False
            outName = Nothing
            Exit Sub
        End If

        'Determine outDirectory value
        If inString.Substring(0, 1) = "d" Then
            outDirectory = True
        Else
            outDirectory = False
        End If

        'Parse out spaces
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        inString = inString.Substring(inString.IndexOf(" "))
        inString = inString.TrimStart
        outName = inString

    End Sub
    Private Function ListGetNextLine(ByRef inString As String) As String
        'Extract out the next line and return it; move inString up to the next string
        Try
            If inString Is Nothing Then Return Nothing
            If inString.Contains(vbCrLf) Then
                'Take output and strip out everything up to the next carriage return/linefeed
                Dim stOutput As String = inString.Substring(0, inString.IndexOf(vbCrLf))
                Dim intTrim As Integer = inString.IndexOf(vbCrLf) + 2
                If inString.Length > intTrim Then
                    inString = inString.Substring(intTrim)
                Else
                    inString = Nothing
                End If
                Return stOutput
            Else
                Dim stOutput As String = inString
                inString = Nothing
                Return stOutput
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Function AdjustDir(inString As String) As String

        'Remove any of the beginning from the root directory - just leave the path to the requested folder
        Return inString.ToLower.Replace(cfgRootDir.ToLower, "")

    End Function
    Private Function AdjustedFileName(inFileName As String, inPrefix As String, inSuffix As String) As String

        'If it's null, just return null
        If inFileName Is Nothing Then Return Nothing

        'Adjust file name and return
        If Not inPrefix Is Nothing Then
            If Not inFileName.ToLower.StartsWith(inPrefix.ToLower) Then
                inFileName = inPrefix & inFileName
            End If
        End If
        If Not inSuffix Is Nothing Then
            If Not inFileName.ToLower.EndsWith(inSuffix.ToLower) Then
                inFileName = inFileName & inSuffix
            End If
        End If
        Return inFileName

    End Function
    Public Sub Logout(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'This command is also called when the server terminates
        'Disconnect all CNCs
        Try
            For ff As Integer = 0 To cfgMachines.Length - 1
                If cfgMachines(ff).Config.IpAddress = inRequest.Session.RemoteAddress Or
                inRequest.Session.RemoteAddress = "127.0.0.1" And inRequest.Session.User.Name = cfgMachines(ff).Config.IpAddress And inRequest.Session.User.Password = "ValnoNia" Then
                    'Details variable may still be set here
                    cfgMachines(ff).CurrentState = structProfiles.PortStates.Idle
                    PollUpdateStatus(ff)
                End If
            Next ff
        Catch ex As Exception
        End Try

    End Sub
    Public Sub MakeDirectory(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'MKD - do nothing
        inResponse.Cancel()

    End Sub
    Public Sub OnError(inId As String, inRemoteAddress As String, inUserName As String, inDescription As String)
    End Sub
    Public Sub RemoveDirectory(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'RMD - do nothing
        inResponse.Cancel()

    End Sub
    Public Sub Rename(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'RNTO - do nothing
        inResponse.Cancel()

    End Sub
    Public Sub Retrieve(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Done
        frmMain.FtpLog("FtpProcessor.Retrieve", "Init", "")

        'Determine client index
        Dim intIndex As Integer = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
        If intIndex < 0 Then
            inResponse.Cancel()
            frmMain.FtpLog("FtpProcessor.Retrieve", "Not valid connection - Exit Sub", "")
            Exit Sub
        End If

        If inRequest.Completed Then
            'Transmission finished or terminated
            Dim stSentFile As String = cfgMachines(intIndex).CurrentStateDetails
            cfgMachines(intIndex).CurrentStateDetails = ""
            cfgMachines(intIndex).CurrentState = structProfiles.PortStates.Idle
            AddToLog("File transmitted", intIndex)
            PostSendLaunch(intIndex, stSentFile)
            PollUpdateStatus(intIndex)
            frmMain.FtpLog("FtpProcessor.Retrieve", "Finished Transmission - Exit Sub", "")
            Exit Sub

        Else
            'Get next file from queue if something is waiting
            Dim stNextFile As String = ""
            Try
                cfgMachines(intIndex).Queue.Refresh()
                If Not cfgMachines(intIndex).Queue.Items Is Nothing Then
                    If cfgMachines(intIndex).Queue.Items.Length > 0 Then
                        stNextFile = cfgMachines(intIndex).Queue.Items(0).FullPath.Replace("%HOLDING%", cfgSharedFolder & "\HOLDING")
                        AddToLog("File in queue will be sent: """ & stNextFile & """", intIndex)
                        frmMain.FtpLog("FtpProcessor.Retrieve", "File in queue will be sent", "")
                        cfgMachines(intIndex).Queue.Advance()
                    End If
                End If
            Catch ex As Exception
                frmMain.FtpLog("FtpProcessor.Retrieve", "Error reading queue", ex.Message)
                AddToLog("Error reading queue: " & ex.Message, intIndex)
            End Try

            Try

                'No waiting file - client has requested a file to be transmitted
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint A", "")
                Dim stFilename As String = ""
                If stNextFile = "" Then
                    stFilename = inRequest.Parameters.All
                    AddToLog("Retrieve Initiated: " & stFilename, intIndex)

                    '2014-0117-1155 bug fix - prevent directory navigation as part of PUT and GET requests
                    If stFilename.Contains("\") Or stFilename.Contains("/") Then
                        stFilename = stFilename.Replace("/", "\")
                        Do Until Not stFilename.Contains("\")
                            stFilename = stFilename.Substring(1)
                        Loop
                        AddToLog("Fully qualified file paths not permitted. Changed to: " & stFilename, intIndex)
                    End If
                    frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint B", "")

                    Try
                        If cfgMachines(intIndex).CurrentDirectory <> cfgMachines(intIndex).Config.SendDirectories(0) Then
                            Dim stTemp As String = RetrieveFindFile(stFilename, {cfgMachines(intIndex).CurrentDirectory}, False)
                            If Not stTemp Is Nothing Then
                                If stTemp <> "" Then stNextFile = stTemp
                            End If
                        End If
                        If stNextFile = "" Then
                            Dim stTemp As String = RetrieveFindFile(stFilename, cfgMachines(intIndex).Config.SendDirectories, cfgMachines(intIndex).Config.RemoteSearchUnderSendDirectories)
                            If Not stTemp Is Nothing Then
                                If stTemp <> "" Then stNextFile = stTemp
                            End If
                        End If
                        frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint C", "")

                        'Add prefixes, then check current directory
                        If Not stFilename.ToUpper.StartsWith(cfgMachines(intIndex).Config.SendFilenamePrefix.ToUpper) Then
                            stFilename = String.Concat(cfgMachines(intIndex).Config.SendFilenamePrefix, stFilename)
                        End If
                        If Not stFilename.ToUpper.EndsWith(cfgMachines(intIndex).Config.SendFilenameSuffix.ToUpper) Then
                            stFilename = stFilename & cfgMachines(intIndex).Config.SendFilenameSuffix
                        End If
                        If cfgMachines(intIndex).CurrentDirectory <> cfgMachines(intIndex).Config.SendDirectories(0) Then
                            Dim stTemp As String = RetrieveFindFile(stFilename, {cfgMachines(intIndex).CurrentDirectory}, False)
                            If Not stTemp Is Nothing Then
                                If stTemp <> "" Then stNextFile = stTemp
                            End If
                        End If
                        frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint D", "")

                        'Find file - again
                        If stNextFile = "" Then
                            Dim stTemp As String = RetrieveFindFile(stFilename, cfgMachines(intIndex).Config.SendDirectories, cfgMachines(intIndex).Config.RemoteSearchUnderSendDirectories)
                            If Not stTemp Is Nothing Then
                                If stTemp <> "" Then stNextFile = stTemp
                            End If
                        End If
                        frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint E", "")

                    Catch ex As Exception
                        frmMain.FtpLog("FtpProcessor.Retrieve", "Exception", ex.Message)
                    End Try

                End If

                'File cannot be found
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint F", "")
                If stNextFile = "" Then
                    inResponse.StatusText = "Unable to find " & stFilename
                    inRequest.Parameters.Clear()
                    inResponse.Status = 550
                    AddToLog("Unable to find " & stFilename, intIndex)
                    frmMain.FtpLog("FtpProcessor.Retrieve", "Unable to find - Exit Sub", "")
                    Exit Sub
                End If

                'Checkpoint - file has been found
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint G", "")
                AddToLog("Transmitting file " & stNextFile, intIndex)

                'Add this to the front of the file to be sent - necessary for PBST
                Dim blDoPreProcess As Boolean = True
                If Not cfgMachines(intIndex).Config.BinaryFileExtensions Is Nothing Then
                    For Each stBinadd As String In cfgMachines(intIndex).Config.BinaryFileExtensions
                        If Not stBinadd Is Nothing Then
                            If stBinadd.Trim.Length > 0 Then
                                If stNextFile.ToUpper.Trim.EndsWith(stBinadd.ToUpper.Trim) Then
                                    blDoPreProcess = False
                                    Exit For
                                End If
                            End If
                        End If
                    Next stBinadd
                End If
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint H", "")
                If stNextFile.ToUpper.Trim.EndsWith("PBQ") Then blDoPreProcess = False
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint I", "")
                Dim stFoundFile As String = stNextFile
                If blDoPreProcess Then RetrievePreProcess(stNextFile, intIndex)
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint J", "")

                'Transmit the file to the client
                Dim Dart As New SolriVel.DartStreamClass
                Dart.FileName = stNextFile
                inResponse.Status = 150
                inResponse.StatusText = "Found file. Sending data."
                frmMain.FtpLog("FtpProcessor.Retrieve", "Checkpoint K", "")
                inResponse.Data = Dart
                cfgMachines(intIndex).CurrentStateDetails = stFoundFile
                cfgMachines(intIndex).CurrentState = structProfiles.PortStates.Sending
                PollUpdateStatus(intIndex)
                frmMain.FtpLog("FtpProcessor.Retrieve", "Finished Try Block", "")

            Catch ex As Exception
                frmMain.FtpLog("FtpProcessor.Retrieve", "Main Exception", ex.Message)
                AddToLog(ex.Message, intIndex)
                inResponse.Cancel()
            End Try
            frmMain.FtpLog("FtpProcessor.Retrieve", "End", "")
        End If

    End Sub
    Private Sub PostSendLaunch(inIndex As Integer, inFullPath As String)

        'Abort if there's no launch program currently defined
        Try
            If cfgMachines(inIndex).Config.LaunchProgramAfterSend Is Nothing Then Exit Sub
            If cfgMachines(inIndex).Config.LaunchProgramAfterSend.Trim = "" Then Exit Sub

            'Hard-code path reference - should always be same as held folder string elsewhere in code (use search/replace for this app, to be sure)
            inFullPath = inFullPath.Replace("%HOLDING%", cfgSharedFolder & "\HOLDING")

            'If distributing the launched program, full path name will not be specified - app directory path will be assumed instead, in the same way as before
            Dim stLaunchProgramPath As String = cfgMachines(inIndex).Config.LaunchProgramAfterSend
            If Not stLaunchProgramPath.Contains("\") Then
                stLaunchProgramPath = My.Application.Info.DirectoryPath
                If Not stLaunchProgramPath.EndsWith("\") Then stLaunchProgramPath &= "\"
                stLaunchProgramPath &= cfgMachines(inIndex).Config.LaunchProgramAfterSend
            End If

            'Make sure file exists, then launch the configured program
            If My.Computer.FileSystem.FileExists(stLaunchProgramPath) Then
                AddToLog("Launched program after send """ & stLaunchProgramPath & """ with arguments """"" & cfgMachines(inIndex).CncName & """ " & inFullPath & """", inIndex)
                Dim SendPrg As Diagnostics.Process = Process.Start(stLaunchProgramPath, """" & cfgMachines(inIndex).CncName & """ """ & inFullPath & """")

                'Give the program up to five seconds to run before giving up on it. This assures that the queue is not advanced before the launched program has a chance to delete the file
                Dim dtCheckFileExistsTime As Date = Now()
                Do Until SendPrg.HasExited
                    System.Threading.Thread.Sleep(100)
                    If dtCheckFileExistsTime.AddSeconds(5) < Now() Then Exit Do
                Loop
            Else
                AddToLog("Unable to find launch after send program: " & stLaunchProgramPath, inIndex)
            End If


        Catch ex As Exception
            'Do nothing
        End Try

    End Sub
    Private Function RetrieveCheckQueue(ByRef inFileName As String, inIndex As Integer) As Boolean

        'Abort if file name is the queue file
        Return False

    End Function
    Private Sub RetrievePreProcess(ByRef inFullPath As String, inIndex As Integer)

        'Create shortcut, make temp array, add to the queue
        Dim _RefreshForce As Boolean = False
        Dim _DoPreProcess As Boolean = False
        Dim stQueueFile As String = cfgTempFolder & "\FTPTEMP-" & inIndex.ToString.Trim

        'BINARY FILES - NO PROCESSING
        If Not cfgMachines(inIndex).Config.BinaryFileExtensions Is Nothing Then
            For Each stBinadd As String In cfgMachines(inIndex).Config.BinaryFileExtensions
                If Not stBinadd Is Nothing Then
                    If stBinadd.Trim.Length > 0 Then
                        If inFullPath.ToUpper.EndsWith(stBinadd.ToUpper) Then Exit Sub
                    End If
                End If
            Next
        End If
        If inFullPath.ToUpper.EndsWith(".PBQ") Then Exit Sub

        'Set up skippy, split, and unblank
        Dim blSkipStartsWith As Boolean = True
        If cfgMachines(inIndex).Config.SkipLinesThatStartWith(True) Is Nothing Then
            blSkipStartsWith = False
        Else
            If cfgMachines(inIndex).Config.SkipLinesThatStartWith(True) = "" Then blSkipStartsWith = False
        End If
        Dim blSkipContains As Boolean = True
        If cfgMachines(inIndex).Config.SkipLinesThatContain(True) Is Nothing Then
            blSkipContains = False
        Else
            If cfgMachines(inIndex).Config.SkipLinesThatContain(True) = "" Then blSkipContains = False
        End If
        Dim blSendBlank As Boolean = cfgMachines(inIndex).Config.SendBlankLines

        'Delete existing queue file
        Try
            If My.Computer.FileSystem.FileExists(stQueueFile) Then My.Computer.FileSystem.DeleteFile(stQueueFile)
        Catch ex As Exception
            AddToLog(ex.Message, inIndex)
        End Try

        'Clean up unnecessary processing
        If cfgMachines(inIndex).Config.Leader(True) <> "" Or cfgMachines(inIndex).Config.Trailer(True) <> "" Then _DoPreProcess = True
        If blSkipStartsWith Then _DoPreProcess = True
        If cfgMachines(inIndex).Config.SkipLinesThatContain(True) <> "" Then _DoPreProcess = True
        If cfgMachines(inIndex).Config.SendBlankLines = False Then _DoPreProcess = True

        'Pre-process the file if necessary
        If _DoPreProcess Then
            Try
                Dim stProgramData As String = ""
                Dim stMaskArray As String = cfgMachines(inIndex).Config.SendMaskCharacters

                If blSkipStartsWith Or blSkipContains Or blSendBlank = False Then

                    'Slice up file into smaller chunks in order to not eat too much CPU bandwidth
                    Dim stAllData As String = My.Computer.FileSystem.ReadAllText(inFullPath)
                    Dim stTempData As String = ""
                    If stAllData.Length > 20000 Then
                        stTempData = stAllData.Substring(0, 20000)
                        stAllData = stAllData.Substring(20000)
                    Else
                        stTempData = stAllData
                        stAllData = ""
                    End If

                    'Loop variables
                    Dim intCounter As Integer = 0
                    Dim stProgramTempData As String = ""

                    'Process 10kb chunks in a loop
                    Do Until stTempData.Length <= 0

                        'Fill the holding array with at least 15 KB of data
                        If stTempData.Length < 5000 Then
                            If stAllData.Length > 15000 Then
                                stTempData = stTempData & stAllData.Substring(0, 15000)
                                stAllData = stAllData.Substring(15000)
                            ElseIf stAllData.Length > 0 Then
                                stTempData = stTempData & stAllData
                                stAllData = ""
                            End If
                        End If

                        'Round robin...
                        If intCounter = 100 Then
                            intCounter = 0
                        Else
                            intCounter += 1
                        End If

                        'Send next temp data to output
                        Dim stNextLine As String = ""
                        Try

                            'Use the ReadLine sub to break up the pieces
                            If stNextLine = "" Then stNextLine = ReadLine(stTempData)

                            'Line ready to be added to the list. Skippy processing here
                            'True if the blank line deletion is enabled
                            Dim blDeleteThisLine As Boolean = False
                            Dim blDeleteLineIfBlank As Boolean = False
                            If stNextLine.Replace(vbCr, "").Replace(vbLf, "") = "" Then blDeleteLineIfBlank = True

                            'Put skippy processing in an if routine
                            If blSkipStartsWith Then
                                If stNextLine.StartsWith(cfgMachines(inIndex).Config.SkipLinesThatStartWith(True)) Then
                                    stNextLine = ""
                                    blDeleteThisLine = True
                                End If
                            End If
                            If blSkipContains Then
                                If stNextLine.Contains(cfgMachines(inIndex).Config.SkipLinesThatContain(True)) Then
                                    stNextLine = ""
                                    blDeleteThisLine = True
                                End If
                            End If

                            'Add the line to the output array
                            If Not blDeleteThisLine And (Not blDeleteLineIfBlank Or blSendBlank) Then
                                stProgramTempData = stProgramTempData & stNextLine.Replace(vbCr, "").Replace(vbLf, "") & vbCrLf
                            End If

                            'Put into an "actual data" string if we're over 10000 characters
                            If stProgramTempData.Length > 10000 Then
                                stProgramData &= stProgramTempData
                                stProgramTempData = ""
                            End If
                            stNextLine = ""

                        Catch ex As Exception
                            AddToLog("Problem during pre-process: " & ex.Message, inIndex)
                            System.Threading.Thread.Sleep(25)
                        End Try
                    Loop

                    'Add it to the program data
                    stProgramData &= stProgramTempData
                    stProgramTempData = ""

                Else

                    'Read in the file without any checks
                    stProgramData = My.Computer.FileSystem.ReadAllText(inFullPath)

                End If

                'Trim out unwanted characters
                If stMaskArray.Length > 0 Then
                    For cc As Integer = 0 To stMaskArray.Length - 1
                        stProgramData = stProgramData.Replace(stMaskArray(cc), "")
                    Next cc
                End If

                '2015-0511-0024 release - removes spurious %s and makes a leader and trailer flawless, empty responders
                If cfgMachines(inIndex).Config.Leader(True).Contains("%") And cfgMachines(inIndex).Config.Trailer(True).Contains("%") Then
                    'Eliminate dangling %s that occur on the end of the first line in a leader or a trailer
                    stProgramData = stProgramData.Replace("%" & vbCrLf, "")

                    'Eliminate the remaining %s
                    stProgramData = stProgramData.Replace("%", "")
                End If

                'Add the leader and the trailer together before adding the original lines
                stProgramData = String.Concat(cfgMachines(inIndex).Config.Leader(True), stProgramData, cfgMachines(inIndex).Config.Trailer(True))

                My.Computer.FileSystem.WriteAllText(stQueueFile, stProgramData, False, System.Text.Encoding.ASCII)
                _RefreshForce = True

            Catch ex As Exception
                AddToLog(ex.Message, inIndex)
            End Try
        End If

        If _RefreshForce Then inFullPath = stQueueFile

    End Sub
    Private Function ReadLine(ByRef inString As String) As String
        If inString Is Nothing Then Return ""
        If inString.Length < 1 Then Return ""
        Dim stOutput As String = ""

        Try
            Dim stFind(1) As Char

            'Tag the next position of a carriage return or line feed
            '2018-1002-1007 release
            Dim intPos As Integer = inString.IndexOfAny(vbCrLf.ToCharArray)
            If intPos < 0 Then  'does not have to find both - does a logical or, so just CR or LF
                intPos = inString.IndexOfAny(vbLf.ToCharArray)
            End If
            If intPos < 0 Then  'does not have to find both - does a logical or, so just CR or LF
                intPos = inString.IndexOfAny(vbCr.ToCharArray)
            End If
            If intPos < 0 Then 'No carriage return or line feed - return everything or nothing
                stOutput = inString
                inString = ""
                Return stOutput
            End If
            stOutput = inString.Substring(0, intPos + 1)

            'Add an extra character if we are pointing at the first character of a carriage return/line feed pair
            If inString.Substring(intPos, 1) = vbCr Then
                If inString.Length > intPos + 1 AndAlso inString.Substring(intPos + 1, 1) = vbLf Then
                    stOutput = inString.Substring(0, intPos + 2)
                Else
                    stOutput = inString.Substring(0, intPos + 1)
                End If
            Else
                'Abort - shouldn't get here unless spurious character included in list of searchables
                'Do nothing - return what we've got so far
                stOutput = inString.Substring(0, intPos + 1)
            End If

            'Update the original data object
            If inString.Length > stOutput.Length Then
                inString = inString.Substring(stOutput.Length)
            Else
                inString = ""
            End If


        Catch ex As Exception
            'Do nothing
            frmMain.FtpLog("FtpProcessor.Readline", "Exception", ex.Message)
        End Try

        'Give something back, even if no carriage return/linefeed pairing found
        If stOutput = "" Then
            stOutput = inString
            inString = ""
        End If

        Return stOutput

    End Function
    Public Function RetrieveFindFile(inFileName As String, inDirectories() As String, inSearchSubdirectories As Boolean) As String

        Try
            If inDirectories Is Nothing Then Return Nothing
            For ff As Integer = 0 To inDirectories.Length - 1
                Dim stTemp(0) As String
                stTemp(0) = inFileName
                Dim Files As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
                If inSearchSubdirectories Then
                    Files = My.Computer.FileSystem.GetFiles(inDirectories(ff), FileIO.SearchOption.SearchAllSubDirectories, stTemp)
                Else
                    Files = My.Computer.FileSystem.GetFiles(inDirectories(ff), FileIO.SearchOption.SearchTopLevelOnly, stTemp)
                End If
                For Each FileRetrieved As String In Files
                    Return FileRetrieved
                Next FileRetrieved

            Next ff
        Catch ex As Exception
        End Try
        Return Nothing

    End Function
    Public Sub SessionInit(inId As String, inRemoteAddress As String)
    End Sub
    Public Sub SessionEnd(inId As String, inRemoteAddress As String, inUserName As String, inUserPassword As String)

        'This command is also called when the server terminates
        'Disconnect all CNCs
        Try
            For ff As Integer = 0 To cfgMachines.Length - 1
                If cfgMachines(ff).Config.IpAddress = inRemoteAddress Or
                inRemoteAddress = "127.0.0.1" And inUserName = cfgMachines(ff).Config.IpAddress And inUserPassword = "ValnoNia" Then
                    'Details variable may still be set here
                    cfgMachines(ff).CurrentState = structProfiles.PortStates.Idle
                    PollUpdateStatus(ff)
                End If
            Next ff
        Catch ex As Exception
        End Try


    End Sub
    Public Sub SiteEvent(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)
    End Sub
    Public Sub StatusEvent(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)
    End Sub
    Public Sub [Store](ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        Dim intIndex As Integer = -1
        Try


            'Determine client index
            intIndex = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
            If intIndex < 0 Then
                inResponse.Cancel()
                Exit Sub
            End If

            'Setup full/partial temp close
            Dim stFullTempClose As String = cfgTempFolder & "\FTPTEMP-" & intIndex.ToString.Trim

            'Store sets up a response that writes to a temp file. This is called if the file is already being transmitted through the temp file
            If inRequest.Completed Then
                'Copy the temp file into the HOLDING queue and reset the incoming password
                cfgMachines(intIndex).CurrentStateDetails = ""
                cfgMachines(intIndex).CurrentState = structProfiles.PortStates.Idle
                PollUpdateStatus(intIndex)

                'Special binary file queue
                Dim blUseBinaryTarget As Boolean = False
                If Not cfgMachines(intIndex).Config.BinaryFileExtensions Is Nothing Then
                    For Each stBinadd As String In cfgMachines(intIndex).Config.BinaryFileExtensions
                        If Not stBinadd Is Nothing Then
                            If stBinadd.Trim.Length > 0 Then
                                If cfgMachines(intIndex).RecvInProgressName.ToUpper.EndsWith(stBinadd.ToUpper) Then blUseBinaryTarget = True
                            End If
                        End If
                    Next
                End If
                If blUseBinaryTarget Or cfgMachines(intIndex).RecvInProgressName.ToUpper.EndsWith(".PBQ") Then
                    Dim stTargetFile As String = cfgMachines(intIndex).RecvInProgressName
                    WorkSubReceivingValidateFilename(intIndex, stTargetFile, True, True)

                    'Delete existing files
                    If My.Computer.FileSystem.FileExists(stTargetFile) Then My.Computer.FileSystem.DeleteFile(stTargetFile)

                    'Replacing DPRNT check
                    My.Computer.FileSystem.CopyFile(stFullTempClose, stTargetFile)
                    My.Computer.FileSystem.DeleteFile(stFullTempClose)

                    AddToLog("Binary file received and saved as " & stTargetFile, intIndex)
                    FileRxConfirmation(intIndex, stTargetFile, "Binary Data")


                    'Email notification
                    StoreEmailNotification(stTargetFile, intIndex)
                    cfgMachines(intIndex).RecvInProgressName = ""
                    Exit Sub
                End If
                'End binary files area

                'Special DPRNT handling
                If StoreCheckDprnt(cfgMachines(intIndex).RecvInProgressName, cfgMachines(intIndex).Config.DprntFileName) Then
                    StoreProcessDprnt(intIndex, stFullTempClose, cfgMachines(intIndex).RecvInProgressName)
                    cfgMachines(intIndex).RecvInProgressName = ""
                    Exit Sub
                End If

                'Open the file up in string form
                Dim stFileContents As String = My.Computer.FileSystem.ReadAllText(stFullTempClose)

                '2017-0814-0416 - fixes Cincinnati and Romi/OSP saved .NC files
                stFileContents = stFileContents.Replace(vbCr, "").Replace(vbLf, vbCrLf)

                'Process commands - if there is data that represents a command, handle the command appropriately, then clear the string (in case more than one command is issued)
                StoreProcessCommands(stFileContents, intIndex)
                If stFileContents = "" Then
                    cfgMachines(intIndex).RecvInProgressName = ""
                    Exit Sub
                End If

                'Find the filename, and handle automatically if necessary
                Dim stCleanedFilename As String = ""
                If cfgMachines(intIndex).Config.ReceiveIgnoreBeforeFirstEOB Then If stFileContents.Contains(vbCrLf) Then stFileContents = stFileContents.Substring(stFileContents.IndexOf(vbCrLf) + 2)
                If cfgMachines(intIndex).Config.ReceiveIgnoreAfterLastEOB Then
                    If stFileContents.Contains(vbCrLf) Then
                        Do Until stFileContents.EndsWith(vbLf)
                            stFileContents = stFileContents.Substring(0, stFileContents.Length - 1)
                        Loop
                    End If
                End If
                If cfgMachines(intIndex).Config.ReceiveMaskCharacters(False).Length > 0 Then
                    For cc As Integer = 0 To cfgMachines(intIndex).Config.ReceiveMaskCharacters(False).Length - 1
                        stFileContents = stFileContents.Replace(cfgMachines(intIndex).Config.ReceiveMaskCharacters(False)(cc), "")
                    Next cc
                End If
                If cfgMachines(intIndex).Config.ReceiveUseCncFilename Then
                    stCleanedFilename = cfgMachines(intIndex).RecvInProgressName
                Else
                    stCleanedFilename = StoreFindFilename(cfgMachines(intIndex).Config.ProgramIdString1, cfgMachines(intIndex).Config.ProgramIdString2, cfgMachines(intIndex).Config.ReceiveFilenameTruncateString, stFileContents)
                    If stCleanedFilename = "" Then
                        stCleanedFilename = cfgMachines(intIndex).RecvInProgressName
                    End If
                End If

                'Check whether or not the file is in the queue
                StoreCheckQueue(stCleanedFilename, intIndex)

                'Clean the file name and make unique
                WorkSubReceivingValidateFilename(intIndex, stCleanedFilename, True, True)

                'Write the file and close the temp file
                My.Computer.FileSystem.WriteAllText(stCleanedFilename, stFileContents, False, System.Text.Encoding.ASCII)
                AddToLog("File received and saved as " & stCleanedFilename, intIndex)
                FileRxConfirmation(intIndex, stCleanedFilename, stFileContents)

                'Delete the temp file
                My.Computer.FileSystem.DeleteFile(stFullTempClose)

                'Email notification
                StoreEmailNotification(stCleanedFilename, intIndex)
                cfgMachines(intIndex).RecvInProgressName = ""
            Else
                'Prepare it so that it can be sent
                cfgMachines(intIndex).CurrentState = structProfiles.PortStates.Receiving
                cfgMachines(intIndex).CurrentStateDetails = inRequest.Parameters.All
                PollUpdateStatus(intIndex)
                cfgMachines(intIndex).RecvInProgressName = inRequest.Parameters.All
                If My.Computer.FileSystem.FileExists(stFullTempClose) Then My.Computer.FileSystem.DeleteFile(stFullTempClose)
                AddToLog("Receiving file " & inRequest.Parameters.All, intIndex)

                'Adds the ability to store the temp file with information - needs this for things to work at all
                inResponse.Data = New SolriVel.DartStreamClass
                inResponse.Data.FileName = stFullTempClose
            End If

        Catch ex As Exception
            If intIndex >= 0 Then AddToLog("Unable to save received file: " & ex.Message, intIndex)
            inResponse.Cancel()
        End Try

    End Sub
    Protected Friend Sub FileRxConfirmation(inIndex As Integer, inFilename As String, inFileContents As String)
        Try

            'Only work into the file name here if there's something actually there
            If cfgMachines(inIndex).Config.ReceiveConfirmationProgramId.Length > 0 Then

                'Get file contents
                Dim intFileLength As Integer = inFileContents.Length

                'Discard everything up to and including the first % sign if it is in the first 1/3 of the file only
                If inFileContents.Contains("%") Then
                    If inFileContents.IndexOf("%") < (inFileContents.Length / 3) Then
                        Do
                            If inFileContents.StartsWith("%") Then
                                inFileContents = inFileContents.Substring(1)
                                Exit Do
                            End If
                            inFileContents = inFileContents.Substring(1)
                        Loop
                    End If
                End If

                'Skip the first 128 characters
                Dim stFileContentsResized As String
                If inFileContents.Length > 128 Then
                    stFileContentsResized = inFileContents.Substring(128, inFileContents.Length - 128)
                Else
                    stFileContentsResized = inFileContents
                End If

                'Remove % signs
                inFileContents = ""
                Do Until Not stFileContentsResized.Contains("%")
                    stFileContentsResized = stFileContentsResized.Substring(0, stFileContentsResized.Length - 1)
                Loop

                'Remove extraneous trailing characters
                Do While stFileContentsResized.EndsWith(" ") Or stFileContentsResized.EndsWith(vbCr) Or stFileContentsResized.EndsWith(vbLf)
                    stFileContentsResized = stFileContentsResized.Substring(0, stFileContentsResized.Length - 1)
                Loop

                'Keep only the last line
                Do Until Not stFileContentsResized.Contains(vbLf)
                    stFileContentsResized = stFileContentsResized.Substring(1)
                Loop

                'Keep only the last line
                Do Until Not stFileContentsResized.Contains(vbCr)
                    stFileContentsResized = stFileContentsResized.Substring(1)
                Loop

                'Created output file by adding in the components here
                Dim stOutputToAdd As String = cfgMachines(inIndex).Config.ReceiveConfirmationProgramId & vbCrLf &
                                            "(FILE CONFIRMATION)" & vbCrLf &
                                            "(DELETE AFTER READING)" & vbCrLf &
                                            vbCrLf &
                                            "(FILE RECEIVED: " & inFilename.Replace("(", "*OP*").Replace(")", "*CP*").Replace("\", "/") & ")" & vbCrLf &
                                            "(DATE + TIME: " & Now.ToString("yyyy-MM-dd HH-mm-ss") & ")" & vbCrLf &
                                            "(FILE LENGTH: " & intFileLength.ToString.Trim & " BYTES)" & vbCrLf &
                                            vbCrLf &
                                            "(LAST LINE RECEIVED: " & stFileContentsResized & ")" & vbCrLf
                stOutputToAdd = stOutputToAdd.ToUpper
                My.Computer.FileSystem.WriteAllText(cfgSharedFolder & "\HOLDING\" & cfgMachines(inIndex).Config.Name & "-" & "FileConfirmation.FWDNCAutoQueue", stOutputToAdd, False)
                cfgMachines(inIndex).Queue.Add(New EvdeVan.QueueFunctions.QueueListItem(cfgSharedFolder & "\HOLDING\" & cfgMachines(inIndex).Config.Name & "-" & "FileConfirmation.FWDNCAutoQueue"), EvdeVan.QueueFunctions.QueueListItem.QueueLocationTypes.HoldingQueue)
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub WorkSubReceivingValidateFilename(inIndex As Integer, ByRef inFileName As String, inAddPrefix As Boolean, inAddSuffix As Boolean)

        '2015-1221-1209 release - allows for specific folders to be specified within filenames
        inFileName = inFileName.Trim

        'Foldername to be placed in if a specific folder name is not specified in the file name itself
        Dim stReceiveDir As String = ""

        'Do original search/replace on filename
        Dim stTempFile As String = inFileName
        Dim stExtension As String = ""
        inFileName = inFileName.Replace("\/", "\")

        'Removes any directory entries and places the file name in the appropriate folder. Allow for a single subdirectory for now, create auto-adjust subdirectory later
        Dim stSubDirectory As String = ""
        If stTempFile.Contains("/") Or stTempFile.Contains("\") Then

            'Convert so it's all backslashes
            stTempFile = stTempFile.Replace("/", "\")

            'Remove everything before and including the characters after the last "\"
            stSubDirectory = stTempFile
            Do Until stSubDirectory.EndsWith("\")
                stSubDirectory = stSubDirectory.Substring(0, stSubDirectory.Length - 1)
            Loop
            If stSubDirectory.StartsWith("\") Then stSubDirectory = stSubDirectory.Substring(1)

            'Check to see if we have a subdirectory
            Dim stTemp As String = cfgMachines(inIndex).Config.ReceiveDirectories(0)
            If Not stTemp.EndsWith("\") Then stTemp = stTemp & "\"
            If IsPathUnderFolder(stTemp, stTemp & stSubDirectory) AndAlso My.Computer.FileSystem.DirectoryExists(stTemp & stSubDirectory) Then
                stReceiveDir = stTemp & stSubDirectory
                'Eliminate everything before and including (again) the last backslash, but keep the extension
                Do Until Not stTempFile.Contains("\")
                    stTempFile = stTempFile.Substring(1)
                Loop
            End If
        End If

        '2017-1011-2026 release - must have a filename directory before continuing. Replace base directory if it's a file name without a specified path
        If stReceiveDir = "" Then
            stTempFile = LastPathSegment(stTempFile)
            stTempFile = stTempFile.Replace("/", "").Replace("*", "").Replace("?", "").Replace("""", "").Replace("<", "").Replace(">", "").Replace("|", "")
            stReceiveDir = cfgMachines(inIndex).Config.ReceiveDirectories(0)
            If Not stReceiveDir.EndsWith("\") Then stReceiveDir = stReceiveDir & "\"
        End If

        'Remove after first colon (resolves some Romi issues where a file name of JOB1.ext:JOB2.ext is sent. In that case, the first filename is used instead.
        If stTempFile.Length > 1 AndAlso stTempFile(1) = ":" Then stTempFile = stTempFile(0) & "|" & stTempFile.Substring(2)
        stTempFile = stTempFile.Replace(":", "").Replace("|", ":")

        'Set to a default file name if something isn't specified
        If stTempFile = "" Then stTempFile = cfgMachines(inIndex).Config.DefaultFilename

        'Add the prefix and the suffix if necessary, and if there are any particulars specified
        If Not stTempFile.ToLower.StartsWith(cfgMachines(inIndex).Config.ReceiveFilenamePrefix.ToLower) And inAddPrefix Then stTempFile = cfgMachines(inIndex).Config.ReceiveFilenamePrefix & stTempFile
        If Not stTempFile.ToLower.EndsWith(cfgMachines(inIndex).Config.ReceiveFilenameSuffix.ToLower) And inAddSuffix Then stTempFile = stTempFile & cfgMachines(inIndex).Config.ReceiveFilenameSuffix

        'Remove any extension here - automatic extensions are not supported on the server end
        Do Until (Not stTempFile.Contains(".")) Or stExtension.Contains(".") 'second clause should not happen, but a simple check won't hurt
            stExtension = stTempFile.Substring(stTempFile.Length - 1) & stExtension
            stTempFile = stTempFile.Substring(0, stTempFile.Length - 1)
        Loop

        'Go through the autoname convert, if applicable
        If Not My.Computer.FileSystem.FileExists(stReceiveDir & stTempFile & stExtension) Then
            inFileName = stReceiveDir & stTempFile & stExtension
        Else
            If cfgMachines(inIndex).Config.AutoRenameType = EvdeVan.ConfigFunctions.AutoRenameTypes.None Then
                inFileName = stReceiveDir & stTempFile & stExtension
            ElseIf cfgMachines(inIndex).Config.AutoRenameType = EvdeVan.ConfigFunctions.AutoRenameTypes.BAK Then
                If My.Computer.FileSystem.FileExists(stReceiveDir & stTempFile & ".BAK") Then My.Computer.FileSystem.DeleteFile(stReceiveDir & stTempFile & ".BAK")
                My.Computer.FileSystem.RenameFile(stReceiveDir & stTempFile & stExtension, stTempFile & ".BAK")
                inFileName = stReceiveDir & stTempFile & stExtension
            Else
                'Get the revision: if the file does not have a revision, start with 1. Otherwise, increment to the next value
                Dim intRevision As Integer = 1
                Do Until Not My.Computer.FileSystem.FileExists(stReceiveDir & stTempFile & "(REV " & intRevision.ToString.Trim & ")" & stExtension)
                    intRevision += 1
                Loop

                If cfgMachines(inIndex).Config.AutoRenameType = EvdeVan.ConfigFunctions.AutoRenameTypes.Decreasing_REV Then
                    Do Until intRevision <= 1
                        My.Computer.FileSystem.RenameFile(stReceiveDir & stTempFile & "(REV " & (intRevision - 1).ToString.Trim & ")" & stExtension, stTempFile & "(REV " & intRevision.ToString.Trim & ")" & stExtension)
                        intRevision -= 1
                    Loop
                    My.Computer.FileSystem.RenameFile(stReceiveDir & stTempFile & stExtension, stTempFile & "(REV 1)" & stExtension)
                    inFileName = stReceiveDir & stTempFile & stExtension
                Else
                    'iterate numbers or iterate first numbers encountered - simple routine
                    inFileName = stReceiveDir & stTempFile & "(REV " & intRevision.ToString.Trim & ")" & stExtension
                End If
            End If
        End If
    End Sub
    Private Function IsPathUnderFolder(inFolder As String, inPath As String) As Boolean
        Try
            Dim stBase As String = Path.GetFullPath(inFolder)
            If Not stBase.EndsWith("\") Then stBase &= "\"
            Dim stFull As String = Path.GetFullPath(inPath)
            If Not stFull.EndsWith("\") Then stFull &= "\"
            Return stFull.StartsWith(stBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function LastPathSegment(inName As String) As String
        If inName Is Nothing Then Return ""
        Dim intPos As Integer = inName.LastIndexOfAny({"\"c, "/"c})
        If intPos < 0 Then Return inName
        Return inName.Substring(intPos + 1)
    End Function
    Private Sub StoreEmailNotification(inFileName As String, inIndex As Integer)
        Try
            'Notify user if an e-mail recipient is specified and e-mail settings in place
            If cfgMachines(inIndex).Config.ReceiveNotificationRecipient.Trim = "" Then Exit Sub
            If cfgEmailSettings.Server.Trim = "" Then Exit Sub
            If cfgEmailSettings.TcpPort < 1 Then Exit Sub
            If cfgEmailSettings.ReturnAddress.Trim = "" Then Exit Sub
            Dim smtp As New System.Net.Mail.SmtpClient(cfgEmailSettings.Server, cfgEmailSettings.TcpPort)
            smtp.Timeout = 5000
            smtp.EnableSsl = cfgEmailSettings.Encrypted
            If cfgEmailSettings.User.Length > 0 And cfgEmailSettings.Password.Length > 0 Then
                smtp.Credentials = New System.Net.NetworkCredential(cfgEmailSettings.User, cfgEmailSettings.Password)
            End If
            Dim msg As New System.Net.Mail.MailMessage(cfgEmailSettings.ReturnAddress, cfgMachines(inIndex).Config.ReceiveNotificationRecipient, "ValnoNia DNC received file """ & inFileName & """ from  " & cfgMachines(inIndex).Config.Name, "ValnoNia DNC received file """ & inFileName & """ from  " & cfgMachines(inIndex).Config.Name & " at " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
            msg.From = New System.Net.Mail.MailAddress(cfgEmailSettings.ReturnAddress)
            smtp.Send(msg)
            smtp.Dispose()
            msg.Dispose()
        Catch ex As Exception
            AddToLog("Unable to send email to " & cfgMachines(inIndex).Config.ReceiveNotificationRecipient & " because of: " & ex.Message, inIndex)
        End Try
    End Sub
    Private Function StoreRevName(inFileName As String, inIteration As Integer) As String

        'Situations with DNC filenames specifically in mind here
        Dim stFilename As String = ""
        Dim stExtension As String = ""
        For ff As Integer = 0 To inFileName.Length - 1
            If inFileName(ff) = "." Then
                stExtension &= stFilename : stFilename = ""
            End If
            stFilename &= inFileName(ff)
        Next ff
        If stExtension = "" Then Return stFilename & "(REV " & inIteration.ToString.Trim & ")" Else Return stExtension & "(REV " & inIteration.ToString.Trim & ")" & stFilename

    End Function
    Private Sub StoreCheckQueue(ByRef inFileName As String, inIndex As Integer)

        'Use queued name instead of cleaned name if a remote STOR command was issued
        If cfgMachines(inIndex).RecvQueuedName <> "" Then
            inFileName = cfgMachines(inIndex).RecvQueuedName
            cfgMachines(inIndex).RecvQueuedName = ""
        End If

    End Sub
    Private Sub StoreProcessCommands(ByRef inData As String, inIndex As Integer)

        'Abort if the string is nothing or too short or too long - don't try scanning a megabyte string for a command
        If inData Is Nothing Then Exit Sub
        If inData.Length < 2 Then Exit Sub
        If inData.Length > 512 Then Exit Sub

        Dim stCmd As String = ""

        'Process GET and PUT commands at once (this function is seeded with the five character "GET-." Actual files will be in all caps (I assure this), so the seed should also work (hope and a prayer here...)

        'Get - universal
        stCmd = StoreProcessCommandsParse(inData, "GET-")
        If stCmd <> "" Then
            inData = ""
            AddToQueue(stCmd, inIndex)
            Exit Sub
        End If

        'Get - universal - with parentheses
        stCmd = StoreProcessCommandsParse(inData, "(GET)(")
        If stCmd <> "" Then
            inData = ""
            AddToQueue(stCmd, inIndex)
            Exit Sub
        End If

        'Put - universal
        stCmd = StoreProcessCommandsParse(inData, "PUT-")
        If stCmd <> "" Then
            inData = ""
            StoreProcessCommandsPut(stCmd, inIndex)
            Exit Sub
        End If

        'Put - universal - with parentheses
        stCmd = StoreProcessCommandsParse(inData, "(PUT)(")
        If stCmd <> "" Then
            inData = ""
            StoreProcessCommandsPut(stCmd, inIndex)
            Exit Sub
        End If

        'Get - only if non-zero-length commands were specified
        If cfgMachines(inIndex).Config.RemoteCommandGet.Length > 0 Then
            stCmd = StoreProcessCommandsParse(inData, cfgMachines(inIndex).Config.RemoteCommandGet)
            If stCmd <> "" And stCmd <> "GET-" And stCmd <> "(GET)(" Then
                inData = ""
                AddToQueue(stCmd, inIndex)
                Exit Sub
            End If
        End If

        'Put - only if non-zero-length commands were specified
        If cfgMachines(inIndex).Config.RemoteCommandPut.Length > 0 Then
            stCmd = StoreProcessCommandsParse(inData, cfgMachines(inIndex).Config.RemoteCommandPut)
            If stCmd <> "" And stCmd <> "PUT-" And stCmd <> "(PUT)(" Then
                inData = ""
                StoreProcessCommandsPut(stCmd, inIndex)
                Exit Sub
            End If
        End If

    End Sub
    Private Sub AddToQueue(inFileName As String, inIndex As Integer)
        Try
            'Check to see if the queue should be cleared first
            If cfgMachines(inIndex).Config.RequestClearsQueue Then cfgMachines(inIndex).Queue.Clear()

            'Post a filename on the queue and notify CNC of new file
            Dim stFilename As String = inFileName
            If cfgMachines(inIndex).Config.SendFilenamePrefix.Length > 0 Then
                If Not stFilename.ToUpper.StartsWith(cfgMachines(inIndex).Config.SendFilenamePrefix.ToUpper) Then
                    stFilename = cfgMachines(inIndex).Config.SendFilenamePrefix & inFileName
                End If
            End If
            If cfgMachines(inIndex).Config.SendFilenameSuffix.Length > 0 Then
                If Not stFilename.ToUpper.EndsWith(cfgMachines(inIndex).Config.SendFilenameSuffix.ToUpper) Then
                    stFilename = stFilename & cfgMachines(inIndex).Config.SendFilenameSuffix
                End If
            End If
            Dim stFirstLookup As String = RetrieveFindFile(stFilename, cfgMachines(inIndex).Config.SendDirectories, cfgMachines(inIndex).Config.RemoteSearchUnderSendDirectories)
            If Not stFirstLookup Is Nothing Then
                cfgMachines(inIndex).Queue.Add(New EvdeVan.QueueFunctions.QueueListItem(stFirstLookup), EvdeVan.QueueFunctions.QueueListItem.QueueLocationTypes.HoldingQueue)
            Else
                Dim stSecondLookup As String = RetrieveFindFile(inFileName, cfgMachines(inIndex).Config.SendDirectories, cfgMachines(inIndex).Config.RemoteSearchUnderSendDirectories)
                If Not stSecondLookup Is Nothing Then
                    cfgMachines(inIndex).Queue.Add(New EvdeVan.QueueFunctions.QueueListItem(stSecondLookup), EvdeVan.QueueFunctions.QueueListItem.QueueLocationTypes.HoldingQueue)
                Else
                    AddToLog("File not found: " & stFilename, inIndex)
                End If
            End If
        Catch ex As Exception
        End Try

        'Update status and log
        PollUpdateStatus(inIndex)
        AddToLog("Remote request for file " & inFileName, inIndex)

    End Sub
    Private Sub StoreProcessCommandsPut(inString As String, inIndex As Integer)
        AddToLog("Manual receive requested via remote request for " & inString, inIndex)

        'Handle STOR command - store the name here
        cfgMachines(inIndex).RecvQueuedName = inString
        PollUpdateStatus(inIndex)
    End Sub
    Private Function StoreProcessCommandsParse(inData As String, inCommand As String) As String

        'Parses out a command
        If Not inData.Contains(inCommand) Then Return ""
        inData = inData.Substring(inData.IndexOf(inCommand) + inCommand.Length)
        Dim stChars(3) As Char
        stChars(0) = vbCr
        stChars(1) = vbLf
        stChars(2) = Chr(0)
        stChars(3) = ")"
        'A command with no line end or parenthesis after it runs to the end of the data
        If inData.IndexOfAny(stChars) >= 0 Then inData = inData.Substring(0, inData.IndexOfAny(stChars))
        Return inData

    End Function
    Private Function StoreCheckDprnt(inFileName As String, inDprntName As String) As Boolean

        '2017-0814-0411 release
        'Handle DPRNT filename different
        If inDprntName.Contains("*") Or inDprntName.Contains("?") Then
            Dim stNameMatchChars(1) As Char : stNameMatchChars(0) = "?" : stNameMatchChars(1) = "*"
            Dim stNameStartMatch, stNameEndMatch As String
            If inDprntName.StartsWith("?") Or inDprntName.StartsWith("*") Then
                stNameStartMatch = ""
            Else
                stNameStartMatch = inDprntName.Substring(0, inDprntName.IndexOfAny(stNameMatchChars))
            End If
            If inDprntName.EndsWith("?") Or inDprntName.EndsWith("*") Then
                stNameEndMatch = ""
            Else
                stNameEndMatch = ""
                For ff As Integer = 0 To inDprntName.Length - 1
                    Dim stChar As String = inDprntName.Substring(inDprntName.Length - (ff + 1), 1)
                    If stChar = "?" Or stChar = "*" Then Exit For
                    stNameEndMatch = stChar & stNameEndMatch
                Next
            End If
            If stNameStartMatch = "" And stNameEndMatch = "" Then
                Return False
            Else
                If inFileName.ToLower.StartsWith(stNameStartMatch.ToLower) And inFileName.ToLower.EndsWith(stNameEndMatch.ToLower) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            If inFileName.ToLower = inDprntName.ToLower Then
                Return True
            Else
                Return False
            End If
        End If

    End Function
    Private Function StoreFindFilename(inProgramIdString1 As String, inProgramIdString2 As String, inTruncateFilename As String, inData As String) As String

        'Find position of program ID and string 2
        Dim stReturn As String = ""
        Dim blBeginningMarkFound As Boolean = True
        If Not inData.Contains(inProgramIdString1) Then
            blBeginningMarkFound = False
            If Not inData.Contains(inProgramIdString2) Then Return ""
        End If
        Dim stNextCharLine As Char() = {vbCr, vbLf, ")", Chr(0)}
        Dim intFind1, intFind2 As Integer
        If blBeginningMarkFound Then
            intFind1 = inData.IndexOf(inProgramIdString1) + inProgramIdString1.Length
        Else
            intFind1 = inData.IndexOf(inProgramIdString2) + inProgramIdString2.Length
        End If
        intFind2 = inData.IndexOfAny(stNextCharLine, intFind1)
        If intFind2 <= intFind1 Then Return ""
        stReturn = inData.Substring(intFind1, intFind2 - intFind1)
        If Not inTruncateFilename Is Nothing Then
            If inTruncateFilename.Length > 0 Then
                If stReturn.Contains(inTruncateFilename) Then
                    If stReturn.IndexOf(inTruncateFilename) > 0 Then
                        stReturn = stReturn.Substring(0, stReturn.IndexOf(inTruncateFilename))
                    End If
                End If
            End If
        End If
        Return stReturn
    End Function
    Private Sub StoreProcessDprnt(inIndex As Integer, inFileName As String, inCncFileName As String)

        'Process the DPRNT command and add it to the DPRNT file that it belongs to
        Try

            'Load the file that is being incorporated into the DPRNT file
            Dim stData As String = My.Computer.FileSystem.ReadAllText(inFileName)
            stData = stData.Replace(vbCr, "").Replace(vbLf, vbCrLf)
            Dim stPath As String = ""
            Dim blAppend As Boolean = False

            'Determine if this is a member of a folder before handling
            If cfgMachines(inIndex).Config.DprntSaveType = EvdeVan.ConfigFunctions.DprntSaveTypes.Auto_Date_Time Then
                stPath = cfgMachines(inIndex).Config.DprntSaveDirectory & "\DPRNT (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")" & cfgMachines(inIndex).Config.ReceiveFilenameSuffix
                blAppend = True
            ElseIf cfgMachines(inIndex).Config.DprntSaveType = EvdeVan.ConfigFunctions.DprntSaveTypes.Append Then
                stPath = cfgMachines(inIndex).Config.DprntSaveDirectory & "\" & LastPathSegment(inCncFileName)
                blAppend = True
            ElseIf cfgMachines(inIndex).Config.DprntSaveType = EvdeVan.ConfigFunctions.DprntSaveTypes.Overwrite Then
                stPath = cfgMachines(inIndex).Config.DprntSaveDirectory & "\" & LastPathSegment(inCncFileName)
                blAppend = False
            ElseIf cfgMachines(inIndex).Config.DprntSaveType = EvdeVan.ConfigFunctions.DprntSaveTypes.Process Then
                Dim stCncFilename As String = inCncFileName
                Dim stLines As String() = stData.Split({vbCrLf}, StringSplitOptions.None)
                Dim stAppendCommand As String = "APPEND-"
                If cfgMachines(inIndex).Config.DprntAppendCommand.Length > 0 Then stAppendCommand = cfgMachines(inIndex).Config.DprntAppendCommand
                For ff As Integer = 0 To stLines.Length - 1
                    If stLines(ff).Contains(stAppendCommand) Then
                        Dim stPossible As String = stLines(ff).Substring(stLines(ff).IndexOf(stAppendCommand) + stAppendCommand.Length).Trim
                        If stPossible.Length > 1 Then
                            stCncFilename = stPossible
                        End If
                        stLines(ff) = Nothing
                        Exit For
                    Else
                        If ff > 20 Then
                            Exit For
                        End If
                    End If
                Next ff
                stData = ""
                For ff As Integer = 0 To stLines.Length - 1
                    If Not stLines(ff) Is Nothing Then
                        stData = stData & stLines(ff) & vbCrLf
                    End If
                Next ff
                stPath = cfgMachines(inIndex).Config.DprntSaveDirectory & "\" & LastPathSegment(stCncFilename)
                blAppend = True
            End If

            'Write the data to the DPRNT file - the append flag determines whether it is added to the end
            My.Computer.FileSystem.WriteAllText(stPath, stData, blAppend, System.Text.Encoding.ASCII)
            AddToLog("DPRNT file processed and saved as " & stPath, inIndex)

        Catch ex As Exception
        End Try

    End Sub
    Public Sub StructureMount(ByRef inRequest As SolriVel.Request, ByRef inResponse As SolriVel.Response)

        'Determine client index
        Try
            Dim intIndex As Integer = DetermineIndex(inRequest.Session.RemoteAddress, inRequest.Session.User.Name, inRequest.Session.User.Password)
            If intIndex < 0 Then inResponse.Cancel()
        Catch ex As Exception
        End Try

    End Sub

    '.......................................................................... OTHER DATABASE OPERATIONS ...............

    Private Function PollParseQueueLine(inLine As String) As String

        'Parses out just the file name - filters out []s and anything after it, as well as the information that can only be gotten by reading the queue file when viewing a file
        If inLine Is Nothing Then Return ""
        If inLine.Length < 1 Then Return ""
        If Not inLine.Contains(" [") Then Return inLine
        Return inLine.Substring(0, inLine.IndexOf(" ["))

    End Function
    Private Function ConvertToString(inString As String) As String

        'Replace unusual characters with numeric references
        Try
            If inString Is Nothing Then Return ""
            Dim stTempString As String = inString
            For cc As Integer = 0 To 255
                If cc < 31 Or cc >= 126 Then
                    stTempString = stTempString.Replace(Chr(cc), "<" & cc.ToString.Trim & ">")
                End If
            Next cc
            Return stTempString
        Catch ex As Exception
        End Try
        Return ""

    End Function

    '.......................................................................... LOGGING FUNCTIONS .......................
    Private Sub AddToLog(inText As String, inIndex As Integer)
        Try
            'Trim down size if necessary - only allow first 255 characters
            If inText Is Nothing Then Exit Sub
            If inText.Length > 255 Then inText = inText.Substring(0, 255)

            'Create date/time and comment to send to log
            Dim stLogLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & ConvertToString(inText) & vbCrLf
            Dim stFileName As String = cfgSharedFolder & "\CONFIGURATIONS\" & cfgMachines(inIndex).CncName & ".FWDNCLog"

            'If log exists, only add to log if not overflowing
            If Not My.Computer.FileSystem.FileExists(stFileName) Then
                My.Computer.FileSystem.WriteAllText(stFileName, stLogLine, True, System.Text.Encoding.ASCII)
            Else
                'Determine if resizing is required or if a regular addition will be good
                Dim intLogSize As Integer = cfgMachines(inIndex).Config.ActivityLogSize
                Dim fiLog As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(stFileName)
                If fiLog.Length > (intLogSize + 1) * 1024 Then
                    'resize files when 1kb above limit
                    Dim stNewLog As String = My.Computer.FileSystem.ReadAllText(stFileName) & stLogLine
                    Do Until stNewLog.Length <= (intLogSize * 1024)
                        Do Until stNewLog.StartsWith(vbCrLf)
                            stNewLog = stNewLog.Substring(1)
                        Loop
                        stNewLog = stNewLog.Substring(2)
                    Loop
                    My.Computer.FileSystem.WriteAllText(stFileName, stNewLog, False, System.Text.Encoding.ASCII)
                Else
                    'Just perform a regular write
                    My.Computer.FileSystem.WriteAllText(stFileName, stLogLine, True, System.Text.Encoding.ASCII)
                End If
            End If
        Catch ex As Exception
            'If anything failed above, try to write the log again
            Try
                If inText.Length > 255 Then inText = inText.Substring(0, 255)
                Dim stLogLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & ConvertToString(inText) & vbCrLf
                Dim stFileName As String = cfgSharedFolder & "\CONFIGURATIONS\" & cfgMachines(inIndex).CncName & ".FWDNCLog"
                My.Computer.FileSystem.WriteAllText(stFileName, stLogLine, True, System.Text.Encoding.ASCII)
            Catch
            End Try
        End Try

    End Sub
    Private Sub PollUpdateStatus(inIndex As Integer, Optional inFileName As String = "", Optional inBytes As Long = 0, Optional inBytesTotal As Long = 0)
        If inFileName Is Nothing Then inFileName = ""
        Static stFilenameLast As String = ""
        Static lngBytesLast As Long = 0
        Static lngBytesTotalLast As Long = 0
        Try
            'Create output "message" that writes the current status to the shared folder - the task tray interface will poll this folder
            'Only write the message that matches the current status - ignore other reports
            '2015-0707-1629 release - packages data about outstanding files
            Dim stStatusOutput As String = ""
            If cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Closed Then
                stStatusOutput = "Closed" & vbCrLf & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Closed_Retrying Then
                stStatusOutput = "Closed (Retrying)" & vbCrLf & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Closing Then
                stStatusOutput = "Closing" & vbCrLf & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Haas_Polling Then
                Exit Sub 'No status polling for Haas
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Idle Or cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Initializing_CMT Then
                stStatusOutput = "Idle" & vbCrLf & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Opening Then
                stStatusOutput = "Opening" & vbCrLf & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Receiving Then
                stStatusOutput = "Receiving" & vbCrLf & inFileName & vbCrLf & inBytes.ToString.Trim & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Receiving_Binary Then
                stStatusOutput = "Receiving (Binary)" & vbCrLf & inFileName & vbCrLf & inBytes.ToString.Trim & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Receiving_CMT Then
                stStatusOutput = "Receiving (CMT)" & vbCrLf & inFileName & vbCrLf & inBytes.ToString.Trim & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Sending Then
                stStatusOutput = "Sending" & vbCrLf & inFileName & vbCrLf & inBytes.ToString.Trim & vbCrLf & inBytesTotal.ToString.Trim & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Sending_Binary Then
                stStatusOutput = "Sending (Binary)" & vbCrLf & inFileName & vbCrLf & inBytes.ToString.Trim & vbCrLf & inBytesTotal.ToString.Trim & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Sending_CMT Then
                stStatusOutput = "Sending (CMT)" & vbCrLf & inFileName & vbCrLf & inBytes.ToString.Trim & vbCrLf & inBytesTotal.ToString.Trim & vbCrLf

            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Terminal Then
                stStatusOutput = "Terminal" & vbCrLf & vbCrLf
            ElseIf cfgMachines(inIndex).CurrentState = structProfiles.PortStates.Unlicensed Then
                stStatusOutput = "Unlicensed" & vbCrLf & vbCrLf
            Else
                stStatusOutput = "Unknown" & vbCrLf & vbCrLf & cfgMachines(inIndex).CurrentState.ToString.Trim & vbCrLf
            End If

            'Write the file
            My.Computer.FileSystem.WriteAllText(cfgSharedFolder & "\MESSAGES\" & cfgMachines(inIndex).CncName & ".FWDNCStatus", stStatusOutput, False, System.Text.Encoding.ASCII)

            'Write the new values to the current file name and bytes processed values
            stFilenameLast = inFileName
            lngBytesLast = inBytes
            lngBytesTotalLast = inBytesTotal
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MessageWatcher_Changed(sender As Object, e As FileSystemEventArgs) Handles MessageWatcher.Changed
        Try
            'Only run the command if the file exists
            If Not My.Computer.FileSystem.FileExists(e.FullPath) Then Exit Sub
            Dim stFilename As String = e.Name
            Dim stContents As String = My.Computer.FileSystem.ReadAllText(e.FullPath)

            'CommandFTP - FTP protocol command message
            'This application only handles configuration change commands. All others are ignored
            Dim stCommand As String = e.Name.ToUpper.Replace(".FWDNCCOMMANDFTP", "")
            For ff As Integer = 0 To cfgMachines.Length - 1
                If cfgMachines(ff).CncName.ToUpper = stCommand Then
                    cfgMachines(ff).Config.Reload()
                    Exit For
                End If
            Next ff

        Catch ex As Exception
        End Try

        'Delete the file
        Try
            My.Computer.FileSystem.DeleteFile(e.FullPath)
        Catch
        End Try

    End Sub
    Private Sub MessageWatcher_Created(sender As Object, e As FileSystemEventArgs) Handles MessageWatcher.Created
        Try
            'Only run the command if the file exists
            If Not My.Computer.FileSystem.FileExists(e.FullPath) Then Exit Sub
            Dim stFilename As String = e.Name
            System.Threading.Thread.Sleep(100)
            Dim stContents As String = My.Computer.FileSystem.ReadAllText(e.FullPath)

            'CommandFTP - FTP protocol command message
            'This application only handles configuration change commands. All others are ignored
            Dim stCommand As String = e.Name.ToUpper.Replace(".FWDNCCOMMANDFTP", "")
            For ff As Integer = 0 To cfgMachines.Length - 1
                If cfgMachines(ff).CncName.ToUpper = stCommand Then
                    cfgMachines(ff).Config.Reload()
                    Exit For
                End If
            Next ff

        Catch ex As Exception
        End Try

        'Delete the file
        Try
            My.Computer.FileSystem.DeleteFile(e.FullPath)
        Catch
        End Try

    End Sub

End Class
