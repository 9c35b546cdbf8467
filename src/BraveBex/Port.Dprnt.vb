Imports System.Threading
Imports BraveBex.Main
Imports BraveBex.AlviNixAPI
Imports EvdeVan.GlobalVariables
Imports System.IO

Partial Friend MustInherit Class Port

#Region "State Variables"

#End Region 'State Variables

#Region "Redirection Support"

    ''' <summary>
    ''' Handlers receive the target machine name first and the raw DPRNT line second, and they are
    ''' the only consumers of lines that ProcessDPRNT forwards instead of handling here.
    ''' </summary>
    Public Event ProcessDprntRedirect As ProcessDprntRedirectEventHandler

    ''' <summary>
    ''' Derived classes and ProcessDPRNT use this to raise the event, since VB only lets the
    ''' declaring class raise it directly.
    ''' </summary>
    Protected Sub RaiseRedirectionEvent(inCnc As String, inCommand As String)
        RaiseEvent ProcessDprntRedirect(inCnc, inCommand)
    End Sub

#End Region 'Redirection Support

#Region "DPRNT Support"

    'return true if any important line (not an empty line) was processed
    Friend Function ProcessDPRNT(inString As String, inMonitoringOnly As Boolean) As Boolean

        ' As a Static local this keeps its value between calls. It is read from
        ' Config.RedirectDefault once, on the first call, and after that only the redirect command
        ' further down changes it. A later config reload therefore does not reset the current
        ' redirect target.
        Static tmpRedirectTo As String = Config.RedirectDefault.Trim
        ' Each matching branch below reads this as the text that follows its command. It starts
        ' empty on every call.
        Dim tmpVariableString As String = ""

        ' While a redirect target is set, lines are forwarded instead of processed. A line holding
        ' the redirect command itself is never forwarded, so it can still change or clear the
        ' target. If the target equals this port's own name (trimmed, case-insensitive), nothing
        ' is forwarded and the line is processed here.
        If tmpRedirectTo <> "" And inString.Contains(Config.RedirectCommand) = False Then
            If tmpRedirectTo.ToUpper.Trim <> Config.Name.ToUpper.Trim Then
                RaiseRedirectionEvent(tmpRedirectTo, inString)
                ' A forwarded line counts as important and gets no further processing on this
                ' port, not even the ignore check.
                Return True
            End If
        End If


        ' The branches are tried in order and only the first match runs, so an earlier command
        ' wins when one line fits several. The ignore command is checked first so it can mask any
        ' other command.
        If (ReceiveProcessMatch(inString, Config.RemoteCommandToIgnore, tmpVariableString) = True) Then
            AddLogEntry("Ignored command " & Config.RemoteCommandToIgnore & " received in line: " & inString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, "&HE:", tmpVariableString) = True And inMonitoringOnly = False) Then
            inString = ""
            Return True

        ElseIf (ReceiveProcessMatch(inString, Config.DprntAlarmCommand, tmpVariableString) = True) Then
            ' The alarm line is only logged. No monitoring status is changed here.
            AddLogEntry("DPRNT alarm command " & Config.DprntAlarmCommand & " received in line: " & inString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntBatchNameCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT batch name command " & Config.DprntBatchNameCommand & " received in line: " & inString)
            ' The text after the command is passed as-is, without trimming.
            MonitoringSetBatchName(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntBatchQtyCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT batch quantity command " & Config.DprntBatchQtyCommand & " received in line: " & inString)
            ' CInt rounds, so a value of "12.6" sets 13. Text that is not numeric raises an error
            ' that is swallowed: the line is still logged and counted as handled, but no quantity
            ' is set.
            Try
                MonitoringSetBatchQty(CInt(tmpVariableString.Trim))
            Catch ex As Exception
            End Try
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustDoubleCommand, tmpVariableString) = True) Then
            ' The custom double command is logged and consumed but not forwarded to monitoring.
            AddLogEntry("DPRNT custom double command " & Config.DprntCustDoubleCommand & " received in line: " & inString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustNumberCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom number command " & Config.DprntCustNumberCommand & " received in line: " & inString)
            ' The custom number is sent as text, not converted, so no parse failure can happen
            ' here.
            MonitoringSetCustomNumber(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText1Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 1 command " & Config.DprntCustText1Command & " received in line: " & inString)
            MonitoringSetCustomText1(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText2Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 2 command " & Config.DprntCustText2Command & " received in line: " & inString)
            MonitoringSetCustomText2(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText3Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText3Command & " received in line: " & inString)
            MonitoringSetCustomText3(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText4Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 4 command " & Config.DprntCustText4Command & " received in line: " & inString)
            MonitoringSetCustomText4(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText5Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 5 command " & Config.DprntCustText5Command & " received in line: " & inString)
            MonitoringSetCustomText5(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText6Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 6 command " & Config.DprntCustText6Command & " received in line: " & inString)
            MonitoringSetCustomText6(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText7Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 7 command " & Config.DprntCustText7Command & " received in line: " & inString)
            MonitoringSetCustomText7(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText8Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 8 command " & Config.DprntCustText8Command & " received in line: " & inString)
            MonitoringSetCustomText8(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCustText9Command, tmpVariableString) = True) Then
            AddLogEntry("DPRNT custom text 9 command " & Config.DprntCustText9Command & " received in line: " & inString)
            MonitoringSetCustomText9(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntEmailCommand, tmpVariableString) = True) Then
            ' Email and, further down, commit-idle and resume lines are only logged and consumed.
            AddLogEntry("DPRNT email command " & Config.DprntEmailCommand & " received in line: " & inString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntFinishCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT finish command " & Config.DprntFinishCommand & " received in line: " & inString)
            ' A finish line counts a completed part when monitoring is driven by finish commands,
            ' or when no start command is configured. Otherwise it only marks the machine idle.
            If Config.MonitoringType = EvdeVan.ConfigFunctions.MonitoringTypes.DPRNT_FINISH_CMD Then
                MonitoringRegisterManualCompletionSignal()
            ElseIf Config.DprntStartCommand = "" Then
                MonitoringRegisterManualCompletionSignal()
            Else
                MonitoringSetStatus(RTCncStatusCode.Idle)
            End If
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntPartIncrementCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT part increment command " & Config.DprntPartIncrementCommand & " received in line: " & inString)
            ' A part increment always registers a completion, whatever the monitoring type.
            MonitoringRegisterManualCompletionSignal()
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntCommitIdleCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT commit idle command " & Config.DprntCommitIdleCommand & " received in line: " & inString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntIdleCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT idle command " & Config.DprntIdleCommand & " received in line: " & inString)
            ' Status is set before the reason, so the idle reason is attached once the machine is
            ' already reported idle.
            MonitoringSetStatus(RTCncStatusCode.Idle)
            MonitoringSetIdleReason(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntJobCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT job command " & Config.DprntJobCommand & " received in line: " & inString)
            MonitoringSetJob(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntModeCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT mode command " & Config.DprntModeCommand & " received in line: " & inString)
            MonitoringSetMode(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntOperatorCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT operator command " & Config.DprntOperatorCommand & " received in line: " & inString)
            MonitoringSetOperatorName(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntPartCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT part id command " & Config.DprntPartCommand & " received in line: " & inString)
            MonitoringSetPartID(tmpVariableString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntPartCounterCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT part counter command " & Config.DprntPartCounterCommand & " received in line: " & inString)
            Try
                ' A bad value is treated as in the batch quantity branch: logged, consumed, and
                ' the counter is left unchanged.
                MonitoringSetResettablePartCount(CInt(tmpVariableString.Trim))
            Catch ex As Exception
            End Try
            inString = ""
            Return True

        ElseIf (ReceiveProcessMatch(inString, Config.DprntPausedCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT paused command " & Config.DprntPausedCommand & " received in line: " & inString)
            MonitoringSetStatus(RTCncStatusCode.Paused)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntReferenceTimeCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT reference time command " & Config.DprntReferenceTimeCommand & " received in line: " & inString)
            Try
                ' The value is converted with CInt before it is sent, so fractions are rounded.
                MonitoringSetReferenceRuntime(CInt(tmpVariableString.Trim))
            Catch ex As Exception
            End Try
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntPartsPerCycleCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT parts per cycle command " & Config.DprntPartsPerCycleCommand & " received in line: " & inString)
            Try
                MonitoringSetPartsPerCycle(CInt(tmpVariableString.Trim))
            Catch ex As Exception
            End Try
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntResumeCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT resume command " & Config.DprntResumeCommand & " received in line: " & inString)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntSequenceCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT sequence command " & Config.DprntSequenceCommand & " received in line: " & inString)
            Try
                MonitoringSetSequence(CInt(tmpVariableString))
            Catch ex As Exception
            End Try
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntStartCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT start command " & Config.DprntStartCommand & " received in line: " & inString)
            ' The start command is the only DPRNT command here that reports Running, and
            ' MonitoringSetStatus may still suppress it.
            MonitoringSetStatus(RTCncStatusCode.Running)
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntToolCommand, tmpVariableString) = True) Then
            AddLogEntry("DPRNT tool command " & Config.DprntToolCommand & " received in line: " & inString)
            Try
                ' A tool number that is not numeric leaves the tool unchanged, and the line still
                ' counts as handled.
                MonitoringSetTool(CInt(tmpVariableString))
            Catch ex As Exception
            End Try
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.HaasPollDisableCommand, tmpVariableString) = True) Then
            AddLogEntry("HAAS MDC temporarially disabled for " & Config.HaasPollDisableMinutes.ToString.Trim & " minutes via """ & Config.RemoteCommandToIgnore & """ received in line: " & inString)
            inString = ""
            ' The end time is computed from Now plus the configured minutes. Reporting Idle right
            ' after means the monitoring side does not keep showing the last polled state during
            ' the pause.
            stHaasDisabledUntil = Now.AddMinutes(Config.HaasPollDisableMinutes)
            MonitoringSetStatus(RTCncStatusCode.Idle)
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.LaunchCommand, tmpVariableString) = True) And inMonitoringOnly = False Then
            ' Launching is refused in monitoring-only mode, so such a line falls through the
            ' remaining checks and the method returns False.
            AddLogEntry("Launch command " & Config.LaunchCommand & " received in line: " & inString)
            Try
                Dim tmpLaunchProgram As String = Config.LaunchProgram
                ' A name with no backslash is taken as relative to the server root. With root
                ' "C:\Srv" and program "run.exe", this gives "C:\Srv\run.exe".
                If tmpLaunchProgram.Contains("\") = False Then
                    tmpLaunchProgram = ServerInfo.ServerRoot
                    If tmpLaunchProgram.EndsWith("\") = False Then tmpLaunchProgram &= "\"
                    tmpLaunchProgram &= Config.LaunchProgram
                End If
                If My.Computer.FileSystem.FileExists(tmpLaunchProgram) = True Then
                    Dim tmpProcessStartInfo As ProcessStartInfo = New ProcessStartInfo(tmpLaunchProgram)
                    ' BOTH passes the quoted machine name followed by the command's text.
                    ' MachineName passes only the quoted name, and Arguments passes only the text.
                    ' Any other setting starts the program with no arguments.
                    If Config.LaunchCommandArguments = EvdeVan.ConfigFunctions.LaunchCommandArgTypes.BOTH Then
                        AddLogEntry("Launched program """ & tmpLaunchProgram & """ with arguments """ & """" & Config.Name & """ " & tmpVariableString & """")
                        tmpProcessStartInfo.Arguments = """" & Config.Name & """ " & tmpVariableString
                    ElseIf Config.LaunchCommandArguments = EvdeVan.ConfigFunctions.LaunchCommandArgTypes.MachineName Then
                        AddLogEntry("Launched program """ & tmpLaunchProgram & """ with arguments """ & Config.Name & """")
                        tmpProcessStartInfo.Arguments = """" & Config.Name & """"
                    ElseIf Config.LaunchCommandArguments = EvdeVan.ConfigFunctions.LaunchCommandArgTypes.Arguments Then
                        AddLogEntry("Launched program """ & tmpLaunchProgram & """ with arguments """ & tmpVariableString & """")
                        tmpProcessStartInfo.Arguments = tmpVariableString
                    Else
                        AddLogEntry("Launched program """ & tmpLaunchProgram & """ with no arguments")
                    End If
                    tmpProcessStartInfo.CreateNoWindow = True
                    tmpProcessStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    ' The loop polls every 100 ms and stops waiting after about five seconds.
                    ' Disposing the Process object at End Using releases the handle only, so a
                    ' longer-running program keeps running while DPRNT handling resumes.
                    Using tmpProcess As Process = Process.Start(tmpProcessStartInfo)
                        Dim tmpStart As Date = Now
                        Do Until tmpProcess.HasExited
                            Thread.Sleep(100)
                            If tmpStart.AddSeconds(5) < Now Then Exit Do
                        Loop
                    End Using
                Else
                    AddLogEntry("Unable to find launch program: " & tmpLaunchProgram)
                End If
            Catch ex As Exception
                ' Any failure to start, including a bad path, is logged here. The line still
                ' counts as handled.
                AddLogEntry("Unable to start launch program: " & ex.Message)
            End Try
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.RedirectCommand, tmpVariableString) = True) And inMonitoringOnly = False Then
            AddLogEntry("Redirect command " & Config.RedirectCommand & " received in line: " & inString)
            ' This updates the Static target from the top of the method. An empty value clears
            ' redirection, and all later calls forward to the new target until it changes again.
            tmpRedirectTo = tmpVariableString
            inString = ""
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.RemoteCommandDNC, tmpVariableString) = True) And inMonitoringOnly = False Then
            AddLogEntry("Remote DNC command " & Config.RemoteCommandDNC & " received in line: " & inString)
            ' FindFileSendFolders returns Nothing only for empty input or an unexpected error. A
            ' miss returns the FILENOTFOUND.TXT path, so the notice file is queued and sent in
            ' place of the requested program.
            inString = "" : tmpVariableString = FindFileSendFolders(tmpVariableString)
            If tmpVariableString Is Nothing = True Then Return True
            ' The "found" entry is skipped for the not-found notice, whose path always ends in
            ' FILENOTFOUND.TXT.
            If tmpVariableString.ToUpper.EndsWith("FILENOTFOUND.TXT") = False Then
                AddLogEntry("Requested file found: " & tmpVariableString)
            End If
            ' The file is queued as a one-time send at the front. It goes out before anything
            ' already waiting, and when RequestClearsQueue is set it is the only item left.
            Dim tmpItem As New EvdeVan.QueueFunctions.QueueListItem(tmpVariableString, _
                                   EvdeVan.QueueFunctions.QueueListItem.QueueTypes.Send_Once, 0, 1)
            If Config.RequestClearsQueue = True Then Queue.Clear()
            Queue.Add(tmpItem, EvdeVan.QueueFunctions.QueueListItem.QueueLocationTypes.Front)
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.RemoteCommandGet, tmpVariableString) = True) And inMonitoringOnly = False Then
            ' This is the same lookup as the DNC branch above, but the item is queued with the GET
            ' type instead of Send_Once.
            AddLogEntry("Remote request command " & Config.RemoteCommandGet & " received in line: " & inString)
            inString = "" : tmpVariableString = FindFileSendFolders(tmpVariableString)
            If tmpVariableString Is Nothing = True Then Return True
            If tmpVariableString.ToUpper.EndsWith("FILENOTFOUND.TXT") = False Then
                AddLogEntry("Requested file found: " & tmpVariableString)
            End If
            Dim tmpItem As New EvdeVan.QueueFunctions.QueueListItem(tmpVariableString, _
                                   EvdeVan.QueueFunctions.QueueListItem.QueueTypes.GET, 0, 1)
            If Config.RequestClearsQueue = True Then Queue.Clear()
            Queue.Add(tmpItem, EvdeVan.QueueFunctions.QueueListItem.QueueLocationTypes.Front)
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.RemoteCommandPut, tmpVariableString) = True) And inMonitoringOnly = False Then
            AddLogEntry("Remote save command " & Config.RemoteCommandPut & " received in line: " & inString)
            ' Receive gets the requested name with empty destination, metadata and name. The queue
            ' is cleared only after that call returns.
            inString = "" : Receive(tmpVariableString, "", "", "")
            If Config.RequestClearsQueue = True Then Queue.Clear()
            Return True
        ElseIf (ReceiveProcessMatch(inString, Config.DprntVariableCommand, tmpVariableString) = True) And inMonitoringOnly = False Then
            AddLogEntry("DPRNT variable save command (B) " & Config.DprntVariableCommand & " received in line: " & inString)
            ' The text is split on "=", "*" or a space, so "500=1.25" gives variable 500 with
            ' value 1.25. "500 = 1.25" splits into "500", "", "", "1.25", and since the second
            ' part is empty nothing is stored.
            Dim tmpVariableString1() As String = tmpVariableString.Split(New String() {"=", "*", " "}, StringSplitOptions.None)
            If tmpVariableString1 Is Nothing = False AndAlso tmpVariableString1.Length >= 2 Then
                If tmpVariableString1(0).Length > 0 And tmpVariableString1(1).Length > 0 Then
                    Try
                        ' A bad number in either part raises an error that is caught, and the
                        ' variable is silently skipped.
                        Dim tmpVariableNumber As Integer = CInt(tmpVariableString1(0).Trim)
                        Dim tmpVariableValue As Double = CDbl(tmpVariableString1(1).Trim)
                        MonitoringSetMacroVariable(tmpVariableNumber, tmpVariableValue)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Even a matched variable line returns False, so storing macro variables never by
            ' itself marks a batch as important.
            Return False
        End If
        ' A line that matches no command, or matches only a mode-restricted command while in
        ' monitoring-only mode, is reported as unimportant.
        Return False
    End Function

    'returns true if any of the lines processed were important
    Friend Function ProcessDPRNT(ByVal inStrings() As String, ByVal inMonitoringOnly As Boolean) As Boolean
        ' An empty or missing array counts as nothing important.
        If inStrings Is Nothing = True Then Return False
        If inStrings.Length < 1 Then Return False
        Dim tmpResult As Boolean = False
        For i As Integer = 0 To inStrings.Length - 1
            ' Every line is processed even after one returns True, so no command later in the
            ' batch is skipped. The redirect target is shared, so a redirect line changes how the
            ' following lines of the same batch are handled.
            If ProcessDPRNT(inStrings(i), inMonitoringOnly) = True Then tmpResult = True
        Next
        Return tmpResult
    End Function

#End Region 'DPRNT Support

#Region "Monitoring Control"

    ''' <summary>
    ''' This runs only when monitoring is enabled and not in no-start mode. It asks the monitoring
    ''' service to make sure the machine record exists, then sends a keep-alive with 0. Any service
    ''' error is ignored.
    ''' </summary>
    Protected Sub MonitoringValidatePort()
        If stPortMonitoringEnabled = True And stPortMonitoringNoStart = False Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.VerifyCncExists(Config.MonitoringMachineName)
                    ServerInfo.MonitoringDBSoap.SetKeepAlive(Config.MonitoringMachineName, 0)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' A status equal to the last one, sent within the last minute, is dropped unless no-start mode
    ''' is on. Idle at 10:00:00 and again at 10:00:40 sends once. Idle again at 10:01:05 sends
    ''' again.
    ''' </summary>
    Protected Sub MonitoringSetStatus(inStatus As RTCncStatusCode)
        Static stLastStatus As RTCncStatusCode = RTCncStatusCode.Unrecognized_Status
        Static stLastStatusUpdate As Date = Date.MinValue
        If stLastStatus = inStatus And stLastStatusUpdate.AddMinutes(1) > Now And stPortMonitoringNoStart = False Then Exit Sub
        ' The time and status are recorded before any send, so a failed or skipped send still
        ' starts a new one-minute window.
        stLastStatusUpdate = Now : stLastStatus = inStatus
        ' In no-start mode a Running status is not pushed while the service reports the machine
        ' Idle. Recording Idle as the last status keeps the next Running from being treated as a
        ' repeat.
        If inStatus = RTCncStatusCode.Running And stPortMonitoringNoStart = True And stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False AndAlso ServerInfo.MonitoringDBSoap.GetStatus(Config.MonitoringMachineName) = RTCncStatusCode.Idle Then
                    stLastStatus = RTCncStatusCode.Idle
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If
        If stPortMonitoringEnabled = True Then
            ' With DPRNT start-command monitoring and no start command configured, connection-type
            ' statuses are kept out of the database, so they do not overwrite the states set by
            ' DPRNT commands.
            If Config.MonitoringType = EvdeVan.ConfigFunctions.MonitoringTypes.DPRNT_START_CMD And _
                Config.DprntStartCommand = "" And (inStatus = RTCncStatusCode.Disconnected Or _
                inStatus = RTCncStatusCode.Unrecognized_Status Or inStatus = RTCncStatusCode.Connected) Then
                'Do not update DB due to errors in DRNT auto-start emulator mode
            Else
                Try
                    If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                        ' Known codes pass through unchanged. Any other value is sent as
                        ' Unrecognized_Status.
                        Dim tmpStatus As RTCncStatusCode
                        If inStatus = RTCncStatusCode.Running Then
                            tmpStatus = RTCncStatusCode.Running
                        ElseIf inStatus = RTCncStatusCode.Idle Then
                            tmpStatus = RTCncStatusCode.Idle
                        ElseIf inStatus = RTCncStatusCode.Paused Then
                            tmpStatus = RTCncStatusCode.Paused
                        ElseIf inStatus = RTCncStatusCode.Alarm Then
                            tmpStatus = RTCncStatusCode.Alarm
                        ElseIf inStatus = RTCncStatusCode.Disconnected Then
                            tmpStatus = RTCncStatusCode.Disconnected
                        ElseIf inStatus = RTCncStatusCode.Manual Then
                            tmpStatus = RTCncStatusCode.Manual
                        ElseIf inStatus = RTCncStatusCode.Connected Then
                            tmpStatus = RTCncStatusCode.Connected
                        Else
                            tmpStatus = RTCncStatusCode.Unrecognized_Status
                        End If
                        ServerInfo.MonitoringDBSoap.SetStatus(Config.MonitoringMachineName, tmpStatus)
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' This and the setters below share one pattern: nothing happens unless monitoring is enabled
    ''' and the service client exists. Every call is keyed by the configured monitoring machine
    ''' name, and service errors are swallowed, so DPRNT handling never fails because of monitoring.
    ''' </summary>
    Protected Sub MonitoringSetTool(inTool As Integer)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.SetTool(Config.MonitoringMachineName, inTool)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The value is wrapped in a UserMacro item whose address is the variable number, and the same
    ''' number is passed again as the key.
    ''' </summary>
    Protected Sub MonitoringSetMacroVariable(inVariableNumber As Integer, inVariableValue As Double)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    Dim tmpVariable As New VariableListItem
                    tmpVariable.Address = inVariableNumber
                    tmpVariable.VarType = VariableTypes.UserMacro
                    tmpVariable.Value = inVariableValue
                    ServerInfo.MonitoringDBSoap.SetVariable(Config.MonitoringMachineName, inVariableNumber, tmpVariable)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Protected Sub MonitoringSetMode(inMode As String)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.SetMode(Config.MonitoringMachineName, inMode)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Protected Sub MonitoringSetPartID(inPartID As String)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.SetPartId(Config.MonitoringMachineName, inPartID)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Protected Sub MonitoringSetJob(inJob As String)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.SetJob(Config.MonitoringMachineName, inJob)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Protected Sub MonitoringSetIdleReason(inIdleReason As String)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.SetIdleReason(Config.MonitoringMachineName, inIdleReason)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The finish and part increment commands use this to count a completed part on the monitoring
    ''' side.
    ''' </summary>
    Protected Sub MonitoringRegisterManualCompletionSignal()
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.RegisterManualPartEndSignal(Config.MonitoringMachineName)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Without monitoring, without a client, or on any service error, the threshold falls back to
    ''' 30 seconds.
    ''' </summary>
    Protected Function MonitoringGetPausedMovementThreshold() As Integer
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    Return ServerInfo.MonitoringDBSoapConfigs.GetNoMovementPausedThreshold(Config.MonitoringMachineName)
                End If
            Catch ex As Exception

            End Try
        End If
        Return 30 'seconds
    End Function

    ''' <summary>
    ''' The operator name is sent exactly as it came from the DPRNT line, untrimmed.
    ''' </summary>
    Protected Sub MonitoringSetOperatorName(inOperatorName As String)
        If stPortMonitoringEnabled = True Then
            Try
                If ServerInfo.MonitoringDBSoap Is Nothing = False Then
                    ServerInfo.MonitoringDBSoap.SetCncOperator(Config.MonitoringMachineName, inOperatorName)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region 'Monitoring Control

End Class
