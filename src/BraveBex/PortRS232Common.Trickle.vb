Imports System.IO
Imports System.IO.Ports
Imports EvdeVan

Partial Friend MustInherit Class PortRS232Common
    Inherits Port

    ''' <summary>
    ''' Runs one idle step of the port. It gathers any bytes received so far, plus any text passed
    ''' in through inBufferToPass, into line-oriented buffers and reads them one line at a time
    ''' through IdleProcessGetLine. Each line is matched against the configured commands in a fixed
    ''' priority order. A match can update monitoring values, queue a file to send, append the line
    ''' to a file, or switch CurrentState to Receiving, Sending or Initializing_CMT. Static locals
    ''' keep buffers and modes across calls on the same instance. Passing inSendWithoutXon = True
    ''' forces a switch to Sending at the end.
    ''' </summary>
    Private Sub WorkSubIdleProcessTrickle(inSendWithoutXon As Boolean, Optional inBufferToPass As String = "")
        ' Static initializers run only on the first call for this instance, so the configuration
        ' values captured here are not re-read on later calls.
        Static stTimeout As Integer = Config.ReceiveTimeout
        Static stRxBuffer As String = ""
        ' Starts at Date.MinValue, so the first call treats the last receive as long past. That
        ' clears both buffers and skips the wait-for-more-data branch.
        Static stLastRxData As Date = Date.MinValue
        Static stTrickleBuffer As String = ""
        ' Redirect target port name. An empty string disables redirection; the RedirectCommand
        ' branch can change it at run time.
        Static stPortNameRedirect As String = Config.RedirectDefault.Trim
        Static stLastManualSignal As Date = Date.MinValue
        ' Full path of the file that received lines are currently appended to. Nothing means lines
        ' are interpreted as commands instead.
        Static stTrickleProgName As String = Nothing
        ' Passed to Thread.Sleep, so this value is in milliseconds.
        Static stCmtInitResponseDelay As Integer = Config.CmtResponseDelay
        Static stMonitoringType As ConfigFunctions.MonitoringTypes = Config.MonitoringType
        ' The Disabled override is written into the static on every call where monitoring is off.
        ' Because the initializer never runs again, it stays Disabled for this instance even if
        ' monitoring is later turned back on.
        If Me.stPortMonitoringEnabled = False Then
            stMonitoringType = ConfigFunctions.MonitoringTypes.Disabled
        End If
        ' Set whenever a line is recognised as a command during the current idle period. It stops
        ' the silence-timeout path below from saving buffered text as an unknown program. It
        ' resets once CurrentState leaves Idle.
        Static stProgramTransmissionBegun As Boolean = False
        Dim stWork As String
        Dim stReceivedControlD As Boolean
        Dim stCurrentCommTime As DateTime

        ' Sixty seconds without received bytes discards partial data. For example, if the last
        ' byte arrived 61 seconds ago, both buffers are emptied before new data is added.
        If stLastRxData.AddSeconds(60) < Now Then
            stTrickleBuffer = ""
            stRxBuffer = ""
        End If
        ' Append mode expires 15 minutes after the last append command. Only those commands
        ' refresh stLastManualSignal, not each appended line, so a long trickle is cut off 15
        ' minutes after its command.
        If stTrickleProgName IsNot Nothing AndAlso stLastManualSignal.AddMinutes(15) < Now Then
            stLastManualSignal = Nothing
            stTrickleProgName = Nothing
        End If

        ' Timeouts of 0 or 1 second are raised to 3. For example, ReceiveTimeout = 1 gives a 3
        ' second silence window.
        If stTimeout < 2 Then stTimeout = 3

        stWork = ""

        'Take "passed in" data (not yet received by the port) as active data
        stRxBuffer &= inBufferToPass

        stReceivedControlD = False
        ' No new bytes, nothing buffered and no forced send means there is nothing to do. The call
        ' sleeps 250 ms and asks for the port to be reopened if it has closed. The And operator
        ' evaluates every operand, so RxBytesAvailable is always queried.
        If (Me.RxBytesAvailable < 1 And stRxBuffer = "" And stTrickleBuffer = "" And inSendWithoutXon = False) Then
            System.Threading.Thread.Sleep(250)
            If Me.IsOpen = False Then
                Me.internalStateCommand = PortRS232Common.StateCommandTypes.OpenPort
                Return
            End If
            Return
        Else
            ' New bytes refresh the silence timer and are appended after any passed-in text.
            If Me.RxBytesAvailable > 0 Then
                stLastRxData = Now
                stRxBuffer &= Me.RxData
            Else
                ' No new bytes but still inside the timeout window: wait for the rest of the
                ' transmission rather than interpreting a half-received line.
                If stLastRxData.AddSeconds(stTimeout) > Now Then
                    System.Threading.Thread.Sleep(250)
                    Return
                Else
                    ' The silence window has elapsed with text still buffered. Setting this flag
                    ' routes the leftover text to the end-of-call handling, which may save it as a
                    ' program or discard it.
                    If stTrickleBuffer.Length > 0 Then stReceivedControlD = True
                End If
            End If
            'ADDED 05.21.2011
            'Check for tesoro that sends q<EOT> 
            If (stRxBuffer.EndsWith(Chr(Port.XON))) And (Config.Handshake <> ConfigFunctions.HandshakeTypes.None) Then
                'Tesoro sends xon too early
                stWork = Chr(Port.XON)
            ElseIf (stRxBuffer.Replace(vbNullChar, "").EndsWith(Chr(Port.XON))) And (Config.Handshake <> ConfigFunctions.HandshakeTypes.None) Then
                'Charlier sends a bunch of null characters before Xon and ascii file end.
                stWork = Chr(Port.XON)
            ElseIf (stRxBuffer.Contains("q" & Chr(Port.CMT_EOT))) And (Config.CmtEnabled = True) Then
                'CMT initialization
                stWork = "q" & Chr(Port.CMT_EOT)
            ElseIf stRxBuffer.Contains("q" & Chr(Port.CMT_EOT)) Then
                ' Here stWork stays empty, so the loop below does not run and the buffer is left
                ' unchanged. The message repeats on each call until the sixty-second clearing
                ' above empties the buffer.
                AddLogEntry("Mazak initialization received but CMT not enabled")
            Else
                ' IdleProcessGetLine is given both buffers and returns the next line to interpret.
                ' An empty result skips the loop entirely.
                stWork = Me.IdleProcessGetLine(stRxBuffer, stTrickleBuffer)
            End If
        End If


        'Shortcode 1.1
        stCurrentCommTime = Now
        ' Each pass handles one line, then fetches the next one at the bottom. The loop ends when
        ' no line remains, when a branch exits, or after 30 seconds measured from
        ' stCurrentCommTime.
        Do Until Not (stWork <> "")
            'Testing 10.13.2011
            'Added requirement that redirect name be different from our name to avoid problems with Mazatrol CMT systems
            'Apparently, according to CMT specification, if a "CMT" parameter is 0 (No, not CMT), accompanied CR/LF may be interpreted as a "end of receive" which will cause immediate 
            'return to command before the program has been received (and can, thusly, cause a loss of the string NC program.
            'For NON-CMT connections. It is far better to "miss" a redirect command than access a string (NCXXXXX) command.

            If (stPortNameRedirect <> "") And (stPortNameRedirect.ToUpper.Trim <> Config.Name.ToUpper.Trim) And (stWork.Contains(Config.RedirectCommand) = False) Then
                'testing 03.11.2011 - If the port name crosstalk is turned on, repeat any message received
                'were trying to move the intepretation to upstream machines/ports
                RaiseRedirectionEvent(stPortNameRedirect, stWork)
                ' With a redirect target set to a name other than this port's own (compared
                ' trimmed and case-insensitively), each line is raised as a redirection event and
                ' blanked. Blanking keeps it from being interpreted locally. Lines containing
                ' RedirectCommand are not forwarded, so the redirect target can still be changed
                ' from the machine.
                stWork = ""
            End If

            ' Filled by ReceiveProcessMatch when a pattern matches, and read by the branches below
            ' as the command's argument text.
            Dim stTemp As String = ""

            'Since we see q<04> so seldom, check for it first...
            'ADDED 12.20.2010 for CMT initialization
            'Hopefully the addition of a return to command in response to q<04> will
            'help everyone. The next step will be to add a responsive initialization to CMT
            'communication (rather than relying solely on a file request from FWDNC)


            If stTrickleProgName IsNot Nothing Then
                'Receive activated - Process Valnonia ReceiveTrickle Commands specially.
                If ReceiveProcessMatch(stWork, Config.DprntAppendCommand, stTemp) = True Then
                    ' In append mode only the append command is recognised. An empty argument ends
                    ' append mode; any other argument switches appending to a new file.
                    If stTemp.Trim = "" Then
                        AddLogEntry("Append cancel command " & Config.DprntAppendCommand & " received in line: " & stWork)
                        stTrickleProgName = Nothing
                    Else
                        AddLogEntry("Append command " & Config.DprntAppendCommand & " received in line: " & stWork)
                        ' TrickleAppendPath returns Nothing for names that resolve outside the
                        ' first receive directory, so a rejected name also ends append mode.
                        stTrickleProgName = TrickleAppendPath(Config.ReceiveDirectories(0), stTemp)
                        If stTrickleProgName Is Nothing Then
                            AddLogEntry("Unable to append to """ & stTemp & """ - name does not lie inside the receive folder.")
                        Else
                            AddLogEntry("Now appending to " & stTrickleProgName)
                        End If
                        ' Restarts the 15 minute append window checked at the top of the method.
                        stLastManualSignal = Now
                    End If
                Else


                    'Append to stTrickleProgName

                    Try
                        ' Each line is appended with CR/LF as ASCII, and the file is created if it
                        ' does not exist. Characters outside ASCII are written as '?' by the ASCII
                        ' encoder.
                        My.Computer.FileSystem.WriteAllText(stTrickleProgName, stWork & vbCrLf, True, System.Text.Encoding.ASCII)
                    Catch ex As Exception
                        ' Any write failure ends append mode, so later lines are interpreted as
                        ' commands again.
                        AddLogEntry("Unable to write to """ & stTrickleProgName & """ - append cancelled. (" & ex.Message & ")")
                        stTrickleProgName = Nothing
                    End Try
                End If
                ' Every line handled in append mode is consumed and counts as a recognised
                ' transmission. This keeps the silence-timeout save from firing on appended text.
                stWork = ""
                stProgramTransmissionBegun = True
            Else

                '****************SHORTCODE 1.1. *************************************************

                'ADDED 12.20.2010 for CMT initialization
                'Hopefully the addition of a return to command in response to q<04> will
                'help everyone. The next step will be to add a responsive initialization to CMT
                'communication (rather than relying solely on a file request from FWDNC)
                If (stWork.Contains("q" & Chr(Port.CMT_EOT))) And (Config.CmtEnabled = True) Then
                    ' The q<EOT> initialization is checked before anything else. Both buffers are
                    ' cleared, the configured delay elapses, and the reply is sent. Exit Do then
                    ' leaves the loop without reading further lines.
                    Me.CurrentState = Port.PortStates.Initializing_CMT
                    stTrickleBuffer = ""
                    stRxBuffer = ""
                    AddLogEntry("CMT Connection Established")
                    MazakLog("q<04> received")
                    System.Threading.Thread.Sleep(stCmtInitResponseDelay)
                    Me.TxData("q00" & Chr(Port.CMT_EOT))
                    MazakLog("q00<04> sent")
                    Exit Do
                ElseIf (stMonitoringType = ConfigFunctions.MonitoringTypes.Advanced) And ReceiveProcessMatch(stWork, "PROGRAM,", stTemp) Then
                    'This prevents the normal outgoing sender from 'activating' due to the X01 response to DNC P01
                    stWork = ""
                    ' In Advanced monitoring, lines matching these four prefixes are consumed
                    ' without action but still mark the transmission as begun.
                    stProgramTransmissionBegun = True
                ElseIf (stMonitoringType = ConfigFunctions.MonitoringTypes.Advanced) And ReceiveProcessMatch(stWork, "USING TOOL", stTemp) Then
                    'This prevents the normal outgoing sender from 'activating' due to the X01 response to DNC P01
                    stWork = ""
                    stProgramTransmissionBegun = True
                ElseIf (stMonitoringType = ConfigFunctions.MonitoringTypes.Advanced) And ReceiveProcessMatch(stWork, "MACRO,", stTemp) Then
                    'This prevents the normal outgoing sender from 'activating' due to the X01 response to DNC P01
                    stWork = ""
                    stProgramTransmissionBegun = True
                ElseIf (stMonitoringType = ConfigFunctions.MonitoringTypes.Advanced) And ReceiveProcessMatch(stWork, "STATUS,", stTemp) Then
                    'This prevents the normal outgoing sender from 'activating' due to the X01 response to DNC P01
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntAppendCommand, stTemp) = True Then
                    ' Outside append mode this starts appending to the named file. The trickle
                    ' buffer is cleared so text received before the command is not later saved as
                    ' a program.
                    AddLogEntry("Append command " & Config.DprntAppendCommand & " received in line: " & stWork)
                    stTrickleProgName = TrickleAppendPath(Config.ReceiveDirectories(0), stTemp)
                    If stTrickleProgName Is Nothing Then
                        AddLogEntry("Unable to append to """ & stTemp & """ - name does not lie inside the receive folder.")
                    Else
                        AddLogEntry("Now appending to " & stTrickleProgName)
                    End If
                    stLastManualSignal = Now
                    stWork = ""
                    stTrickleBuffer = ""
                    stProgramTransmissionBegun = True
                ElseIf ReceiveProcessMatch(stWork, Config.RemoteCommandToIgnore, stTemp) Then
                    'Ensure that 'ignore' doesn't cause us to start a download
                    AddLogEntry("Ignored command " & Config.RemoteCommandToIgnore & " received in line: " & stWork)
                    ' The ignored command is swallowed and marks the transmission as begun, so the
                    ' text around it cannot trigger a timeout save.
                    stWork = ""
                    stTrickleBuffer = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.HaasPollDisableCommand, stTemp) Then
                    ' Polling is suspended until now plus HaasPollDisableMinutes; for example, 10
                    ' suspends it for ten minutes from this line. The monitoring status is
                    ' reported as Idle meanwhile.
                    AddLogEntry("HAAS MDC temporarially disabled for " & Config.HaasPollDisableMinutes.ToString.Trim & " minutes via """ & Config.HaasPollDisableCommand & """ received in line: " & stWork)
                    stWork = ""
                    stTrickleBuffer = ""
                    Me.stHaasDisabledUntil = Now.AddMinutes(Config.HaasPollDisableMinutes)
                    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Idle)
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, "&HE:", stTemp) Then
                    ' Lines carrying this literal prefix are dropped. The trickle buffer is
                    ' cleared, so no surrounding text is kept.
                    AddLogEntry("Ignored prefix received in line: " & stWork)

                    stTrickleBuffer = ""
                    stWork = ""
                    stTrickleBuffer = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntAlarmCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    ' This and every following Dprnt* branch apply only while monitoring is not
                    ' Disabled. When monitoring is Disabled, those lines fall through to later
                    ' branches or to the unrecognised-line case.
                    AddLogEntry("DPRNT alarm command " & Config.DprntAlarmCommand & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntBatchNameCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT batch name command " & Config.DprntBatchNameCommand & " received in line: " & stWork)
                    MonitoringSetBatchName(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntBatchQtyCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT batch quantity command " & Config.DprntBatchQtyCommand & " received in line: " & stWork)
                    Try
                        ' CInt on text converts through Double and rounds to even, so "12.5" gives
                        ' 12 and "13.5" gives 14. Text that is not a number throws, and the empty
                        ' Catch leaves the batch quantity unchanged.
                        MonitoringSetBatchQty(CInt(stTemp.Trim))
                    Catch ex As Exception
                    End Try
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustDoubleCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom double command " & Config.DprntCustDoubleCommand & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustNumberCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom number command " & Config.DprntCustNumberCommand & " received in line: " & stWork)
                    ' Text-valued commands pass the argument untrimmed, exactly as
                    ' ReceiveProcessMatch returned it.
                    MonitoringSetCustomNumber(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText1Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 1 command " & Config.DprntCustText1Command & " received in line: " & stWork)
                    ' The custom text branches differ only in which slot, 1 to 9, receives the
                    ' argument.
                    MonitoringSetCustomText1(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText2Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 2 command " & Config.DprntCustText2Command & " received in line: " & stWork)
                    MonitoringSetCustomText2(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText3Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText3Command & " received in line: " & stWork)
                    MonitoringSetCustomText3(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText4Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 4 command " & Config.DprntCustText4Command & " received in line: " & stWork)
                    MonitoringSetCustomText4(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText5Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 5 command " & Config.DprntCustText5Command & " received in line: " & stWork)
                    MonitoringSetCustomText5(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText6Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 6 command " & Config.DprntCustText6Command & " received in line: " & stWork)
                    MonitoringSetCustomText6(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText7Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 7 command " & Config.DprntCustText7Command & " received in line: " & stWork)
                    MonitoringSetCustomText7(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText8Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 8 command " & Config.DprntCustText8Command & " received in line: " & stWork)
                    MonitoringSetCustomText8(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntCustText9Command, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT custom text 9 command " & Config.DprntCustText9Command & " received in line: " & stWork)
                    MonitoringSetCustomText9(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntEmailCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT email command " & Config.DprntEmailCommand & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntFinishCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT finish command " & Config.DprntFinishCommand & " received in line: " & stWork)
                    ' This check reads Config.MonitoringType directly rather than the local copy.
                    ' With Advanced monitoring, a finish counts as a completed part. Otherwise it
                    ' counts as a completed part only when no start command is configured; if a
                    ' start command exists, finish just sets Idle.
                    If Config.MonitoringType = ConfigFunctions.MonitoringTypes.Advanced Then
                        MonitoringRegisterManualCompletionSignal()
                    Else
                        If Config.DprntStartCommand = "" Then
                            MonitoringRegisterManualCompletionSignal()
                        Else
                            MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Idle)
                        End If
                    End If

                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True


                ElseIf ReceiveProcessMatch(stWork, Config.DprntCommitIdleCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT commit idle command " & Config.DprntCommitIdleCommand & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntIdleCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT idle command " & Config.DprntIdleCommand & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntJobCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT job command " & Config.DprntJobCommand & " received in line: " & stWork)
                    MonitoringSetJob(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True


                ElseIf ReceiveProcessMatch(stWork, Config.DprntModeCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT mode command " & Config.DprntModeCommand & " received in line: " & stWork)
                    MonitoringSetMode(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntOperatorCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT operator command " & Config.DprntOperatorCommand & " received in line: " & stWork)
                    MonitoringSetOperatorName(stTemp)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntPartCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT Part ID command " & Config.DprntPartCommand & " received in line: " & stWork)
                    MonitoringSetPartID(stTemp)
                    ' A Part ID clears internalHaasLastObservedMDI, as the reference time command
                    ' does below.
                    Me.internalHaasLastObservedMDI = False
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntPartCounterCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT part counter command " & Config.DprntPartCounterCommand & " received in line: " & stWork)
                    Try
                        MonitoringSetResettablePartCount(CInt(stTemp.Trim))
                    Catch ex As Exception
                    End Try
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntPausedCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT paused command " & Config.DprntPausedCommand & " received in line: " & stWork)
                    ' Paused and resume only change the reported status; neither touches the part
                    ' count.
                    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Paused)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntReferenceTimeCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT reference time command " & Config.DprntReferenceTimeCommand & " received in line: " & stWork)
                    Me.internalHaasLastObservedMDI = False
                    Try
                        MonitoringSetReferenceRuntime(CInt(stTemp.Trim))
                    Catch ex As Exception
                    End Try
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntPartsPerCycleCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT parts per cycle command " & Config.DprntPartsPerCycleCommand & " received in line: " & stWork)
                    Try
                        MonitoringSetPartsPerCycle(CInt(stTemp.Trim))
                    Catch ex As Exception
                    End Try
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntResumeCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT resume command " & Config.DprntResumeCommand & " received in line: " & stWork)
                    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Running)
                    stTrickleBuffer = ""
                    stWork = ""

                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntSequenceCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT sequence command " & Config.DprntSequenceCommand & " received in line: " & stWork)
                    Try
                        MonitoringSetSequence(CInt(stTemp.Trim))
                    Catch ex As Exception
                    End Try
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntStartCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT start command " & Config.DprntStartCommand & " received in line: " & stWork)
                    ' Unlike most command branches, start does not set stProgramTransmissionBegun.
                    ' A run of text after it can therefore still be saved by the silence timeout.
                    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Running)
                    stTrickleBuffer = ""
                    stWork = ""

                ElseIf ReceiveProcessMatch(stWork, Config.DprntPartIncrementCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT part counter increment command " & Config.DprntPartIncrementCommand & " received in line: " & stWork)
                    ' Each increment command registers one completion signal, the same call the
                    ' finish command uses.
                    MonitoringRegisterManualCompletionSignal()
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.DprntToolCommand, stTemp) And stMonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
                    AddLogEntry("DPRNT tool command " & Config.DprntToolCommand & " received in line: " & stWork)
                    Try
                        ' A non-numeric tool argument is ignored by the empty Catch, and the
                        ' current tool is left unchanged.
                        MonitoringSetTool(CInt(stTemp.Trim))
                    Catch ex As Exception
                    End Try
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.LaunchCommand, stTemp) Then
                    AddLogEntry("Launch command " & Config.LaunchCommand & " received in line: " & stWork)
                    Try
                        ' A LaunchProgram without a backslash is taken relative to the server
                        ' root. For example, "run.bat" with root "C:\Root" becomes
                        ' "C:\Root\run.bat".
                        Dim stLauncher As String = Config.LaunchProgram
                        If stLauncher.Contains("\") = False Then
                            stLauncher = Me.ServerInfo.ServerRoot
                            If stLauncher.EndsWith("\") = False Then stLauncher &= "\"
                            stLauncher &= Config.LaunchProgram
                        End If
                        If My.Computer.FileSystem.FileExists(stLauncher) Then
                            Dim stProc As System.Diagnostics.Process
                            If Config.LaunchCommandArguments = ConfigFunctions.LaunchCommandArgTypes.Both Then
                                'Affort escaped quotes for CMD.EXE
                                AddLogEntry("Launched program """ & stLauncher & """ with arguments """"" & Config.Name & """ " & stTemp & """")
                                ' "Both" passes the quoted machine name followed by the raw
                                ' argument text. For example, name MILL and argument "A B" give
                                ' the argument string "MILL" A B.
                                stProc = Process.Start(stLauncher, """" & Config.Name & """ " & stTemp)
                            ElseIf Config.LaunchCommandArguments = ConfigFunctions.LaunchCommandArgTypes.MachineName Then
                                AddLogEntry("Launched program """ & stLauncher & """ with arguments """ & Config.Name & """")
                                stProc = Process.Start(stLauncher, """" & Config.Name & """")
                            ElseIf Config.LaunchCommandArguments = ConfigFunctions.LaunchCommandArgTypes.Arguments Then
                                AddLogEntry("Launched program """ & stLauncher & """ with arguments """ & stTemp & """")
                                stProc = Process.Start(stLauncher, stTemp)
                            Else 'ConfigFunctions.LaunchCommandArgTypes.None
                                AddLogEntry("Launched program """ & stLauncher & """ with no arguments")
                                stProc = Process.Start(stLauncher)
                            End If
                            ' Waits at most about five seconds for the launched process, polling
                            ' every 100 ms. Disposing the Process object then releases the handle
                            ' without ending the process.
                            Dim stStart As DateTime = Now
                            Do Until stProc.HasExited
                                System.Threading.Thread.Sleep(100)
                                If stStart.AddSeconds(5) < Now Then Exit Do
                            Loop
                            stProc.Dispose()
                        Else
                            AddLogEntry("Unable to find launch program: " & stLauncher)
                        End If
                    Catch ex As Exception
                        AddLogEntry("Unable to start launch program: " & ex.Message)
                    End Try
                    ' The launch branch does not mark the transmission as begun.
                    stTrickleBuffer = ""
                    stWork = ""

                ElseIf ReceiveProcessMatch(stWork, Config.RedirectCommand, stTemp) Then
                    AddLogEntry("Redirect command " & Config.RedirectCommand & " received in line: " & stWork)
                    ' The new target applies from the next line onward. An empty argument turns
                    ' redirection off.
                    stPortNameRedirect = stTemp.Trim
                    stTrickleBuffer = ""
                    stWork = ""

                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.RemoteCommandDNC, stTemp) Then
                    ' The remote DNC request queues the found file as Send_Once at the front of
                    ' the queue. This branch does not set stProgramTransmissionBegun, unlike the
                    ' request branch below.
                    AddLogEntry("Remote DNC command " & Config.RemoteCommandDNC & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    Me.internalPassRxBytes = ""
                    stTrickleBuffer = ""

                    'This routine is here to basically implement DNC Put that goes straight to send
                    Dim stFilename As String = FindFileSendFolders(stTemp)

                    ' A Nothing result from FindFileSendFolders returns at once, so the
                    ' end-of-call XON and forced-send checks are skipped for this call.
                    If stFilename IsNot Nothing Then
                        ' Names ending in FILENOTFOUND.TXT are still queued; only the "found" log
                        ' entry is suppressed. The comparison is case-insensitive through ToUpper.
                        If stFilename.ToUpper.EndsWith("FILENOTFOUND.TXT") = False Then
                            AddLogEntry("Requested file found: " & stFilename)
                        End If
                        Dim Item As New QueueFunctions.QueueListItem(stFilename, QueueFunctions.QueueListItem.QueueTypes.Send_Once)
                        If Config.RequestClearsQueue Then Me.Queue.Clear()
                        Me.Queue.Add(Item, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
                        System.Threading.Thread.Sleep(250)
                        ' Collects bytes still arriving after the request into the buffer, with
                        ' 250 ms between reads. Continuous traffic keeps this loop running.
                        Do Until Me.RxBytesAvailable < 1
                            stRxBuffer &= Me.RxData
                            System.Threading.Thread.Sleep(250)
                        Loop
                    Else
                        Exit Sub
                    End If


                ElseIf ReceiveProcessMatch(stWork, Config.RemoteCommandGet, stTemp) Then
                    AddLogEntry("Remote request command " & Config.RemoteCommandGet & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    Me.internalPassRxBytes = ""
                    stTrickleBuffer = ""

                    stProgramTransmissionBegun = True

                    Dim stFilename As String = FindFileSendFolders(stTemp)

                    If stFilename IsNot Nothing Then
                        If stFilename.ToUpper.EndsWith("FILENOTFOUND.TXT") = False Then
                            AddLogEntry("Requested file found: " & stFilename)
                        End If
                        ' The request queues the file with the default queue type, unlike the
                        ' Send_Once item used above.
                        Dim Item As New QueueFunctions.QueueListItem(stFilename)
                        If Config.RequestClearsQueue Then Me.Queue.Clear()
                        Me.Queue.Add(Item, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
                        System.Threading.Thread.Sleep(250)
                        Do Until Me.RxBytesAvailable < 1
                            stRxBuffer &= Me.RxData
                            System.Threading.Thread.Sleep(250)
                        Loop
                    Else
                        Exit Sub
                    End If

                ElseIf ReceiveProcessMatch(stWork, Config.RemoteCommandPut, stTemp) Then
                    AddLogEntry("Remote save command " & Config.RemoteCommandPut & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    stProgramTransmissionBegun = True
                    ' The receive name is cut at the first occurrence of
                    ' ReceiveFilenameTruncateString. For example, "O1234.NC" with "." becomes
                    ' "O1234".
                    Me.internalReceiveFileName = stTemp
                    'Strip a file extension from the received name
                    If Config.ReceiveFilenameTruncateString.Length > 0 Then
                        If Me.internalReceiveFileName.Contains(Config.ReceiveFilenameTruncateString) Then
                            Me.internalReceiveFileName = Me.internalReceiveFileName.Substring(0, Me.internalReceiveFileName.IndexOf(Config.ReceiveFilenameTruncateString))
                        End If
                    End If
                    Me.internalReceiveDestination = ""
                    System.Threading.Thread.Sleep(250)
                    ' Trailing bytes are drained and then deliberately thrown away, so the
                    ' receiver starts with empty buffers and nothing is passed through.
                    Do Until Me.RxBytesAvailable < 1
                        stRxBuffer &= Me.RxData
                        System.Threading.Thread.Sleep(250)
                    Loop

                    Me.internalPassRxBytes = ""
                    stTrickleBuffer = ""
                    stRxBuffer = ""
                    Me.CurrentState = Port.PortStates.Receiving
                    'Testing 03.18.2011
                    'This will clear the queue when a "DNC Save" is executed, as 
                    'Redirect code can actually cause the datapipe to become saturated
                    If Config.RequestClearsQueue Then
                        Me.Queue.Clear()
                    End If
                    ' Returning here skips the end-of-call checks, so a forced send cannot
                    ' override the Receiving state set just above.
                    Exit Sub

                ElseIf ReceiveProcessMatch(stWork, Config.RemoteCommandDir, stTemp) Then
                    AddLogEntry("Remote request command " & Config.RemoteCommandDir & " received in line: " & stWork)
                    stTrickleBuffer = ""
                    stWork = ""
                    Me.internalPassRxBytes = ""
                    stTrickleBuffer = ""
                    stProgramTransmissionBegun = True


                    ' The listing is written to a fixed file under the server root and queued at
                    ' the front to be sent. Any failure while writing or queuing is silently
                    ' ignored.
                    Dim stSaveText As String = Me.DirectoryGenerate(True, Config.RemoteSearchUnderSendDirectories, stTemp.Trim)
                    'Save directory listing to file for copy into queue...
                    Try
                        ' The root is concatenated without adding a separator, so ServerRoot is
                        ' expected to end with one here.
                        Dim stDirectoryFilename As String = Me.ServerInfo.ServerRoot & "SHARED\HOLDING\DIR FOR " & Config.Name & ".FWDNCAutoQueue"
                        My.Computer.FileSystem.WriteAllText(stDirectoryFilename, stSaveText, False)
                        Dim Item As New QueueFunctions.QueueListItem(stDirectoryFilename)
                        If Config.RequestClearsQueue Then Me.Queue.Clear()
                        Me.Queue.Add(Item, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
                    Catch ex As Exception
                    End Try
                    System.Threading.Thread.Sleep(100)
                    Do Until Me.RxBytesAvailable < 1
                        stRxBuffer &= Me.RxData
                        System.Threading.Thread.Sleep(250)
                    Loop

                ElseIf ReceiveProcessMatch(stWork, "(VALNONIA DIRECTORY)", stTemp) Then
                    AddLogEntry("Remote directory response (VALNONIA DIRECTORY) received in line: " & stWork)
                    ' A directory response switches to Receiving under a name built from the port
                    ' name and a 14-digit yyyyMMddHHmmss timestamp. The text already buffered is
                    ' handed on, trickle buffer first and then the receive buffer.
                    Me.CurrentState = Port.PortStates.Receiving
                    Me.internalReceiveFileName = Config.Name & Now.ToString("yyyyMMddHHmmss") & ".FWDirectory"
                    Me.internalReceiveDestination = ""
                    Me.internalPassRxBytes = stTrickleBuffer & stRxBuffer
                    stTrickleBuffer = ""
                    stRxBuffer = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, "VALNONIADIRECT", stTemp) Then
                    ' Second marker for the same directory response; it is handled identically.
                    AddLogEntry("Remote directory response (VALNONIA DIRECTORY) received in line: " & stWork)
                    Me.CurrentState = Port.PortStates.Receiving
                    Me.internalReceiveFileName = Config.Name & Now.ToString("yyyyMMddHHmmss") & ".FWDirectory"
                    Me.internalReceiveDestination = ""
                    Me.internalPassRxBytes = stTrickleBuffer & stRxBuffer
                    stTrickleBuffer = ""
                    stRxBuffer = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.ProgramIdString1, stTemp) Then
                    AddLogEntry("Program identifier " & Config.ProgramIdString1 & " received in line: " & stWork)
                    ' The program name comes from the argument, with path and wildcard characters
                    ' removed. For example, "O100:A/B" becomes "O100AB".
                    Me.CurrentState = Port.PortStates.Receiving
                    'Strip out important directory separators from filename
                    Me.internalReceiveFileName = stTemp.Replace("/", "").Replace("\", "").Replace("?", "").Replace("*", "").Replace("|", "").Replace("<", "").Replace(">", "").Replace(":", "")
                    Me.internalReceiveDestination = ""

                    'Strip a file extension from the received name
                    If Config.ReceiveFilenameTruncateString.Length > 0 Then
                        If Me.internalReceiveFileName.Contains(Config.ReceiveFilenameTruncateString) Then
                            Me.internalReceiveFileName = Me.internalReceiveFileName.Substring(0, Me.internalReceiveFileName.IndexOf(Config.ReceiveFilenameTruncateString))
                        End If
                    End If

                    ' The buffered text after the identifier is handed to the receiver through
                    ' internalPassRxBytes, then the local buffers are cleared.
                    Me.internalPassRxBytes = stTrickleBuffer & stRxBuffer
                    stTrickleBuffer = ""
                    stRxBuffer = ""
                    stProgramTransmissionBegun = True

                ElseIf ReceiveProcessMatch(stWork, Config.ProgramIdString2, stTemp) Then
                    AddLogEntry("Program identifier " & Config.ProgramIdString2 & " received in line: " & stWork)
                    Me.CurrentState = Port.PortStates.Receiving
                    'Strip out important directory separators from filename
                    Me.internalReceiveFileName = stTemp.Replace("/", "").Replace("\", "").Replace("?", "").Replace("*", "").Replace("|", "").Replace("<", "").Replace(">", "").Replace(":", "")
                    Me.internalReceiveDestination = ""

                    'Strip a file extension from the received name
                    If Config.ReceiveFilenameTruncateString.Length > 0 Then
                        If Me.internalReceiveFileName.Contains(Config.ReceiveFilenameTruncateString) Then
                            Me.internalReceiveFileName = Me.internalReceiveFileName.Substring(0, Me.internalReceiveFileName.IndexOf(Config.ReceiveFilenameTruncateString))
                        End If
                    End If

                    ' This branch leaves stProgramTransmissionBegun as it was. The check after the
                    ' loop clears it anyway once CurrentState is no longer Idle.
                    Me.internalPassRxBytes = stTrickleBuffer & stRxBuffer
                    stTrickleBuffer = ""
                    stRxBuffer = ""

                ElseIf stWork.Contains(Chr(Port.XON)) And (Config.Handshake <> ConfigFunctions.HandshakeTypes.None) Then
                    ' An XON inside a line, with handshaking configured, switches to Sending. Exit
                    ' Do stops reading further lines.
                    Me.CurrentState = Port.PortStates.Sending
                    stTrickleBuffer = ""
                    stRxBuffer = ""
                    AddLogEntry("XON received")
                    Me.CleanQueue()
                    'Had to add this from the IDLE section to hopefully clear 
                    'the live directory state
                    Exit Do
                ElseIf ReceiveProcessMatch(stWork, Config.DprntVariableCommand, stTemp) Then
                    AddLogEntry("DPRNT variable save command (C) " & Config.DprntVariableCommand & " received in line: " & stWork)
                    'Bits(0) is the variable number (c), 
                    Dim bits() As String = stTemp.Split(New String() {"=", " ", "*"}, StringSplitOptions.RemoveEmptyEntries)
                    If bits IsNot Nothing Then
                        If bits.Length >= 2 Then
                            If bits(0).Length > 0 And bits(1).Length > 0 Then
                                Try
                                    Dim varNumber As Integer = CInt(bits(0).Trim)
                                    Dim varValue As Double = CDbl(bits(1).Trim)
                                    MonitoringSetMacroVariable(varNumber, varValue)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                Else
                    ' An unrecognised line is not acted on. Unlike the command branches, it leaves
                    ' the trickle buffer intact, so its text can count toward the timeout save
                    ' below.
                    System.Threading.Thread.Sleep(20)
                End If 'Not TrickleIsActivated
            End If
            'Possible 'wait for data fix'
            stWork = Me.IdleProcessGetLine(stRxBuffer, stTrickleBuffer)
            ' Caps the loop at 30 seconds from its start. On expiry, both buffers are discarded so
            ' the next call starts clean.
            If stCurrentCommTime.AddSeconds(30) < Now Then
                stRxBuffer = ""
                stTrickleBuffer = ""
                Exit Do
            End If 'this may stop some of teh strangeness
        Loop

        ' Any change of state during this call ends the idle period, so the next idle period
        ' starts with no recognised transmission.
        If Me.CurrentState <> PortStates.Idle Then
            stProgramTransmissionBegun = False
        End If

        If stReceivedControlD Then
            ' When the silence timeout fired, no command was recognised and more than 512
            ' characters were buffered, the text is saved under DefaultFilename through the
            ' Receiving state. For example, 600 buffered characters are saved, while 400 are
            ' discarded.
            If stProgramTransmissionBegun = False And stTrickleBuffer.Length > 512 Then
                'We were assuming that PERIOD of LOAD was TTY-Enough to lack several control
                'characters. The lack of CTSand the PERIOD not being TTY of ASCII to trigger us.
                AddLogEntry("Unknown program saved by timeout")

                Me.CurrentState = Port.PortStates.Receiving
                Me.internalReceiveFileName = Config.DefaultFilename
                Me.internalReceiveDestination = ""
                Me.internalPassRxBytes = stTrickleBuffer & stRxBuffer
            End If
            stTrickleBuffer = ""
            stRxBuffer = ""
        End If


        ' Also honours an XON that reached the trickle buffer without forming a recognised line.
        If stTrickleBuffer.Contains(Chr(Port.XON)) And (Config.Handshake <> ConfigFunctions.HandshakeTypes.None) Then
            AddLogEntry("XON received")
            Me.CurrentState = Port.PortStates.Sending
            stTrickleBuffer = ""
            stRxBuffer = ""
            Me.CleanQueue()
            Exit Sub
        End If

        ' The forced send switches to Sending even if an earlier branch in this call chose another
        ' state, except on paths that already returned. The log entry records whether CTS or the
        ' elapsed time caused it.
        If inSendWithoutXon Then
            If Me.HandshakeCtsRts = True Then
                AddLogEntry("CTS signal observed")
            Else
                AddLogEntry("Sending without XON (" & Config.SendWithoutXonAfter.ToString.Trim & " seconds elapsed)")
            End If
            Me.CurrentState = Port.PortStates.Sending
            stTrickleBuffer = ""
            stRxBuffer = ""
            Me.CleanQueue()
        End If

    End Sub

    ''' <summary>
    ''' Joins the base folder and the name with a backslash and resolves both to full paths. It
    ''' accepts the name only if the result lies strictly inside the base, compared
    ''' case-insensitively. For example, base "C:\Recv" with "job.txt" returns "C:\Recv\job.txt",
    ''' while "..\x.txt" resolves to "C:\x.txt" and gives Nothing. Any exception from path
    ''' resolution also gives Nothing.
    ''' </summary>
    Private Shared Function TrickleAppendPath(inBase As String, inName As String) As String
        Dim stPath As String = inBase & "\" & inName
        Try
            ' The trailing separator keeps a sibling such as "C:\Recv2\a" from passing as inside
            ' "C:\Recv".
            Dim stBaseFull As String = Path.GetFullPath((inBase & "\").Replace("\"c, Path.DirectorySeparatorChar))
            If stBaseFull.EndsWith(Path.DirectorySeparatorChar) = False Then stBaseFull &= Path.DirectorySeparatorChar
            Dim stFull As String = Path.GetFullPath(stPath.Replace("\"c, Path.DirectorySeparatorChar))
            ' The length test rejects a name that resolves to the base folder itself. For example,
            ' an empty name or "." gives Nothing.
            If stFull.Length > stBaseFull.Length AndAlso stFull.StartsWith(stBaseFull, StringComparison.OrdinalIgnoreCase) Then
                ' The combined path is returned as built, not in its resolved form.
                Return stPath
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


End Class
