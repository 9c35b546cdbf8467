Imports System.Threading
Imports System.IO.Ports
Imports SYRAVIO.Comm
Imports EvdeVan.ConfigFunctions
Public Class Main

    ''' <summary>
    ''' Tracks whether this release is using live options or being treated as a debug release
    ''' </summary>
    ''' <remarks></remarks>

    Friend Enum ReleaseTypes As Short
        Debug = -1
        Release = 1
    End Enum

    ''' <summary>
    ''' Currently stable release
    ''' </summary>
    ''' <remarks></remarks>
    Private Const cfgReleaseType As ReleaseTypes = ReleaseTypes.Release


    ''' <summary>
    ''' A structure used to track the data tied to a given client connection
    ''' </summary>
    ''' <remarks></remarks>

    Private Structure ConnectionInfo

        ''' <summary>
        ''' Value indicating when the connection began - MinValue if not in use
        ''' </summary>
        ''' <remarks></remarks>

        Dim Began As System.DateTime

        ''' <summary>
        ''' Value indicating when the last instruction was issued by this connection
        ''' </summary>
        ''' <remarks></remarks>

        Dim LastComm As System.DateTime

        ''' <summary>
        ''' Client ID number
        ''' </summary>
        ''' <remarks></remarks>

        Dim ID As Integer

        ''' <summary>
        ''' For logging - name of computer where this connection originated
        ''' </summary>
        ''' <remarks></remarks>

        Dim ComputerName As String

        ''' <summary>
        ''' For logging - windows user login associated with this connection
        ''' </summary>
        ''' <remarks></remarks>

        Dim WindowsUser As String

        ''' <summary>
        ''' For logging - DNC user logged into this connection after logging into Windows
        ''' </summary>
        ''' <remarks></remarks>

        Dim DncUser As String

    End Structure

    Public Event MasterRestart()

    Private stAborting As Boolean = False

    ''' <summary>
    ''' Interval during which the worker thread wil sleep between tasks.
    ''' </summary>
    ''' <remarks></remarks>

    Private cfgSleepInterval As Integer = 100

    ''' <summary>
    ''' Instance of encryption/dencryption class for handling license data
    ''' </summary>
    ''' <remarks></remarks>

    Private stEncryptIt As EncryptIt

    ''' <summary>
    ''' Instance of licensing class for managing market release of the dnc software
    ''' </summary>
    ''' <remarks></remarks>

    Private stLicensing As DNCLicensing

    Private Shared PortAssignSL As New Object

    ''' <summary>
    ''' The number of licensed client connections (each of which can start a dprnt transfer)
    ''' </summary>
    ''' <remarks></remarks>

    Private cfgLicensedClients As Integer = 1

    ''' <summary>
    ''' Maximum number of ports supported by this software
    ''' </summary>
    ''' <remarks></remarks>

    Private Const cfgMaxPorts As Integer = 256

    ''' <summary>
    ''' Indicates whether the FTP server should be active and running
    ''' </summary>
    ''' <remarks></remarks>

    Private cfgFtpEnabled As Boolean = False

    ''' <summary>
    ''' Indicates whether the web client connection has been licensed
    ''' </summary>
    ''' <remarks></remarks>

    Private cfgWebClientLicensed As Boolean = False

    ''' <summary>
    ''' Highest current version which is allowed to establish remote connection
    ''' </summary>
    ''' <remarks></remarks>

    Private cfgMaxMajorVer As Integer = 15

    Private cfgMaxQuarterVer As Integer = 1

    Private stFswLocked As Boolean = False

    ''' <summary>
    ''' Identifies the number of DNC ports licensed for use
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared cfgPortsLicensed As Integer = 1

    ''' <summary>
    ''' Identifies how many of those licensed ports are being used
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared cfgPortsUsed As Integer = 0

    ''' <summary>
    ''' Identifies the number of remote monitoring ports that are available for use
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared cfgMonitoringPortsLicensed As Integer = 1

    ''' <summary>
    ''' Identifies how many of those licensed monitoring ports are being used
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared cfgMonitoringPortsUsed As Integer = 0

    ''' <summary>
    ''' Identifies how many FlexPorts have been granted by the monitoring server
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared cfgMonitoringFlexPorts As Int16 = 0

    ''' <summary>
    ''' The name of the Monitoring Server to which our ports monitor
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared cfgMonitoringServer As String = "MISSING"

    Private stPorts(cfgMaxPorts - 1) As Port

    Private cfgConnections As ConnectionInfo()

    Private WithEvents FSW1 As IO.FileSystemWatcher

    Private WorkThread As New System.Threading.Thread(AddressOf WorkerSub)

    Private LoaderThread As New System.Threading.Thread(AddressOf LoaderSub)

    Private NetDprntThread As New System.Threading.Thread(AddressOf TcpDprntSub)

    Public Enum ServerStatusEnum As Short

        Stopped = 0
        Loading = 1
        Running = 2

    End Enum

    Private stStatus As ServerStatusEnum = ServerStatusEnum.Stopped

    Public Sub New(ByVal inServerRoot As String)

        Try
            LogServerStart("Root: " & inServerRoot, True)
        Catch ex As Exception
        End Try

        Try
            System.Threading.Thread.CurrentThread.Name = "Main_Startup_Thread_" & Now.ToString("yyyyMMddHHmmss")
        Catch ex As Exception
        End Try

        stServer = New ServerInfoStruct(inServerRoot, 16)


        Try
            SuperCom.SetLicense("YOUR-SUPERCOM-LICENSE-KEY")
        Catch ex As Exception
        End Try

        Try

            For Each strFile As String In My.Computer.FileSystem.GetFiles(stServer.MessagePath, FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCCTS", "*.FWDNCSTC")
                My.Computer.FileSystem.DeleteFile(strFile)
            Next

        Catch ex As Exception
        End Try

        FSW1 = New IO.FileSystemWatcher(stServer.MessagePath.Replace("\", IO.Path.DirectorySeparatorChar), "*.FWDNCCTS")
        FSW1.EnableRaisingEvents = True

        LogServerStart("About to start loader thread")

        LoaderThread.Start()

    End Sub

    ''' <summary>
    ''' Provides the current Operational Status
    ''' </summary>

    Public ReadOnly Property Status() As ServerStatusEnum
        Get

            ' obvious function is obvious

            Return stStatus

        End Get
    End Property

    ''' <summary>
    ''' Provides the current assembly version
    ''' </summary>

    Public Shared ReadOnly Property Version() As String

        Get

            Return Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

        End Get

    End Property

    ''' <summary>
    ''' Provides the current client dll assembly version - the AddIn must at least satisfy this condition (declared in EvdeVan
    ''' </summary>

    Public Shared ReadOnly Property ClientVersion() As String

        Get

            Return EvdeVan.Connection.Version


        End Get

    End Property

    ''' <summary>
    ''' Loader thread started at project start.  Reads the version allowance and license, then initializes and opens the configured ports.
    ''' </summary>
    ''' 

    Private Sub LoaderSub()


        ' as soon as this thread begins, let's get rid of any copy of ourselves that may be running (client replace situations)

        LogServerStart("Loader sub started")

        Try

            For Each objprocess As Process In Process.GetProcesses()

                If objprocess.ProcessName.ToLower.Contains("valnonia dnc server") Then


                    If objprocess.Id <> Process.GetCurrentProcess.Id Then
                        objprocess.Kill()
                    End If

                End If
            Next

        Catch ex As Exception
        End Try

        LogServerStart("Old processes killed")


        Try

            Dim strConfig As String = stServer.ServerRoot

            If Not strConfig.EndsWith("\") Then
                strConfig &= "\"
            End If

            strConfig &= "VA.DAT"

            If My.Computer.FileSystem.FileExists(strConfig) Then
                Dim strRaw As String = My.Computer.FileSystem.ReadAllText(strConfig)

                strRaw = DecryptData(strRaw)

                Dim sa() As String = strRaw.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                cfgMaxMajorVer = CInt(sa(1).Trim)
                cfgMaxQuarterVer = CInt(sa(3).Trim)


            End If

        Catch ex As Exception
        End Try

        LogServerStart("VA processed")

        Try


            Dim strConfig As String = stServer.ServerRoot

            If Not strConfig.EndsWith("\") Then
                strConfig &= "\"
            End If

            strConfig &= "VASTAT.TXT"

            Dim blnVA As Boolean = True
            If Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major > cfgMaxMajorVer Then
                blnVA = False
            ElseIf Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major = cfgMaxMajorVer And Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor > cfgMaxQuarterVer Then
                blnVA = False
            End If

            If Not blnVA Then
                My.Computer.FileSystem.WriteAllText(strConfig, "FALSE" & vbCrLf & cfgMaxMajorVer.ToString.Trim & "." & cfgMaxQuarterVer.ToString.Trim & vbCrLf & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString.Trim, False)
            Else
                My.Computer.FileSystem.WriteAllText(strConfig, "TRUE" & vbCrLf & cfgMaxMajorVer.ToString.Trim & "." & cfgMaxQuarterVer.ToString.Trim & vbCrLf & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString.Trim, False)
            End If

        Catch ex As Exception

        End Try

        LogServerStart("About to initializenet")

        InitializeNet()

        LogServerStart("About to PortAssignSL")

        SyncLock PortAssignSL

            Try

                Thread.CurrentThread.Name = "Main_Loader"

                stEncryptIt = New EncryptIt(stServer.ConfigPath)

                Try

                    cfgMonitoringFlexPorts = 0

                    If stServer.MonitoringDBSoapConfigs IsNot Nothing Then
                        cfgMonitoringFlexPorts = stServer.MonitoringDBSoapConfigs.GetDncLicense

                        LogServerStart("Mon license: " & cfgMonitoringFlexPorts.ToString)

                    End If


                    If cfgMonitoringFlexPorts > 0 Then
                        cfgMonitoringPortsLicensed += cfgMonitoringFlexPorts
                    End If

                Catch ex As Exception
                    LogServerStart(ex.Message)
                End Try

                stLicensing = New DNCLicensing(stEncryptIt, stServer.ConfigPath, cfgMonitoringFlexPorts)


                ' maintain an encrypted copy of the license summary for future reference if needed

                LogServerStart("About to get license")
                stLicensing.ReadLicense()

                LogServerStart("Have read license")

                cfgPortsLicensed = stLicensing.DncPort

                cfgMonitoringPortsLicensed = stLicensing.MonitoringPort

                If stLicensing.WebClient > 0 Then
                    cfgWebClientLicensed = True
                End If

                cfgLicensedClients = stLicensing.ClientStation

                LogServerStart("About to generate summary")
                Dim strSummary As String = stLicensing.GenerateItemizedSummary

                Try

                    My.Computer.FileSystem.WriteAllText(stServer.ConfigPath & "LICENSESUMMARY.DAT", strSummary, False)

                Catch ex As Exception

                End Try

                LogServerStart("About to refreshportnames")
                RefreshPortNames()

                LogServerStart("cfglicensedclients: " & cfgLicensedClients.ToString.Trim)

                ReDim cfgConnections(cfgLicensedClients)


                For intConCtr As Integer = 0 To cfgConnections.Length - 1

                    cfgConnections(intConCtr).Began = Date.MinValue
                    cfgConnections(intConCtr).LastComm = Date.MinValue
                    cfgConnections(intConCtr).WindowsUser = ""
                    cfgConnections(intConCtr).ComputerName = ""
                    cfgConnections(intConCtr).DncUser = ""
                    WriteClientStatusFile()

                Next

                LogServerStart("About to get port list")
                Dim fcoll As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(stServer.ConfigPath, FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCConfig")

                Try

                    If fcoll.Count < 1 Then
                        fcoll = Nothing
                    End If

                Catch ex As Exception

                End Try

                If fcoll Is Nothing Then

                    Try

                        If My.Computer.FileSystem.DirectoryExists(stServer.DemoConfigPath) Then

                            Dim fcollNew As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(stServer.DemoConfigPath, FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCConfig")

                            If fcollNew IsNot Nothing Then

                                For Each strFile As String In fcollNew
                                    Do While strFile.Contains("\") Or strFile.Contains("/")
                                        strFile = strFile.Substring(1)
                                    Loop

                                    My.Computer.FileSystem.CopyFile(stServer.DemoConfigPath & strFile, stServer.ConfigPath & strFile)
                                Next


                            End If

                        End If

                    Catch ex As Exception
                        LogServerStart(ex.Message)
                    End Try

                    fcoll = My.Computer.FileSystem.GetFiles(stServer.ConfigPath, FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCConfig")
                End If


                If fcoll Is Nothing Then
                    Exit Sub
                End If

                LogServerStart("Port List Length " & fcoll.Count.ToString.Trim)

                Dim intIndex As Integer = 0
                For Each strPort As String In fcoll

                    LogServerStart("Port Initialize index " & intIndex.ToString.Trim)

                    InitializePort(intIndex, strPort, cfgFtpEnabled)
                    intIndex += 1

                Next

                If cfgFtpEnabled Then

                    LaunchFtpServer()

                End If

            Catch ex As Exception
                LogServerStart(ex.Message)
            End Try

        End SyncLock


        LogServerStart("End PortAssignSL")

        Try

            stStatus = ServerStatusEnum.Loading
            WorkThread.Start()


            NetDprntThread.Start()


        Catch ex As Exception
            stStatus = ServerStatusEnum.Stopped
        End Try

        LogServerStart("About to open ports")

        For intCtr As Integer = 0 To stPorts.Length - 1

            If stPorts(intCtr) IsNot Nothing Then
                stPorts(intCtr).Open()
                Thread.Sleep(50)



            End If

        Next

        LogServerStart("Done opening ports")

    End Sub

    Private Sub WriteClientStatusFile()

        Try

            Dim strText As String = "Number,ID,Began,LastComm,ComputerName,WindowsUser,DncUser"

            For intConCtr As Integer = 0 To cfgConnections.Length - 1

                Try
                    If cfgConnections(intConCtr).LastComm <> Date.MinValue Then
                        strText &= vbCrLf & intConCtr.ToString.Trim & "," & cfgConnections(intConCtr).ID.ToString.Trim & "," & cfgConnections(intConCtr).Began.ToString("yyyy-MM-dd HH:mm:ss") & "," & cfgConnections(intConCtr).LastComm.ToString("yyyy-MM-dd HH:mm:ss") & "," & cfgConnections(intConCtr).ComputerName & "," & cfgConnections(intConCtr).WindowsUser & "," & cfgConnections(intConCtr).DncUser
                    End If

                Catch ex As Exception

                End Try

                My.Computer.FileSystem.WriteAllText(stServer.ConfigPath & "\clientstatus.csv", strText, False)

            Next
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Worker thread for the server - continuously monitors message folder, responds to requests, and manages connections
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub WorkerSub()

        ' thread just schedules tasks - no actual I/O is done here.  Threads are used instead for communications

        stStatus = ServerStatusEnum.Running

        Thread.CurrentThread.Name = "Main_Worker_Thread"

        Do Until stAborting

            RefreshPortNames()

            InitializeNet()

            FtpCheckup()

            AutoQueueRefresh()

            MainQueueRefresh()

            UpdateStatuses()

            Thread.Sleep(cfgSleepInterval)

        Loop

        stStatus = ServerStatusEnum.Stopped

    End Sub

    Private Sub TcpDprntSub()

        ' secondary thread responsible for polling tcp port sendreceive DPRNT requests - needs to be as rapid as possible

        Thread.CurrentThread.Name = "Tcp_Dprnt_Thread"
        Thread.CurrentThread.Priority = ThreadPriority.Lowest

        Do Until stAborting

            For intCtr As Integer = 0 To stPorts.Length - 1

                Try
                    If stPorts(intCtr) IsNot Nothing Then
                        Select Case stPorts(intCtr).State
                            Case Port.PortStates.Closed, Port.PortStates.Closed_Retrying, Port.PortStates.Unlicensed, Port.PortStates.Uninitialized
                            Case Else
                                stPorts(intCtr).TcpDprntPoll()
                        End Select
                    End If

                Catch ex As Exception
                End Try
            Next

            Thread.Sleep(500)

        Loop

    End Sub

    ''' <summary>
    '''  Handles the writing of status files - performed via the worker thread to avoid potential file locks caused by 
    ''' each server-client tansaction concluding by simultaneously writing status information
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub UpdateStatuses()

        Try

            ' write all pending status files
            ' keep trying until we get it done if we can - these events should be fast and not likely to cause a lockup 

            For intCtr As Integer = 0 To stPorts.Length - 1

                Try
                    If stPorts(intCtr) IsNot Nothing Then

                        If stPorts(intCtr).stPendingStatus.IsWaiting Then

                            Dim stTempFile As Port.StatusFileStruct = stPorts(intCtr).stPendingStatus

                            If stTempFile.Filepath Is Nothing Then

                                Continue For

                            End If

                            Dim blnWrote As Boolean = False

                            For intTries As Integer = 0 To 10

                                Try

                                    My.Computer.FileSystem.WriteAllText(stTempFile.Filepath, stTempFile.Filecontents, False, System.Text.Encoding.ASCII)
                                    blnWrote = True
                                    Exit For

                                Catch ex As Exception

                                    ' wait a little bit and try again - the file may be currently opened by the DNC client and cannot be accessed - we can try to release that
                                    System.Threading.Thread.Sleep((intTries + 1) * 10)
                                    If intTries = 9 Then
                                        ForceFileUnlock(stTempFile.Filepath)
                                    End If

                                End Try

                            Next

                            If blnWrote Then
                                stPorts(intCtr).stPendingStatus = New Port.StatusFileStruct(Nothing, Nothing)
                            End If


                        End If
                    End If

                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This sub tries to force a cleaar of a locked file via net file closure
    ''' </summary>
    ''' <param name="inFileName"></param>
    ''' <remarks></remarks>

    Private Sub ForceFileUnlock(ByVal inFileName As String)

        ' tries to force a lock release on a file via Nnet and force the writing of new status
        ' this was implemented temporariily to understand if locked status data was the primary cause 
        ' of occasional communication errors for dprnt redirection

        Try

            inFileName = inFileName.ToLower

            Dim objprocess As New Process

            Dim stProc As New ProcessStartInfo

            stProc.FileName = "c:\windows\system32\net.exe"

            stProc.Arguments = "file"

            stProc.UseShellExecute = False

            stProc.RedirectStandardOutput = True

            Dim objNewProc As Process = Process.Start(stProc)

            ' The output is read before the wait, so a listing larger than the pipe cannot block net.exe.
            Dim strOutput As String = objNewProc.StandardOutput.ReadToEnd

            objNewProc.WaitForExit()

            Dim strLines() As String = strOutput.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

            For intctr As Integer = 2 To strLines.Length - 2

                If strLines(intctr).ToLower.Contains(inFileName) Then

                    Dim intIndex As Integer = strLines(intctr).IndexOf(" ")
                    Dim strId As String = strLines(intctr).Substring(0, intIndex)

                    stProc.Arguments = "FILE " & strId & " /CLOSE"

                    Dim objNewProc2 As Process = Process.Start(stProc)

                    objNewProc2.WaitForExit()

                End If

            Next

        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Every twenty seconds, it is tested to see whether there are any new files ready to be queued by the mopnitors
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub AutoQueueRefresh()

        ' as often as every twenty seconds, check for new files to auto-queue to existing connection - runs the ftp monitor and moxa file monitor

        Static lastRun As Date = Date.MinValue

        If lastRun.AddSeconds(20) > Now() Then

            Exit Sub

        End If


        Try

            If stPorts IsNot Nothing Then

                For intCtr As Integer = 0 To stPorts.Length - 1

                    Try

                        If stPorts(intCtr) IsNot Nothing Then


                            stPorts(intCtr).AutoQueueCheck()

                        End If

                    Catch ex As Exception

                    End Try

                Next

            End If

        Catch ex As Exception

        End Try

        lastRun = Now()

    End Sub

    ''' <summary>
    ''' Each five seconds, the main queues are re-examined for invalid delays so that state can be evaluated
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub MainQueueRefresh()

        ' as often as every five seconds, since the last files on the queue has not yet been sent, refresh - to restart the queue transmission if needed

        Static lastRun As Date = Date.MinValue

        If lastRun.AddSeconds(5) > Now() Then

            Exit Sub

        End If


        Try

            If stPorts IsNot Nothing Then

                For intCtr As Integer = 0 To stPorts.Length - 1

                    Try

                        If stPorts(intCtr) IsNot Nothing Then

                            stPorts(intCtr).ValidateQueue()

                        End If

                    Catch ex As Exception

                    End Try

                Next

            End If

        Catch ex As Exception

            ' eat it

        End Try

        lastRun = Now()

    End Sub


    ''' <summary>
    ''' Roughly every 15 minutes, the net interfaces are refeshed to minimize the chances of any significant error.  This necessary because users often repair broken cable and devices sometimes need to be re-mapped, rest, etcetera.
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub InitializeNet()

        ' call to initialize the dnc network.  This is run at startup on a static thread and then periodically from the master thread.  Occasionally this appears to improve the response of the system to repair of cable/port failure/etc

        Static lastRun As Date = Date.MinValue

        If lastRun.AddMinutes(15) > Now Then

            Exit Sub

        End If

        ' using file based execution here rather than the inline option to avoid complexity


        lastRun = Now()

        Try

            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\initializenet.bat") Then

                Process.Start(My.Application.Info.DirectoryPath & "\initializenet.bat")

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Brings down the server, closing all connections as cleanly as possible.  Called at when ZenderiaDncManager is Terminated.
    '''  called typically when the formal Service Management tools are used to stop the service
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub Halt()

        ' the main shutdown for the server program - it shuts down all open connections cleanly and manages the clean disconnection from the machine

        stAborting = True
        ' A halted server answers no more messages (a host may build a new one on the same folder).
        FSW1.EnableRaisingEvents = False

        KillFtpServer()


        ' allows us to track halt time -- if nothing has closed in what seems like too long a time, we furiously try to close the rest - the order of the routines below is purposeful
        ' the longer the attempt to close remains unsuccessful, the larger the subsequent component of the sleep time

        Dim intTimeWaiting As Integer = 0


        If stPorts IsNot Nothing Then

            ' the following set of loops seems convoluted but it isn't - the ideal order is to close ALL ports (while polling others in case one frees because of a failure elsewhere)
            ' we then halt, then test for halt status.  The problem is that some sockets take the better part of a minute to release.  These later get force closed if necessary so that nothing
            ' remains hung


            For intctr As Integer = 0 To stPorts.Length - 1

                Try

                    If stPorts(intctr) IsNot Nothing Then

                        If stPorts(intctr).State <> Port.PortStates.Closed Then
                            stPorts(intctr).Close()
                        End If

                    End If

                Catch ex As Exception
                    'eat it - mark for halt
                End Try

            Next


            For intctr As Integer = 0 To stPorts.Length - 1

                Try

                    If stPorts(intctr) IsNot Nothing Then

                        If stPorts(intctr).Type = PortTypes.UNC Or stPorts(intctr).Type = PortTypes.UNC_Intermediate Or stPorts(intctr).Type = PortTypes.Heidenhain_TCP Then

                            If stPorts(intctr).State = Port.PortStates.Closed Then
                                stPorts(intctr).Halt()
                            End If

                        Else
                            stPorts(intctr).Halt()
                        End If


                    End If

                Catch ex As Exception
                    'eat it - mark for halt
                End Try

            Next

            For intctr As Integer = 0 To stPorts.Length - 1

                Try

                    If stPorts(intctr) IsNot Nothing Then


                        If stPorts(intctr).Type = PortTypes.UNC Or stPorts(intctr).Type = PortTypes.UNC_Intermediate Or stPorts(intctr).Type = PortTypes.Heidenhain_TCP Then

                            If stPorts(intctr).Halted Then
                                Continue For
                            End If

                            ' we MUST make sure the thing is closed before we release thee hounds

                            For intTimer As Integer = 0 To 39

                                If stPorts(intctr).State = Port.PortStates.Closed Or intTimeWaiting > 8000 Then
                                    Exit For
                                End If

                                intTimeWaiting += 250
                                stPorts(intctr).Close()
                                Thread.Sleep(250)

                            Next

                            stPorts(intctr).Halt()
                        Else
                            stPorts(intctr) = Nothing
                        End If


                    End If

                Catch ex As Exception
                    'eat it - mark for halt
                End Try

            Next

            For intctr As Integer = 0 To stPorts.Length - 1

                Try

                    If stPorts(intctr) IsNot Nothing Then


                        For intTimer As Integer = 0 To 39

                            If stPorts(intctr).Halted Or intTimeWaiting > 12000 Then
                                Exit For
                            End If

                            intTimeWaiting += 250
                            Thread.Sleep(250)


                        Next

                    End If
                    stPorts(intctr) = Nothing

                Catch ex As Exception
                    'eat it - mark for halt
                End Try

            Next

        End If

    End Sub


    ''' <summary>
    ''' This function loads information into memory containing a list of the active com port names available your the DNC ports - It is used in implemented
    ''' in dprnt interfaces - because nearly anything that could go wrong if this function fails is not functional in this fashion
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub RefreshPortNames()

        ' while it would be possible to make the dprnt function execute a serial code and a file code, there are enough differences between the two redirection methods that it seems we'd end up dupilicating the main DPRNT sub
        ' despite this we still need to track the names of available ports so that we can verify that a proposed redirection is legal

        ' exception handling added to avoid a "Manager isn't responding" crash

        Static lastRun As Date = Date.MinValue

        If lastRun.AddSeconds(15) > Now() Then

            Exit Sub

        End If

        Static strError As String = ""
        Dim strNewError As String = ""

        Try

            Dim sa() As String = SerialPort.GetPortNames

            If sa IsNot Nothing Then

                If sa.Length <> 0 Then

                    For intctr As Integer = 0 To sa.Length - 1

                        strNewError &= sa(intctr) & vbCrLf

                    Next

                    strNewError = strNewError.Substring(0, strNewError.Length - 2)

                End If

            End If

        Catch ex As Exception

            ' use the strNewError value as set to blank

        End Try

        ' new vs old error comparison now in its own exception catcher

        Try

            If strNewError <> strError Or lastRun = Date.MinValue Then
                My.Computer.FileSystem.WriteAllText(stServer.ConfigPath & "PORTNAMES.DAT", strNewError, False, System.Text.Encoding.ASCII)
                strError = strNewError
            End If

        Catch ex As Exception

            ' eat this error as well

        End Try

        lastRun = Now()

    End Sub

    ''' <summary>
    ''' Handles the changing of markers in the messages folder -MAINLY the discovery of new files
    ''' </summary>
    ''' <remarks></remarks>


    Private Sub FSW1_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW1.Changed

        ' can make changes to how this function works as we evolve requirements - for now, 1 == new message, begin scan
        ' as each thread progresses, it will drop signs in here to indicate how far it has gotten - progression or failure

        Try

            Thread.CurrentThread.Name = "FSW_Thread"

        Catch ex As Exception

        End Try

        Try

            ' Mono raises Created and Changed at once on two threads: one handles the file at a time.
            SyncLock FSW1
            If My.Computer.FileSystem.FileExists(e.FullPath) Then
                Thread.Sleep(100)

                ' need to figure out what we're processing here - if it's a connection attempt, deal with it.  Otherwise, one of
                ' the threads should theoretically be observing it.

                If e.Name.ToUpper.StartsWith("REQUEST-") Then

                    ProcessIncomingConnection(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("NEWLICENSE.") Then

                    ProcessNewLicense(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("WIPELICENSE.") Then

                    WipeLicense(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("VAPORIZE.") Then

                    VmInitializeLicense(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("MAXVERSION.") Then

                    LoadMaxVersion(e.FullPath)

                Else

                    ProcessIncomingMessage(e.FullPath)

                End If

            End If
            End SyncLock

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles new files the same way as FSW1_CHANGED
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub FSW1_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW1.Created

        ' can make changes to how this function works as we evolve requirements - for now, 1 == new message, begin scan
        ' as each thread progresses, it will drop signs in here to indicate how far it has gotten - progression or failure

        Try

            Thread.CurrentThread.Name = "FSW_Thread"

        Catch ex As Exception

        End Try

        Try
            ' Mono raises Created and Changed at once on two threads: one handles the file at a time.
            SyncLock FSW1
            If My.Computer.FileSystem.FileExists(e.FullPath) Then
                Thread.Sleep(100)

                ' need to figure out what we're processing here - if it's a connection attempt, deal with it.  Otherwise, one of
                ' the threads should theoretically be observing it.

                If e.Name.ToUpper.StartsWith("REQUEST-") Then

                    ProcessIncomingConnection(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("NEWLICENSE.") Then

                    ProcessNewLicense(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("WIPELICENSE.") Then

                    WipeLicense(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("VAPORIZE.") Then

                    VmInitializeLicense(e.FullPath)

                ElseIf e.Name.ToUpper.StartsWith("MAXVERSION.") Then

                    LoadMaxVersion(e.FullPath)

                Else

                    ProcessIncomingMessage(e.FullPath)

                End If

            End If
            End SyncLock


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles most messages to the server from the client, anything besides new connections
    ''' </summary>
    ''' <param name="inPath"></param>
    ''' <remarks></remarks>

    Private Sub ProcessIncomingMessage(ByVal inPath As String)

        ' handles incoming messages from already established clients (process incoming connection handles the establishment of connections)

        Try

            If cfgConnections.Length = 1 Then

                Exit Sub

            End If

            Dim strName As String = inPath.ToUpper.Replace(".FWDNCCTS", "")

            Do While strName.Contains("\") Or strName.Contains("/")
                strName = strName.Substring(1)
            Loop

            Dim intFrom As Integer = CInt(strName.Trim)

            Dim strContent As String = My.Computer.FileSystem.ReadAllText(inPath)

            My.Computer.FileSystem.DeleteFile(inPath)

            Dim s() As String = strContent.Split(New Char() {Chr(255)}, StringSplitOptions.RemoveEmptyEntries)

            Select Case s(0)

                Case "PING"

                    ' announce a ping to this connection.  Update the LastCOmm Property of this connection.  

                    For intctr As Integer = 0 To cfgConnections.Length - 1
                        If cfgConnections(intctr).ID = intFrom Then

                            ClientConnectionLog("Ping received #" & intFrom.ToString.Trim)

                            SendAck("PING", cfgConnections(intctr).ID)

                            cfgConnections(intctr).LastComm = Now()
                        End If
                    Next

                Case "DISCONNECT"

                    For intCtr As Integer = 0 To cfgConnections.Length - 1
                        If cfgConnections(intCtr).ID = intFrom Then

                            cfgConnections(intCtr).ID = 0
                            cfgConnections(intCtr).Began = Date.MinValue
                            cfgConnections(intCtr).LastComm = Date.MinValue
                            cfgConnections(intCtr).ComputerName = ""
                            cfgConnections(intCtr).DncUser = ""
                            cfgConnections(intCtr).WindowsUser = ""


                            ClientConnectionLog("Connection ended #" & intFrom.ToString.Trim)

                            WriteClientStatusFile()

                        End If
                    Next


                Case "MASTERRESTART"

                    RaiseEvent MasterRestart()

                Case Else


                    If s(0).StartsWith("COMMANDFOR-") Then

                        SendAck(s(0), intFrom)

                        Dim intIndex As Integer = 0

                        For intctr As Integer = 0 To cfgConnections.Length - 1
                            If cfgConnections(intctr).ID = intFrom Then

                                intIndex = intctr

                                Exit For

                            End If
                        Next

                        Try

                            If stPorts IsNot Nothing Then

                                For intCtr As Integer = 0 To stPorts.Length - 1

                                    If stPorts(intCtr) IsNot Nothing Then

                                        If stPorts(intCtr).Config.Name.ToUpper = s(0).ToUpper.Replace("COMMANDFOR-", "") Then

                                            stPorts(intCtr).ProcessCommand(s(1), intFrom)
                                            Exit For

                                        End If

                                    End If

                                Next

                            End If

                        Catch ex As Exception

                        End Try

                    Else

                        ' Remaining message types all contain SEPARATE verbs - the actual names of the functions called by the client via the client dll can differ from the messages transfered to the server

                        '    Support functions


                        If s(0) = "DELETEPORT" Then


                            For intctr As Integer = 0 To stPorts.Length - 1
                                If stPorts(intctr) IsNot Nothing Then
                                    If stPorts(intctr).Config.Name.ToUpper = s(1).ToUpper Then

                                        Try

                                            stPorts(intctr).Close()

                                            For intctr2 As Integer = 0 To 9
                                                If stPorts(intctr).State = Port.PortStates.Closed Then
                                                    Exit For
                                                End If
                                                Thread.Sleep(500)
                                            Next

                                        Catch ex As Exception

                                        End Try

                                        Try

                                            stPorts(intctr).Halt()

                                        Catch ex As Exception

                                        End Try


                                        Try

                                            stPorts(intctr) = Nothing

                                        Catch ex As Exception

                                        End Try

                                    End If
                                End If
                            Next

                        ElseIf s(0) = "READDIRECTORY" Then

                            ClientConnectionLog("Read directory request " & s(1) & " received from " & intFrom.ToString.Trim & " at " & Now.ToString("HH:mm:ss") & " via thread " & System.Threading.Thread.CurrentThread.Name)

                            Dim strTx As String = ""

                            Try

                                If My.Computer.FileSystem.DirectoryExists(s(1)) Then

                                    Dim sdir() As IO.FileSystemInfo = My.Computer.FileSystem.GetDirectoryInfo(s(1)).GetFileSystemInfos("*.*", IO.SearchOption.TopDirectoryOnly)

                                    If sdir Is Nothing Then
                                        strTx = "EMPTY"
                                        Exit Try
                                    End If

                                    If sdir.Length < 1 Then
                                        strTx = "EMPTY"
                                        Exit Try
                                    End If

                                    For intctr As Integer = 0 To sdir.Length - 1

                                        If (sdir(intctr).Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                                            strTx &= "<" & sdir(intctr).Name & ">" & vbCrLf
                                        Else
                                            strTx &= sdir(intctr).Name & vbCrLf
                                        End If

                                    Next

                                End If

                            Catch ex As Exception

                            End Try

                            ClientConnectionLog("Read directory request response:" & vbCrLf & strTx)

                            Try


                                My.Computer.FileSystem.WriteAllText(stServer.MessagePath & intFrom.ToString.Trim & ".FWDNCDirectory", strTx, False)

                            Catch ex As Exception

                            End Try


                        ElseIf s(0) = "READFTPDIRECTORY" Then

                            Dim objthread As New System.Threading.Thread(AddressOf ReadFtpDirectory)

                            Dim strParam As String = intFrom.ToString.Trim & "|" & s(1)

                            objthread.Start(strParam)

                        ElseIf s(0).StartsWith("READFOCASDIRECTORY") Then

                            Dim strVol As String = "1"

                            If s(0).Length > 18 Then
                                strVol = s(0).Substring(18)
                            End If

                            Dim shrVol As Int16 = 1

                            Try
                                shrVol = CShort(strVol)
                            Catch ex As Exception

                            End Try

                            Dim objthread As New System.Threading.Thread(AddressOf ReadFocasDirectory)

                            Dim strParam As String = intFrom.ToString.Trim & "|" & s(1) & "|" & shrVol.ToString.Trim

                            objthread.Start(strParam)


                        ElseIf s(0) = "RELOADPORT" Then

                            SyncLock PortAssignSL

                                For intctr As Integer = 0 To stPorts.Length - 1
                                    If stPorts(intctr) IsNot Nothing Then
                                        If stPorts(intctr).Config.Name.ToUpper = s(1).ToUpper Then

                                            Try

                                                stPorts(intctr).Close()

                                                For intctr2 As Integer = 0 To 9
                                                    If stPorts(intctr).State = Port.PortStates.Closed Then
                                                        Exit For
                                                    End If
                                                    Thread.Sleep(500)
                                                Next

                                            Catch ex As Exception

                                            End Try

                                            Try
                                                stPorts(intctr).Halt()
                                                Do Until stPorts(intctr).Halted
                                                    Thread.Sleep(100)
                                                Loop

                                            Catch ex As Exception

                                            End Try

                                            Try

                                                stPorts(intctr) = Nothing

                                            Catch ex As Exception

                                            End Try


                                        End If

                                    End If
                                Next

                                Dim fcoll As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(stServer.ConfigPath, FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCConfig")

                                If fcoll IsNot Nothing Then

                                    For Each strFile As String In fcoll
                                        If strFile.Substring(strFile.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1).ToUpper.Replace(".FWDNCCONFIG", "").Trim = s(1).ToUpper.Trim Then
                                            For intctr As Integer = 0 To stPorts.Length - 1
                                                If stPorts(intctr) Is Nothing Then
                                                    InitializePort(intctr, strFile, cfgFtpEnabled)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next

                                End If

                            End SyncLock

                            If cfgFtpEnabled Then

                                LaunchFtpServer()

                            End If

                        End If


                    End If

            End Select


        Catch ex As Exception

        End Try

    End Sub

    Private Sub ReadFocasDirectory(ByVal inParam As Object)

        ' static sub used to read the contents of any indicated directory on the indicated port's machine

        Try

            Dim sparam() As String = inParam.ToString.Trim.Split(New String() {"|"}, StringSplitOptions.None)

            Dim inFrom As Integer = CInt(sparam(0))

            Dim strCnc As String = sparam(1)

            Dim intPort As Int16 = CShort(sparam(2))

            ' if we can find it in the list of active ports, do the directory thing.  Otherwise, fail

            Dim sdir() As String = Nothing

            Try

                Dim intIndex As Integer = -1

                For intctr As Integer = 0 To stPorts.Length - 1

                    If stPorts(intctr) IsNot Nothing Then
                        If stPorts(intctr).Config.Name.ToUpper.Trim = strCnc.ToUpper.Trim Then
                            sdir = stPorts(intctr).RetrieveDirectory(intPort, "")
                            Exit Try
                        End If
                    End If
                Next

            Catch ex As Exception
            End Try

            Try

                If sdir Is Nothing Then

                    My.Computer.FileSystem.WriteAllText(stServer.MessagePath & inFrom.ToString.Trim & ".FWDNCDirectory", "", False)

                Else

                    Array.Sort(sdir)

                    Dim strSdout As String = ""

                    For intctr As Integer = 0 To sdir.Length - 1
                        strSdout &= sdir(intctr) & vbCrLf
                    Next

                    My.Computer.FileSystem.WriteAllText(stServer.MessagePath & inFrom.ToString.Trim & ".FWDNCDirectory", strSdout, False)

                End If

            Catch ex As Exception

            End Try


        Catch ex As Exception
        End Try

    End Sub

    Private Sub ReadFtpDirectory(ByVal inParam As Object)

        ' static sub used to read the contents of any indicated directory on the indicated port

        Try

            Dim sparam() As String = inParam.ToString.Trim.Split(New String() {"|"}, StringSplitOptions.None)

            Dim inFrom As Integer = CInt(sparam(0))

            Dim strCnc As String = sparam(1)

            Dim strOut As String = ""

            Dim intPort As Integer = -1

            For intctr As Integer = 0 To stPorts.Length - 1

                If stPorts(intctr) IsNot Nothing Then
                    If stPorts(intctr).Config.Name.ToUpper.Trim = strCnc.ToUpper.Trim Then
                        intPort = intctr
                        Exit For
                    End If
                End If
            Next

            Dim sdir() As String = stPorts(intPort).RetrieveDirectory(0, "")

            If sdir Is Nothing Then
                sdir = New String() {""}
            End If

            Array.Sort(sdir)

            Dim strSdout As String = ""

            For intctr As Integer = 0 To sdir.Length - 1
                strSdout &= sdir(intctr) & vbCrLf
            Next

            strOut = strSdout

            My.Computer.FileSystem.WriteAllText(stServer.MessagePath & inFrom.ToString.Trim & ".FWDNCDirectory", strOut, False)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles a file transfer in which a new licesnes is to be diffused into this machine - new features,
    ''' new numbers of ports, etc.
    ''' </summary>
    ''' <param name="inPath"></param>
    ''' <remarks></remarks>

    Private Sub ProcessNewLicense(ByVal inPath As String)

        Try

            stLicensing.IncorporateNewLicense(My.Computer.FileSystem.ReadAllText(inPath))

        Catch ex As Exception

        End Try


        Try

            My.Computer.FileSystem.DeleteFile(inPath)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rare functon - called in the event that the user wishes to recreate the license from scratch - does not affect the current license but will exterminate any residual license data from the current installation
    ''' </summary>
    ''' <param name="inPath"></param>
    ''' <remarks></remarks>

    Private Sub WipeLicense(ByVal inPath As String)

        Try
            stLicensing.Wipe()

            Thread.Sleep(100)

            My.Computer.FileSystem.WriteAllText(stServer.ConfigPath & "LICENSESUMMARY.DAT", stLicensing.GenerateItemizedSummary, False)

        Catch ex As Exception
        End Try

        Try
            My.Computer.FileSystem.DeleteFile(inPath)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Called to update the machine fingerprint in the license - used in VM environments with extensive " Copy and Paste" tendencies
    ''' </summary>
    ''' <param name="inPath"></param>
    ''' <remarks></remarks>

    Private Sub VmInitializeLicense(ByVal inPath As String)

        Try

            Dim strDefine As String = My.Computer.FileSystem.ReadAllText(inPath)

            stLicensing.VmInitialize(strDefine)

        Catch ex As Exception

        End Try

        Try

            My.Computer.FileSystem.DeleteFile(inPath)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the maximum software version permitted for remote client connection
    ''' </summary>
    ''' <param name="inPath"></param>
    ''' <remarks></remarks>

    Private Sub LoadMaxVersion(ByVal inPath As String)

        Try

            Dim strConfig As String = My.Computer.FileSystem.ReadAllText(inPath, System.Text.Encoding.ASCII)

            strConfig = DecryptData(strConfig)

            Dim sa() As String = strConfig.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

            Dim intMajor As Integer = CInt(sa(1).Trim)
            Dim intMinior As Integer = CInt(sa(3).Trim)

            Dim strTarg As String = stServer.ServerRoot

            If Not strTarg.EndsWith("\") Then
                strTarg &= "\"
            End If

            strTarg &= "VA.DAT"

            If intMajor > cfgMaxMajorVer Then
                cfgMaxMajorVer = intMajor
                cfgMaxQuarterVer = intMinior
            ElseIf intMajor = cfgMaxMajorVer And intMinior > cfgMaxQuarterVer Then
                cfgMaxQuarterVer = intMinior
            End If

            Dim objRand As New Random

            Dim dbl01 = objRand.NextDouble
            Dim dbl02 = objRand.NextDouble
            Dim dbl03 = objRand.NextDouble
            Dim dbl04 = objRand.NextDouble
            Dim dbl05 = objRand.NextDouble

            Dim strNew As String = dbl01.ToString.Trim & vbCr & cfgMaxMajorVer.ToString.Trim & vbLf & dbl02.ToString.Trim & vbCrLf & cfgMaxQuarterVer.ToString.Trim & vbLf & dbl03.ToString.Trim

            If dbl01 < dbl02 Then
                strNew = vbLf & strNew
            End If

            If dbl02 < dbl03 Then
                strNew = strNew & vbLf
            End If

            If dbl03 < dbl01 Then
                strNew = strNew & vbCr
            End If

            If dbl01 * dbl02 > dbl03 * dbl04 Then
                strNew = strNew & dbl05.ToString.Trim
            End If

            strNew = EncryptData(strNew)

            My.Computer.FileSystem.WriteAllText(strTarg, strNew, False, System.Text.Encoding.ASCII)

        Catch ex As Exception

        End Try

        Try

            My.Computer.FileSystem.DeleteFile(inPath)

        Catch ex As Exception

        End Try

    End Sub


    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()

        Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider

        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)

        Dim hash() As Byte = sha1.ComputeHash(keyBytes)

        ReDim Preserve hash(length - 1)

        Return hash

    End Function


    Private Function EncryptData(ByVal plaintext As String) As String


        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider

        des.Key = TruncateHash("YOUR-VERSION-FILE-KEY", des.KeySize \ 8)
        des.IV = TruncateHash("", des.BlockSize \ 8)


        Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)

        Dim ms As New IO.MemoryStream
        Dim encStream As New System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        encStream.FlushFinalBlock()


        Return Convert.ToBase64String(ms.ToArray)

    End Function


    Private Function DecryptData(ByVal encryptedtext As String) As String


        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider

        des.Key = TruncateHash("YOUR-VERSION-FILE-KEY", des.KeySize \ 8)
        des.IV = TruncateHash("", des.BlockSize \ 8)


        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

        Dim ms As New IO.MemoryStream
        Dim decStream As New System.Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        decStream.FlushFinalBlock()


        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)

    End Function

    ''' <summary>
    ''' Initializes a new port instance in this server
    ''' </summary>
    ''' <param name="inIndex"></param>
    ''' <param name="inName"></param>
    ''' <param name="outFtpServerRequired"></param>
    ''' <remarks></remarks>

    Private Sub InitializePort(ByVal inIndex As Integer, ByVal inName As String, ByRef outFtpServerRequired As Boolean)

        ' Initializes a port instance when supplied with an Index Value, Config Path, and (in return) a Boolean to indicate if an FTP server needs to be launched
        ' because ftp server instances need to talk with the server as a whole and the ftp server requires that all ports be declared at time of initialization

        ' selects which port instance class to ue based on the underlying machine type

        Try

            Dim sa() As String = My.Computer.FileSystem.ReadAllText(inName).Split(New String() {vbCrLf}, StringSplitOptions.None)

            ' clean up the port name provided (this should no longer be neccessary - keep for the moment in case failures are seen in the field)

            Do While (inName.Contains("\") Or inName.Contains("/")) And inName.Length > 1

                inName = inName.Substring(1)

            Loop

            inName = inName.Substring(0, inName.Length - 12)

            ' Initialze the port here

            If sa(1).ToUpper = "STANDARD" Then

                stPorts(inIndex) = New PortSupercomm(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "MOXA_TCP" Then

                stPorts(inIndex) = New PortMoxaTcp(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "QUATECH_TCP" Then

                stPorts(inIndex) = New PortQuatechTcp(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "FTP SERVER" Then

                stPorts(inIndex) = New PortFtpServer(stServer, inName, sa)
                outFtpServerRequired = True

            ElseIf sa(1).ToUpper = "FTP CLIENT" Then

                stPorts(inIndex) = New PortFtpClient(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "UNC" Then

                stPorts(inIndex) = New PortUnc(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "UNC INTERMEDIATE" Then

                stPorts(inIndex) = New PortUncIntermediateThreaded(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "DEMO" Then

                stPorts(inIndex) = New PortRS232Demo(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "FOCAS" Then

                stPorts(inIndex) = New PortFOCAS(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "HEIDENHAIN TCP" Then

                stPorts(inIndex) = New PortHeidenhainTcp(stServer, inName, sa)

            ElseIf sa(1).ToUpper = "DIAGNOSTIC" Then

                stPorts(inIndex) = New PortSupercommDiag(stServer, inName, sa)

            Else

                stPorts(inIndex) = New PortUnknown(stServer, inName, sa)

            End If

            ' always open the port up after initializing

            stPorts(inIndex).Open()

            AddHandler stPorts(inIndex).FileReceived, AddressOf FileReceived

            ' Handler added as of version 10.05.06 for both RS232/TCP varieties - done to assist with dprnt redirection obstacles

            AddHandler stPorts(inIndex).ProcessDprntRedirect, AddressOf ProcessDprntRedirect

        Catch ex As Exception

            ' we are likely to have a port initiazation failure here.  Blank out the array inde given and keep going

            Dim sa(1023) As String

            For intctr As Integer = 0 To sa.Length - 1
                sa(intctr) = ""
            Next

            sa(0) = "0.00"

            stPorts(inIndex) = New PortUnknown(stServer, inName, sa)

        End Try

    End Sub

    Private Sub ClientConnectionLog(ByVal inMessage As String)

    End Sub


    ''' <summary>
    ''' Handles a new connection request from a client, dropped as a request file in the messages folder.  The request is answered with a reply file
    ''' holding either the connection ID or LICENSE-EXCEEDED.
    ''' </summary>
    ''' <param name="inPath">FileName of the newfile</param>
    ''' <remarks></remarks>

    Private Sub ProcessIncomingConnection(ByVal inPath As String)

        ClientConnectionLog("ProcessIncomingConnection Invoked - " & inPath)

        Try

            ' need to take the computer name, windows login entry, and dnc client user entry out of this file if not thre

            Dim strPC As String = ""
            Dim strWin As String = ""
            Dim strUser As String = ""

            Try

                Dim sa() As String = My.Computer.FileSystem.ReadAllText(inPath, System.Text.Encoding.ASCII).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                For intctr As Integer = 0 To sa.Length - 1
                    If sa(intctr).StartsWith("CLIENTPC=") Then

                        Do Until Not sa(intctr).Contains("=")
                            sa(intctr) = sa(intctr).Substring(1)
                        Loop

                        strPC = sa(intctr).Trim

                    ElseIf sa(intctr).StartsWith("WINUSER=") Then

                        Do Until Not sa(intctr).Contains("=")
                            sa(intctr) = sa(intctr).Substring(1)
                        Loop

                        strWin = sa(intctr).Trim
                    ElseIf sa(intctr).StartsWith("DNCUSER=") Then

                        Do Until Not sa(intctr).Contains("=")
                            sa(intctr) = sa(intctr).Substring(1)
                        Loop

                        strUser = sa(intctr).Trim

                    End If
                Next

            Catch ex As Exception
            End Try

            If strPC.Trim = "" Then
                strPC = "UNKNOWN PC"
            End If

            If strWin.Trim = "" Then
                strWin = "UNKNOWN WIN LOGIN"
            End If

            If strUser.Trim = "" Then
                strUser = "UNKNOWN DNC USER"
            End If

            ' short wait, then remove the request file - if the file is not yet accessible we continue to attempt access

            Thread.Sleep(20)

            For intCtr As Integer = 0 To 9

                Try
                    My.Computer.FileSystem.DeleteFile(inPath)
                    Exit For
                Catch ex As Exception
                End Try

                Thread.Sleep(50)

            Next

            Dim strInstanceNumber As String = inPath.ToUpper.Replace(".FWDNCCTS", "").Replace("REQUEST-", "")

            Do While strInstanceNumber.Contains("\") Or strInstanceNumber.Contains("/")
                strInstanceNumber = strInstanceNumber.Substring(1)
            Loop

            Dim intinstancenumber As Integer = CInt(strInstanceNumber.Trim)

            ' first evaluate the slots to clear any expired connections


            For intcxi As Integer = 1 To cfgConnections.Length - 1

                If cfgConnections(intcxi).Began <> Date.MinValue Then

                    If cfgConnections(intcxi).LastComm.AddSeconds(70) < Now() Then

                        ClientConnectionLog("Connection cleansed #" & cfgConnections(intcxi).ID.ToString.Trim)

                        cfgConnections(intcxi).LastComm = Date.MinValue
                        cfgConnections(intcxi).ID = 0
                        cfgConnections(intcxi).Began = Date.MinValue
                        cfgConnections(intcxi).ComputerName = ""
                        cfgConnections(intcxi).DncUser = ""
                        cfgConnections(intcxi).WindowsUser = ""

                        WriteClientStatusFile()


                    End If

                End If


            Next

            If inPath.Contains("99999999") Then

                If cfgWebClientLicensed Then

                    My.Computer.FileSystem.WriteAllText(inPath.Replace(".FWDNCCTS", ".2FWDNCSTC").Replace("REQUEST-", "REPLY-"), intinstancenumber.ToString.Trim, False)

                    cfgConnections(0).Began = Now()
                    cfgConnections(0).LastComm = Now()
                    cfgConnections(0).ID = intinstancenumber

                    cfgConnections(0).ComputerName = "WEBCLIENT"
                    cfgConnections(0).DncUser = "WEBCLIENT"
                    cfgConnections(0).WindowsUser = "WEBCLIENT"

                    ClientConnectionLog("Connection accepted #" & intinstancenumber.ToString.Trim)

                    WriteClientStatusFile()

                Else

                    My.Computer.FileSystem.WriteAllText(inPath.Replace(".FWDNCCTS", ".2FWDNCSTC").Replace("REQUEST-", "REPLY-"), "LICENSE-EXCEEDED", False)

                End If

                Exit Sub

            End If

            If cfgConnections.Length = 1 Then

                ClientConnectionLog("License Exceeded #" & intinstancenumber.ToString.Trim)

                My.Computer.FileSystem.WriteAllText(inPath.Replace(".FWDNCCTS", ".2FWDNCSTC").Replace("REQUEST-", "REPLY-"), "LICENSE-EXCEEDED", False)

                Exit Sub

            End If

            For intcxi As Integer = 1 To cfgConnections.Length - 1

                If cfgConnections(intcxi).Began = Date.MinValue Then

                    ' established empty place in connections slot - just write the file and declare us open for business.  Otherwise we're full up - but give it a try

                    For intTries As Integer = 0 To 9

                        Try

                            My.Computer.FileSystem.WriteAllText(inPath.Replace(".FWDNCCTS", ".2FWDNCSTC").Replace("REQUEST-", "REPLY-"), intinstancenumber.ToString.Trim, False)

                            cfgConnections(intcxi).Began = Now()
                            cfgConnections(intcxi).LastComm = Now()
                            cfgConnections(intcxi).ID = intinstancenumber
                            cfgConnections(intcxi).DncUser = strUser
                            cfgConnections(intcxi).ComputerName = strPC
                            cfgConnections(intcxi).WindowsUser = strWin

                            ClientConnectionLog("Connection accepted #" & intinstancenumber.ToString.Trim & " (" & strPC & ";" & strWin & ")")

                            WriteClientStatusFile()

                            Exit Sub

                        Catch ex As Exception
                        End Try

                        System.Threading.Thread.Sleep(100)

                    Next

                End If

            Next

            ClientConnectionLog("License Exceeded #" & intinstancenumber.ToString.Trim)

            My.Computer.FileSystem.WriteAllText(inPath.Replace(".FWDNCCTS", ".2FWDNCSTC").Replace("REQUEST-", "REPLY-"), "LICENSE-EXCEEDED", False)
            Exit Sub


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Handles the sending of an acknoweldgement event in response to client function calls which can take significant amounts of time
    ''' or fail  (such as disconnection, directory retrieval and DPRNT)
    ''' </summary>
    ''' <param name="inMessageType">Message type which is being acknowledged - must be identical</param>
    ''' <param name="inID">Numeric ID of the client making the call</param>
    ''' <remarks></remarks>

    Private Sub SendAck(ByVal inMessageType As String, ByVal inID As Integer)

        Try

            My.Computer.FileSystem.WriteAllText(stServer.MessagePath & inID.ToString.Trim & "-ACK.FWDNCSTC", inMessageType & Chr(255) & "Acknowledge", False)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub FSW1_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW1.Deleted

    End Sub


    Private Sub SendEmail(ByVal inRecipients As String, ByVal inSubject As String, ByVal inBody As String)

        ' basically just buffers the sending of an email out to a shared function call

        Dim strServer As String = ""
        Dim intPort As Integer = 25

        Dim strFrom As String = ""
        Dim strPassword As String = ""

        Dim strUser As String = ""
        Dim blnUseSsl As Boolean = False

        Try

            strServer = stServer.SystemConfig.SmtpServer
            intPort = stServer.SystemConfig.SmtpTcpPort
            strFrom = stServer.SystemConfig.SmtpReturnAddress
            strPassword = stServer.SystemConfig.SmtpPassword
            strUser = stServer.SystemConfig.SmtpUser
            blnUseSsl = stServer.SystemConfig.SmtpUseEncryption


            If strServer = "" Or strFrom = "" Then
                Exit Sub
            End If

            Dim objClient As New Net.Mail.SmtpClient(strServer, intPort)
            objClient.EnableSsl = blnUseSsl

            If strUser IsNot Nothing AndAlso strPassword IsNot Nothing AndAlso strUser.Length > 0 And strPassword.Length > 0 Then
                objClient.Credentials = New Net.NetworkCredential(strUser, strPassword)
            End If

            Dim objMessage As New Net.Mail.MailMessage(strFrom, inRecipients.Replace(";", ","), inSubject, inBody)

            objClient.Send(objMessage)

            objMessage.Dispose()
            objClient.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub FileReceived(ByVal outCnc As String, ByVal outFilePath As String, ByVal outRecipients As String)

        ' handles the receipt of a local filepath to a recently transferred file, recipients, and originating cnc

        ' no implementation in this function at this time

    End Sub


    Private Sub ProcessDprntRedirect(ByVal outCnc As String, ByVal outCommand As String)

        Try

            For intctr As Integer = 0 To stPorts.Length - 1

                If stPorts(intctr) IsNot Nothing AndAlso stPorts(intctr).Config.Name.ToUpper.Trim = outCnc.ToUpper.Trim Then
                    stPorts(intctr).ProcessDPRNT(outCommand, False)
                    Exit Sub
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Detects the existence of the FTP server daemon and launches it if it is not found.  Used to initialize an ftp server for the first time
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared Sub LaunchFtpServer()

        KillFtpServer()

        Try

            ' A path that joins with "\" would give mono the wrong folder for the program's own dlls.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ValnoNia FTP Server.exe") Then
                Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "ValnoNia FTP Server.exe"))
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Detects the existence of the ftp server daemon and terminates it if it exists - usually called by launchftpserver to ensure that the daemon is not already running before launching it
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared Sub KillFtpServer()

        Try

            For Each objprocess As Process In Process.GetProcesses()

                If IsFtpServerProcess(objprocess) Then

                    objprocess.Kill()

                    System.Threading.Thread.Sleep(500)

                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' True for a process of the FTP server program: under Mono the process is mono's, so its command line names the exe.
    ''' </summary>
    Friend Shared Function IsFtpServerProcess(ByVal inProcess As Process) As Boolean
        ' A process that ends while it is looked at is none (the callers' loops go on).
        Try
            Return inProcess.ProcessName.ToLower.Contains("valnonia ftp server") OrElse (inProcess.ProcessName.StartsWith("mono") AndAlso IO.File.Exists("/proc/" & inProcess.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & inProcess.Id & "/cmdline").Contains("ValnoNia FTP Server.exe"))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub FtpCheckup()

        ' if the ftp enabled config item is set TRUE and the ftp thread is not running, enable it

        If cfgFtpEnabled Then

            Static lastRun As Date = Now

            If lastRun.AddMinutes(5) <= Now() Then

                lastRun = Now()

                Try

                    For Each objprocess As Process In Process.GetProcesses()

                        If IsFtpServerProcess(objprocess) Then
                            Exit Sub
                        End If
                    Next

                    If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ValnoNia FTP Server.exe") Then
                        Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "ValnoNia FTP Server.exe"))
                    End If

                Catch ex As Exception
                End Try

            End If

        End If

    End Sub

    Friend Structure ServerInfoStruct

        Public Sub New(ByVal inServerRoot As String, ByVal inServerVersion As Decimal)

            If Not inServerRoot.EndsWith("\") Then
                inServerRoot &= "\"
            End If

            Me.ServerRoot = inServerRoot

            MessagePath = ServerRoot & "SHARED\MESSAGES\"
            QueuePath = ServerRoot & "SHARED\QUEUES\"
            ConfigPath = ServerRoot & "SHARED\CONFIGURATIONS\"
            DemoConfigPath = ServerRoot & "SHARED\DEMOCONFIGS\"


            SystemConfig = New EvdeVan.SystemConfig(ConfigPath)

            Try


                If Not My.Computer.FileSystem.DirectoryExists(ServerRoot & "SHARED") Then
                    My.Computer.FileSystem.CreateDirectory(ServerRoot & "SHARED")
                End If

                If Not My.Computer.FileSystem.DirectoryExists(ServerRoot & "SHARED\MESSAGES") Then
                    My.Computer.FileSystem.CreateDirectory(ServerRoot & "SHARED\MESSAGES")
                End If

                If Not My.Computer.FileSystem.DirectoryExists(ServerRoot & "SHARED\CONFIGURATIONS") Then
                    My.Computer.FileSystem.CreateDirectory(ServerRoot & "SHARED\CONFIGURATIONS")
                End If

                If Not My.Computer.FileSystem.DirectoryExists(ServerRoot & "SHARED\QUEUES") Then
                    My.Computer.FileSystem.CreateDirectory(ServerRoot & "SHARED\QUEUES")
                End If

                If Not My.Computer.FileSystem.DirectoryExists(ServerRoot & "SHARED\HOLDING") Then
                    My.Computer.FileSystem.CreateDirectory(ServerRoot & "SHARED\HOLDING")
                End If

                If Not My.Computer.FileSystem.DirectoryExists(DemoConfigPath) Then
                    My.Computer.FileSystem.CreateDirectory(DemoConfigPath)
                End If

                My.Computer.FileSystem.WriteAllText(ServerRoot & "SHARED\SERVER.FWDNCSERVER", "ValnoNia DNC " & Version & vbCrLf, False)


            Catch ex As Exception

            End Try

            ' attempt to init the monitoring db ref if possible

            Try

                If My.Computer.FileSystem.FileExists(ServerRoot & "SHARED\CONFIGURATIONS\Monitoring.DAT") Then

                    Dim strMonPath As String = My.Computer.FileSystem.ReadAllText(ServerRoot & "SHARED\CONFIGURATIONS\Monitoring.DAT").Replace(vbCr, "").Replace(vbLf, "").Trim

                    If strMonPath = "" Then
                        MonitoringDBSoap = Nothing
                        MonitoringDBSoapConfigs = Nothing
                    Else

                        MonitoringDBSoap = New AlviNixAPI.DataAccess
                        MonitoringDBSoapConfigs = New AlviNixAPIConfigs.Configurations

                        Dim blnUseSecure As Boolean = False

                        If strMonPath.ToLower.StartsWith("https://") Then

                            blnUseSecure = True
                            strMonPath = strMonPath.Substring(8)

                        ElseIf strMonPath.ToLower.StartsWith("http://") Then

                            strMonPath = strMonPath.Substring(7)

                        End If

                        If strMonPath.Contains("/") Then
                            strMonPath = strMonPath.Substring(0, strMonPath.IndexOf("/"))
                        End If

                        If blnUseSecure Then
                            MonitoringDBSoap.Url = "https://" & strMonPath & "/interface/v3/dataaccess.asmx"
                            MonitoringDBSoapConfigs.Url = "https://" & strMonPath & "/interface/v3/configurations.asmx"
                        Else
                            MonitoringDBSoap.Url = "http://" & strMonPath & "/interface/v3/dataaccess.asmx"
                            MonitoringDBSoapConfigs.Url = "http://" & strMonPath & "/interface/v3/configurations.asmx"
                        End If


                        LogServerStart("Monitoring URL: " & MonitoringDBSoap.Url)

                        cfgMonitoringServer = strMonPath

                    End If

                End If

            Catch ex As Exception
                MonitoringDBSoap = Nothing

            End Try

            Try
                SystemConfig = New EvdeVan.SystemConfig(ConfigPath)
            Catch ex As Exception
            End Try

        End Sub

        Public ServerRoot As String
        Public MessagePath As String
        Public QueuePath As String
        Public ConfigPath As String
        Public DemoConfigPath As String

        Public MonitoringDBSoap As AlviNixAPI.DataAccess
        Public MonitoringDBSoapConfigs As AlviNixAPIConfigs.Configurations

        Public SystemConfig As EvdeVan.SystemConfig

    End Structure

    ''' <summary>
    ''' Provides a repository for the paths and services used by this server
    ''' </summary>
    ''' <remarks></remarks>

    Friend Shared stServer As ServerInfoStruct

    Friend Shared Sub LogServerStart(ByVal inMessage As String, Optional ByVal inClear As Boolean = False)

        Try

            If Not inClear Then

                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\serverstart.log", Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & inMessage & vbCrLf, True)

            Else

                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\serverstart.log", Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & inMessage & vbCrLf, False)

            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
