' Abstract base for one CNC communication port; concrete subclasses supply the open, close, reset,
' terminal and queue-change behavior. The constructor builds the port's config and queue objects
' and claims licenses from shared counters on Main: a port license first, then, depending on port
' type and monitoring mode, a monitoring license. Files dropped in the auto-queue directory are
' noticed by a FileSystemWatcher, and AutoQueueCheck hands each one to AutoQueue before recreating
' the watcher. After a file arrives, RaiseRxEvent raises FileReceived, can queue a confirmation
' program at the front of the queue, and can email recipients. A shared helper runs a network
' initialization batch file on a background thread, no sooner than three minutes after the
' previous run finished.
Option Explicit On
Imports System.IO
Imports System.Threading
Imports EvdeVan
Partial Friend MustInherit Class Port

#Region "     + PORT TYPE SUB-CLASSES: DECLARATIONS"


#Region "    MONITORING AND CONFIGURATION CODE"
    Protected Const cfgReleaseType As Main.ReleaseTypes = Main.ReleaseTypes.Release

    Protected stQueueThreadLaunched As Boolean = False

    Protected ServerInfo As Main.ServerInfoStruct
    Protected Friend Config As ConfigFunctions
    Protected WithEvents Queue As QueueFunctions

    Protected stAborting As Boolean = False

    Protected stTerminalConnection As Long = 0

    Protected stPortState As PortStates = PortStates.Closed
    Protected stPortEnabled As Boolean = False
    Protected stPortMonitoringEnabled As Boolean = False
    Protected stPortMonitoringNoStart As Boolean = False
    Dim stLastFailedCalledFile As String = ""
    Protected stHaasDisabledUntil As Date = Nothing

#End Region
#End Region

#Region "NET DPRNT AND TCP ROUTER HANDLERS"
    Dim stTcpDprntHandler As PortNetDprntExtension
#End Region

#Region "    SERVER<->CNC: COMMUNICATIONS CONTROL"

#Region "     + FILE RECEIVE/RECEIVED EVENT"

    Friend Event FileReceived As FileReceivedEventHandler

#End Region


#End Region

    Protected WithEvents AutoQueueWatcher As FileSystemWatcher

    Protected WorkThread As Thread
    Private QueueChangedThread As Thread
    Private stQueueChanged As Boolean = False
    Private stQueueThreadLock As New Object
    Private stAutoQueueLock As New Object
    Private stLastQueueCheck As Date = Now
    Friend stPendingStatus As StatusFileStruct = New StatusFileStruct(Nothing, Nothing)
    ''' <summary>
    ''' Created with a 1 ms interval; a System.Timers.Timer does not fire until it is enabled.
    ''' </summary>
    Private WithEvents TxTimer As System.Timers.Timer = New System.Timers.Timer(1)
    Private stTxBuffer2 As String = ""
    Private WithEvents EventsForm2 As System.Windows.Forms.Form = New System.Windows.Forms.Form
    ''' <summary>
    ''' ASCII control codes: 17 is DC1, used as XON in software flow control, and 4 is
    ''' end-of-transmission.
    ''' </summary>
    Friend Const XON As Integer = 17
    Friend Const CMT_EOT As Integer = 4


    ''' <summary>
    ''' Shared lock objects are common to every port instance in the process, not per port.
    ''' </summary>
    Friend Shared SimulSL As Object = New Object
    Friend Shared SendSL As Object = New Object
    ''' <summary>
    ''' Starts at MinValue so the first InitializeNet call always passes the three-minute check.
    ''' </summary>
    Private Shared stInitializeNetCompleted As Date = Date.MinValue
    Private Shared InitializeNetSL As Object = New Object

    Public MustOverride ReadOnly Property Type As ConfigFunctions.PortTypes
    Public MustOverride Sub Open()
    Public MustOverride Sub Close()
    Public MustOverride Sub Reset()
    Public MustOverride Function Terminal() As Boolean
    Public MustOverride Sub TerminalEnd()
    Protected MustOverride Sub QueueChanged2()
    Public MustOverride Sub ReloadConfig()

    Friend Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray() As String)
        ' Runs before ServerInfo and Config are assigned, so it executes while those fields are
        ' still unset.
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        ' stAborting starts False, so this exits only if something set it during the status update
        ' above.
        If stAborting Then Exit Sub
        ServerInfo = inServerInfo
        Config = New ConfigFunctions(ServerInfo.ConfigPath, inCncName, inConfigArray)
        Queue = New QueueFunctions(ServerInfo.ServerRoot & "SHARED\", inCncName)
        Queue.FSWInitialize()
        ' Port licenses are handed out in construction order. With 3 licensed and 3 used, a fourth
        ' port stays disabled and gets no DPRNT handler.
        If Main.cfgPortsLicensed > Main.cfgPortsUsed Then
            Main.cfgPortsUsed = Main.cfgPortsUsed + 1
            stPortEnabled = True
            stTcpDprntHandler = New PortNetDprntExtension(Config)
        End If
        ' A Standard port doing DPRNT monitoring without a start command is flagged here. That
        ' flag lets it into monitoring below even when every monitoring license is taken.
        If Config.PortType = ConfigFunctions.PortTypes.Standard And Config.MonitoringType = ConfigFunctions.MonitoringTypes.Dprnt And Config.DprntStartCommand.Length < 1 Then
            stPortMonitoringNoStart = True
        End If
        If Main.cfgMonitoringPortsLicensed > Main.cfgMonitoringPortsUsed Or stPortMonitoringNoStart Then
            If Config.MonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                ' The listed port types, and DPRNT without a start command, get monitoring without
                ' using up a license; every other case increments the shared monitoring count.
                Select Case Config.PortType
                    Case ConfigFunctions.PortTypes.TcpClient, ConfigFunctions.PortTypes.HaasNet, ConfigFunctions.PortTypes.FileShare, ConfigFunctions.PortTypes.FTP_Client, ConfigFunctions.PortTypes.TcpServer, ConfigFunctions.PortTypes.Telnet, ConfigFunctions.PortTypes.Sftp, ConfigFunctions.PortTypes.Disabled
                        Main.LogServerStart("Do not consume monitoring license (port type) :" & inCncName, False)
                    Case Else
                        If Config.MonitoringType = ConfigFunctions.MonitoringTypes.Dprnt And Config.DprntStartCommand.Length < 1 Then
                            Main.LogServerStart("Do not consume monitoring license (DPRNT excluded) :" & inCncName, False)
                        Else
                            Main.cfgMonitoringPortsUsed = Main.cfgMonitoringPortsUsed + 1
                            Main.LogServerStart("Consume monitoring license :" & inCncName, False)
                        End If
                End Select
                ' Monitoring is enabled for any non-disabled monitoring type that reaches here,
                ' whether or not a license was consumed.
                stPortMonitoringEnabled = True
                MonitoringValidatePort()
                Exit Sub
            End If
        Else
            ' Reached only when monitoring licenses are exhausted and the port is not the DPRNT
            ' no-start case; monitoring then stays disabled.
            Main.LogServerStart("Monitoring licenses all occupied :" & inCncName, False)
        End If
    End Sub

    ''' <summary>
    ''' Overridable hook that does nothing in the base class.
    ''' </summary>
    Protected Overridable Sub ManualRxReset()
    End Sub

    ''' <summary>
    ''' Deletes every file in the auto-queue directory. A file that stays locked after all retries
    ''' is left behind, and every error is swallowed.
    ''' </summary>
    Protected Friend Sub AutoQueueFlush()
        Try
            If Config.AutoQueueDirectory.Length < 1 Then Exit Sub
            If My.Computer.FileSystem.DirectoryExists(Config.AutoQueueDirectory) Then
                Dim MyFiles As ObjectModel.ReadOnlyCollection(Of String)
                MyFiles = My.Computer.FileSystem.GetFiles(Config.AutoQueueDirectory)
                Dim StartNow As Boolean = True
                For Each instance As String In MyFiles
                    Try
                        ' A 50 ms pause separates each file after the first.
                        If Not StartNow Then Thread.Sleep(50)
                        ' Up to 20 attempts with waits of 10, 20 … 200 ms, so one stubborn file
                        ' can add about 2.1 seconds.
                        For i As Integer = 1 To 20
                            Try
                                My.Computer.FileSystem.DeleteFile(instance)
                                Exit For
                            Catch ex As Exception
                                Thread.Sleep(i * 10)
                            End Try
                        Next
                        StartNow = False
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only licensed ports watch the directory. The old watcher is always disposed first; a new one
    ''' is created only if the directory exists, otherwise the field is left as Nothing.
    ''' </summary>
    Protected Friend Sub AutoQueueInitialize()
        If stPortEnabled = False Then Exit Sub
        Try
            If My.Computer.FileSystem.DirectoryExists(Config.AutoQueueDirectory) Then
                Try
                    If AutoQueueWatcher IsNot Nothing Then
                        AutoQueueWatcher.EnableRaisingEvents = False
                        AutoQueueWatcher.Dispose()
                        Thread.Sleep(100)
                        AutoQueueWatcher = Nothing
                    End If
                Catch ex As Exception
                End Try
                AutoQueueWatcher = New FileSystemWatcher(Config.AutoQueueDirectory)
                ' Watching starts only once this flag is set.
                AutoQueueWatcher.EnableRaisingEvents = True
            Else
                Try
                    If AutoQueueWatcher IsNot Nothing Then
                        AutoQueueWatcher.EnableRaisingEvents = False
                        AutoQueueWatcher.Dispose()
                        Thread.Sleep(100)
                    End If
                Catch ex As Exception
                End Try
                AutoQueueWatcher = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Queues every file currently in the auto-queue directory, then rebuilds the watcher.
    ''' </summary>
    Friend Sub AutoQueueCheck()
        Try

            If Config.AutoQueueDirectory.Length < 1 Then Exit Sub
            Dim MyFiles As ObjectModel.ReadOnlyCollection(Of String)
            ' GetFiles throws if the directory is missing; the catch then ends the check silently
            ' without recreating the watcher.
            MyFiles = My.Computer.FileSystem.GetFiles(Config.AutoQueueDirectory)
            ' With no files, the method returns before the watcher is torn down and rebuilt.
            If MyFiles.Count < 1 Then Exit Sub
            Dim sFilename As String
            For Each instance As String In MyFiles
                ' This keeps only the text after the last backslash or slash. A path with neither is
                ' passed through whole.
                sFilename = instance.Substring(instance.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                AutoQueue(sFilename, instance)
            Next
            ' The watcher is disposed and recreated after queuing, so it restarts from a fresh
            ' state.
            AutoQueueDecomission()
            AutoQueueInitialize()
        Catch ex As Exception
        End Try
    End Sub
    Protected Friend Sub AutoQueueDecomission()
        Try
            If AutoQueueWatcher IsNot Nothing Then
                AutoQueueWatcher.EnableRaisingEvents = False
                AutoQueueWatcher.Dispose()
                Thread.Sleep(100)
            End If
            AutoQueueWatcher = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the batch run at most once per window. Setting MaxValue inside the lock makes
    ''' concurrent callers exit while a run is in progress. Example: a run finishing at 10:00 blocks
    ''' a call at 10:02, and a call at 10:04 starts a new one.
    ''' </summary>
    Protected Friend Shared Sub InitializeNet()
        SyncLock InitializeNetSL
            If stInitializeNetCompleted > Now.AddMinutes(-3) Then Exit Sub
            stInitializeNetCompleted = Date.MaxValue
        End SyncLock
        Dim InitializeNet2Thread As New Threading.Thread(AddressOf InitializeNet2)
        InitializeNet2Thread.Start()
    End Sub
    ''' <summary>
    ''' Runs the batch file hidden and waits for it to exit. The timestamp is set afterwards even
    ''' when the file is missing or fails, so such attempts still count as a run.
    ''' </summary>
    Private Shared Sub InitializeNet2()

        Try
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\initializenet.bat") Then
                Using InitializeNetProcess As New Process
                    InitializeNetProcess.StartInfo.FileName = My.Application.Info.DirectoryPath & "\initializenet.bat"
                    InitializeNetProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    InitializeNetProcess.Start()
                    InitializeNetProcess.WaitForExit()
                End Using
            End If
        Catch ex As Exception
        End Try
        stInitializeNetCompleted = Now
    End Sub
    ''' <summary>
    ''' Handles issuing of file received alerts and responses via the socket and/or storing responses in the incoming messages folder.
    ''' </summary>
    ''' <param name="inFilename"></param>
    ''' <remarks></remarks>
    Protected Friend Sub RaiseRxEvent(ByVal inFilename As String)

        ' Handlers run synchronously before the confirmation and email steps.
        RaiseEvent FileReceived(Config.Name, inFilename, Config.ReceiveNotificationRecipient)

        'Get file echo 
        Try
            If Config.ReceiveConfirmationProgramId.Length > 0 Then
                Dim sFileText As String = My.Computer.FileSystem.ReadAllText(inFilename)
                ' Character count of the whole decoded text, taken before trimming, and reported
                ' in the confirmation as BYTES.
                Dim iLength As Integer = sFileText.Length
                ' If a % appears within the first third, everything up to and including the first
                ' % is dropped. Example: 300 characters with % at index 1 (below 100) loses 2
                ' characters.
                If sFileText.Contains("%") AndAlso sFileText.IndexOf("%") < (sFileText.Length / 3) Then
                    Do
                        If sFileText.StartsWith("%") Then
                            sFileText = sFileText.Substring(1)
                            Exit Do
                        Else
                            sFileText = sFileText.Substring(1)
                        End If
                    Loop
                End If
                Dim sEcho As String
                ' Only text from index 128 onward is kept when the remainder is longer than 128
                ' characters.
                If sFileText.Length > 128 Then
                    sEcho = sFileText.Substring(128, sFileText.Length - 128)
                Else
                    sEcho = sFileText
                End If
                sFileText = ""

                ' These loops cut the echo down to the last non-empty line before the first %.
                ' Example: "N10 G0" CR LF "N20 M30" CR LF "%" becomes "N20 M30". An empty echo
                ' stops every loop.
                Do Until Not sEcho.Contains("%")
                    sEcho = sEcho.Substring(0, sEcho.Length - 1)
                Loop
                Do Until Not (sEcho.EndsWith(" ") Or sEcho.EndsWith(vbCr) Or sEcho.EndsWith(vbLf))
                    sEcho = sEcho.Substring(0, sEcho.Length - 1)
                Loop
                Do Until Not sEcho.Contains(vbLf)
                    sEcho = sEcho.Substring(1)
                Loop
                Do Until Not sEcho.Contains(vbCr)
                    sEcho = sEcho.Substring(1)
                Loop

                Dim sFullEcho As String = Config.ReceiveConfirmationProgramId & vbCrLf & "(FILE CONFIRMATION)" & vbCrLf & "(DELETE AFTER READING)" & vbCrLf & vbCrLf & "(FILE RECEIVED: " & inFilename.Replace("(", "*OP*").Replace(")", "*CP*").Replace("\", "/") & ")" & vbCrLf & "(DATE + TIME: " & Now.ToString("yyyy-MM-dd HH-mm-ss") & ")" & vbCrLf & "(FILE LENGTH: " & iLength.ToString.Trim & " BYTES)" & vbCrLf & vbCrLf & "(LAST LINE RECEIVED: " & sEcho & ")" & vbCrLf
                ' Each port has one confirmation file name, and it is overwritten on every
                ' receive.
                My.Computer.FileSystem.WriteAllText(ServerInfo.ServerRoot & "\SHARED\HOLDING\" & Config.Name & "-FileConfirmation.FWDNCAutoQueue", sFullEcho, False)
                ' Goes to the front so the confirmation is sent before anything already waiting.
                Queue.Add(New QueueFunctions.QueueListItem(ServerInfo.ServerRoot & "\SHARED\HOLDING\" & Config.Name & "-FileConfirmation.FWDNCAutoQueue", EvdeVan.QueueFunctions.QueueListItem.QueueTypes.AutoQueue, 0, 1), QueueFunctions.QueueListItem.QueueLocationTypes.Front)
            End If
        Catch ex As Exception
        End Try

        'Transmit warning/notifications
        Dim tmpSmtpClient As Net.Mail.SmtpClient = Nothing
        ' Both objects start as Nothing so the catch disposes only what was actually created.
        Dim tpmSmtpMessage As Net.Mail.MailMessage = Nothing
        Try
            ' Any missing SMTP setting or recipient ends the method silently, with no log entry.
            If Config.ReceiveNotificationRecipient.Trim = "" Then Exit Sub
            If ServerInfo.SystemConfig.SmtpServer.Trim = "" Then Exit Sub
            If ServerInfo.SystemConfig.SmtpTcpPort < 1 Then Exit Sub
            If ServerInfo.SystemConfig.SmtpReturnAddress.Trim = "" Then Exit Sub
            tmpSmtpClient = New Net.Mail.SmtpClient(ServerInfo.SystemConfig.SmtpServer, ServerInfo.SystemConfig.SmtpTcpPort)
            ' Timeout is in milliseconds and applies to the synchronous Send below.
            tmpSmtpClient.Timeout = 2000
            tmpSmtpClient.EnableSsl = ServerInfo.SystemConfig.SmtpUseEncryption
            ' Credentials are set only when both user and password are non-empty.
            If ServerInfo.SystemConfig.SmtpUser.Length > 0 And ServerInfo.SystemConfig.SmtpPassword.Length > 0 Then tmpSmtpClient.Credentials = New System.Net.NetworkCredential(ServerInfo.SystemConfig.SmtpUser, ServerInfo.SystemConfig.SmtpPassword)

            tpmSmtpMessage = New Net.Mail.MailMessage

            tpmSmtpMessage.From = New System.Net.Mail.MailAddress(ServerInfo.SystemConfig.SmtpReturnAddress)
            tpmSmtpMessage.Subject = "ValnoNia DNC received file """ & inFilename & """ from  " & Config.Name
            tpmSmtpMessage.Body = "ValnoNia DNC received file """ & inFilename & """ from  " & Config.Name & " at " & Now.ToString("yyyy-MM-dd HH:mm:ss")

            ' Recipients may be separated by CR, LF, semicolon or comma, and empty pieces are
            ' dropped. Two names split by ";" and a newline give two entries.
            Dim Recipients() As String = Config.ReceiveNotificationRecipient.Split(New String() {vbCr, vbLf, ";", ","}, StringSplitOptions.RemoveEmptyEntries)
            If Recipients Is Nothing Then Exit Sub
            For i As Integer = 0 To Recipients.Length - 1
                ' A malformed address throws here, and then nothing is sent.
                tpmSmtpMessage.To.Add(New System.Net.Mail.MailAddress(Recipients(i).Trim))
            Next
            tmpSmtpClient.Send(tpmSmtpMessage)
            Me.AddLogEntry("File receive email notification sent to: " & Config.ReceiveNotificationRecipient)
            tmpSmtpClient.Dispose()
            tpmSmtpMessage.Dispose()
            tmpSmtpClient = Nothing
            tpmSmtpMessage = Nothing
        Catch ex As Exception
            ' Logs the failure and disposes whatever was created. Exceptions from the confirmation
            ' step are swallowed separately above, so they never reach here.
            Me.AddLogEntry("Unable to send email to " & Config.ReceiveNotificationRecipient & " because of: " & ex.Message)
            If tmpSmtpClient IsNot Nothing Then tmpSmtpClient.Dispose()
            If tpmSmtpMessage IsNot Nothing Then tpmSmtpMessage.Dispose()
        End Try
    End Sub

End Class
