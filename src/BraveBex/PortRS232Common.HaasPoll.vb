' Handles the idle step of the serial port state machine and the parsing of Haas controller poll
' replies. WorkSubIdle handles pending commands, checks the network link, closes and reopens the
' port on a schedule, and decides when to start trickle sending. With Haas_MDC monitoring, it also
' switches the port into its Haas polling state at most once every 7 seconds. WorkSubHaasPollParse
' turns a framed status reply into a status code; while the machine is busy, WorkSubHaasPollParse2
' requests axis positions, part counts and the current tool, and WorkSubHaasPollParse3 reads a
' reference-runtime macro. The Static locals keep one value per port instance that lasts across
' calls, so the order of calls matters.
Imports System.Threading

Partial Friend MustInherit Class PortRS232Common
    Inherits Port

#Region "Work"

    ''' <summary>
    ''' Returns False when the text is not a complete framed reply, so the caller can keep
    ''' collecting. Returns True once the text is used, either by ProcessDPRNT or as a status reply.
    ''' inString is ByRef, so the caller sees the framing characters stripped from it.
    ''' </summary>
    Private Function WorkSubHaasPollParse(ByRef inString As String) As Boolean

        If inString Is Nothing Then Return False
        If inString = "" Then Return False

        ' These Statics hold the last reported program, tool, positions and part counts, so values
        ' are only sent to monitoring when they change.
        Static stPausedFirstEventTime As DateTime = Now
        Static stLastParam As String = ""
        Static stLastToolNumber As Integer = -1
        Static stLastXPosition As String = ""
        Static stLastYPosition As String = ""
        Static stLastZPosition As String = ""
        Static stLastPermPartCount As String = ""
        Static stLastResettablePartCount As String = ""
        Static stLastMovement As DateTime = Now

        Dim a1 As String() = inString.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' DPRNT output takes priority; if ProcessDPRNT claims the lines, no status is parsed from
        ' them.
        If ProcessDPRNT(a1, True) = True Then Return True

        If (inString = "") And (stPausedFirstEventTime.AddSeconds(30) < Now) Then
        Else
            If inString = "" Then Return False
            stPausedFirstEventTime = Now
            Dim newStatusCode As AlviNixAPI.RTCncStatusCode = AlviNixAPI.RTCncStatusCode.Unrecognized_Status

            ' A reply is accepted only if it holds Chr(2) and also Chr(23) followed by CRLF or LF;
            ' a partial reply returns False without changing any status.
            If inString.Contains(Chr(2)) = False Then Return False
            If (inString.Contains(Chr(23) & vbCrLf) = False) And (inString.Contains(Chr(23) & vbLf) = False) Then Return False

            ' Strips the framing so that only comma-separated fields are left for the Contains
            ' checks below.
            inString = inString.Replace(Chr(23), "").Replace(ControlChars.Cr & ControlChars.Lf & Chr(2), "").Replace(ControlChars.Cr & ControlChars.Lf & ">", "")

            'PROGRAM,4014
            Dim ProgramONumber As String = ""
            If (Config.HaasUseONumber = True) Then
                If inString.Contains("PROGRAM,") = True Then
                    ' Takes the text between the first comma in the whole string and the next
                    ' comma, for example "PROGRAM,4014,..." gives "4014". If there is no second
                    ' comma, Substring gets -1 and throws outside any Try.
                    ProgramONumber = inString.Substring(inString.IndexOf(",") + 1)
                    ProgramONumber = ProgramONumber.Substring(0, ProgramONumber.IndexOf(","))
                    ' Acts only on a change of program. "MDI" sets the MDI flag instead of a part
                    ' ID, and that flag later turns IDLE and BUSY into Manual.
                    If ProgramONumber <> stLastParam Then
                        If ProgramONumber = "MDI" Then
                            internalHaasLastObservedMDI = True
                        Else
                            MonitoringSetPartID(ProgramONumber)
                            internalHaasLastObservedMDI = False
                        End If
                        stLastParam = ProgramONumber
                    End If
                End If
            End If

            ' WorkSubHaasPollParse2 sets PrematureAbort when one of its queries gets no reply or a
            ' DPRNT reply; the status is then not reported for this poll.
            Dim PrematureAbort As Boolean = False
            ' The checks run in order and the first match wins, so an alarm outranks a hold. Text
            ' that matches none of them is reported as Unrecognized_Status.
            If inString.Contains(",ALARM ON,") Then
                newStatusCode = AlviNixAPI.RTCncStatusCode.Alarm
            ElseIf inString.Contains(",SINGBK STOP,") Then
                newStatusCode = AlviNixAPI.RTCncStatusCode.Paused
            ElseIf inString.Contains(",SINGBK STOP ,") Then
                newStatusCode = AlviNixAPI.RTCncStatusCode.Paused
            ElseIf inString.Contains(",FEED HOLD,") Then
                newStatusCode = AlviNixAPI.RTCncStatusCode.Paused
            ElseIf inString.Contains(",DOOR HOLD,") Then
                newStatusCode = AlviNixAPI.RTCncStatusCode.Paused
            ElseIf inString.Contains(",IDLE,") Then
                If (internalHaasLastObservedMDI = True) And (Config.HaasDetermineMDI = True) Then
                    newStatusCode = AlviNixAPI.RTCncStatusCode.Manual
                Else
                    newStatusCode = AlviNixAPI.RTCncStatusCode.Idle
                End If
            ElseIf inString.Contains("STATUS, BUSY") Then
                ' With MDI detection on, a busy machine under MDI is reported as Manual and is not
                ' polled for movement.
                If Config.HaasDetermineMDI = True Then
                    If internalHaasLastObservedMDI = False Then
                        newStatusCode = AlviNixAPI.RTCncStatusCode.Running
                        WorkSubHaasPollParse2(stLastXPosition, stLastYPosition, stLastZPosition, stLastMovement, stLastToolNumber, newStatusCode, PrematureAbort, stLastPermPartCount, stLastResettablePartCount)
                    Else
                        newStatusCode = AlviNixAPI.RTCncStatusCode.Manual
                    End If
                Else
                    newStatusCode = AlviNixAPI.RTCncStatusCode.Running
                    WorkSubHaasPollParse2(stLastXPosition, stLastYPosition, stLastZPosition, stLastMovement, stLastToolNumber, newStatusCode, PrematureAbort, stLastPermPartCount, stLastResettablePartCount)
                End If
            End If
            ' Errors while reading the reference runtime are ignored, so they cannot block the
            ' status update below.
            Try
                WorkSubHaasPollParse3(newStatusCode, ProgramONumber)
            Catch ex As Exception
            End Try

            ' newStatusCode may already have been changed to Paused by WorkSubHaasPollParse2 when
            ' the axes have not moved.
            If PrematureAbort = False Then
                MonitoringSetStatus(newStatusCode)
            End If
        End If
        Return True

    End Function
    ''' <summary>
    ''' Sends the reference-runtime macro query only when the status goes from something else into
    ''' Running, and only if HaasRefTimeMacro is 1 or more. Every non-Running status clears the
    ''' flag, so the next run queries again.
    ''' </summary>
    Private Sub WorkSubHaasPollParse3(ByVal inStatus As AlviNixAPI.RTCncStatusCode, ByVal inProgram As String)

        Static stLastMacroRunning As Boolean = False

        Dim TempHaas As String

        If inStatus = AlviNixAPI.RTCncStatusCode.Running Then
            If (stLastMacroRunning) Or (Config.HaasRefTimeMacro < 1) Then
                stLastMacroRunning = True : Exit Sub
            End If
        Else
            stLastMacroRunning = False : Exit Sub
        End If
        ' The flag is set before the query, so a failed or empty reply does not cause a retry
        ' until the status leaves Running.
        stLastMacroRunning = True

        TxData("Q600 " & Config.HaasRefTimeMacro.ToString.Trim & vbCrLf)

        TempHaas = WorkSubHaasPollGet(500, 100)
        If TempHaas = "" Then Exit Sub
        Dim a1 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        If ProcessDPRNT(a1, True) = True Then Exit Sub

        Try
            ' Drops characters from the front until no space is left, then drops characters from
            ' the end until no dot is left. For example " 123.5000" becomes "123", and CType then
            ' makes it an Integer; any bad text is ignored by the Catch.
            Do While TempHaas.Contains(" ") : TempHaas = TempHaas.Substring(1) : Loop
            Do While TempHaas.Contains(".") : TempHaas = TempHaas.Substring(0, TempHaas.Length - 1) : Loop

            MonitoringSetReferenceRuntime(CType(TempHaas, Integer))
        Catch ex As System.Exception
        End Try

    End Sub
    ''' <summary>
    ''' The ByRef arguments are the caller's Statics, so positions, counts, tool and last-movement
    ''' time last across polls. Each query sends one Q command and waits for the reply with
    ''' WorkSubHaasPollGet(500, 100). Any reply that ProcessDPRNT claims sets inPrematureAbort and
    ''' ends the poll.
    ''' </summary>
    Private Sub WorkSubHaasPollParse2(ByRef inXPosition As String, ByRef inYPosition As String, ByRef inZPosition As String, ByRef inLastMovement As DateTime, ByRef inToolNumber As Integer, ByRef inNewStatus As AlviNixAPI.RTCncStatusCode, ByRef inPrematureAbort As Boolean, ByRef inPermPartCount As String, ByRef inResettablePartCount As String)

        Dim SomethingMoved As Boolean = False
        Dim TempHaas As String = ""


        Dim SpecialHaasXPosMUM As Boolean = False

        ' Macro variables 5021, 5022 and 5023 are read as X, Y and Z; the raw reply strings are
        ' compared, not numbers.
        TxData("Q600 5021" & vbCrLf)
        TempHaas = WorkSubHaasPollGet(500, 100)
        If TempHaas = "" Then inPrematureAbort = True : Exit Sub

        Dim a0 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        If ProcessDPRNT(a0, True) = True Then inPrematureAbort = True : Exit Sub

        ' If the X query replies with "UNKNOWN", the Q301 reply is used as the movement marker
        ' instead, and the Y, Z and part-count queries are skipped.
        If TempHaas.Contains("UNKNOWN") Then
            SpecialHaasXPosMUM = True
            TxData("Q301" & vbCrLf)
            TempHaas = WorkSubHaasPollGet(500, 100)
            If TempHaas = "" Then inPrematureAbort = True : Exit Sub

            Dim a1 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProcessDPRNT(a1, True) = True Then inPrematureAbort = True : Exit Sub
        End If

        If TempHaas <> inXPosition Then SomethingMoved = True : inXPosition = TempHaas

        If SpecialHaasXPosMUM = False Then
            TxData("Q600 5022" & vbCrLf)
            TempHaas = WorkSubHaasPollGet(500, 100)
            ' An empty Y, Z or part-count reply leaves the Sub without setting inPrematureAbort.
            ' This also skips the pause check and the tool query below.
            If TempHaas = "" Then Exit Sub

            Dim a1 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProcessDPRNT(a1, True) = True Then inPrematureAbort = True : Exit Sub
            If TempHaas <> inYPosition Then SomethingMoved = True : inYPosition = TempHaas

            TempHaas = ""
            TxData("Q600 5023" & vbCrLf)
            TempHaas = WorkSubHaasPollGet(500, 100)
            If TempHaas = "" Then Exit Sub

            Dim a2 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProcessDPRNT(a2, True) = True Then inPrematureAbort = True : Exit Sub
            If TempHaas <> inZPosition Then SomethingMoved = True : inZPosition = TempHaas

            TxData("Q600 3901" & vbCrLf)
            TempHaas = WorkSubHaasPollGet(500, 100)
            If TempHaas = "" Then Exit Sub

            Dim a3 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProcessDPRNT(a3, True) = True Then inPrematureAbort = True : Exit Sub
            ' The untrimmed reply is stored for comparison, and the trimmed integer is sent, for
            ' example " 57.0000" is reported as 57.
            If TempHaas <> inPermPartCount Then
                inPermPartCount = TempHaas
                Try
                    Do While TempHaas.Contains(" ") : TempHaas = TempHaas.Substring(1) : Loop
                    Do While TempHaas.Contains(".") : TempHaas = TempHaas.Substring(0, TempHaas.Length - 1) : Loop

                    MonitoringSetPermPartCount(CType(TempHaas, Integer))
                Catch ex As System.Exception
                End Try
            End If

            TxData("Q600 3902" & vbCrLf)
            TempHaas = WorkSubHaasPollGet(500, 100)
            If TempHaas = "" Then Exit Sub

            Dim a4 As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProcessDPRNT(a4, True) = True Then inPrematureAbort = True : Exit Sub
            If TempHaas <> inResettablePartCount Then
                inResettablePartCount = TempHaas
                Try
                    Do While TempHaas.Contains(" ") : TempHaas = TempHaas.Substring(1) : Loop
                    Do While TempHaas.Contains(".") : TempHaas = TempHaas.Substring(0, TempHaas.Length - 1) : Loop

                    MonitoringSetResettablePartCount(CType(TempHaas, Integer))
                Catch ex As System.Exception
                End Try
            End If

        End If

        ' Read from monitoring once per instance on first use; -1 marks "not loaded yet".
        Static stPausedMovementThreshold As Integer = -1

        If stPausedMovementThreshold < 0 Then
            stPausedMovementThreshold = MonitoringGetPausedMovementThreshold()
        End If
        ' With a threshold of 60 and a last movement at 10:00:00, an unchanged poll at 10:01:05
        ' turns Running into Paused. Any change of a compared value resets the timer.
        If (SomethingMoved = False) And (inLastMovement.AddSeconds(stPausedMovementThreshold) < Now) Then
            inNewStatus = AlviNixAPI.RTCncStatusCode.Paused
        Else
            If SomethingMoved = True Then inLastMovement = Now
        End If


        ' The tool is queried only when nothing is waiting to be sent or read, so the Q201 reply
        ' is not mixed with other traffic.
        If (TxBytesRemaining = 0) And (RxBytesAvailable = 0) Then
            TempHaas = ""
            TxData("Q201" & vbCrLf)
            TempHaas = WorkSubHaasPollGet(500, 100)

            Dim b As String() = TempHaas.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProcessDPRNT(b, True) = True Then Exit Sub

            TempHaas = TempHaas.Replace(Chr(23), "").Replace(ControlChars.Cr & ControlChars.Lf & Chr(2), "").Replace(ControlChars.Cr & ControlChars.Lf & ">", "")

            If (TempHaas.Length > 0) Then
                If (TempHaas.Contains(vbLf)) Or (TempHaas.Contains(vbCr)) Then
                    'USING TOOL, 
                    'NUMBER 2 
                    'is CURRENT.
                    Try
                        ' Takes the text after the 12 characters of "USING TOOL, ". After CR is
                        ' turned into LF, it cuts one character before the first line break, so "2
                        ' " followed by CRLF gives "2". Any parse failure is ignored and the tool
                        ' stays unchanged.
                        Dim tempString As String = TempHaas.Substring(TempHaas.IndexOf("USING TOOL, ") + 12)
                        tempString = tempString.Replace(vbCr, vbLf)
                        tempString = tempString.Substring(0, tempString.IndexOf(vbLf) - 1)
                        Dim newPotentialToolNumber As Integer = CType(tempString, Integer)
                        ' MonitoringSetTool is called only when the tool number differs from the
                        ' one stored last.
                        If newPotentialToolNumber <> inToolNumber Then MonitoringSetTool(newPotentialToolNumber) : inToolNumber = newPotentialToolNumber
                    Catch ex As System.Exception
                    End Try


                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs one pass of the Idle state. It may switch CurrentState and return early, so later steps
    ''' run only when no higher-priority step acted.
    ''' </summary>
    Private Sub WorkSubIdle()

        Dim LocalStartTrickle As Boolean = False
        If internalStateCommand = StateCommandTypes.ClosePort Then CurrentState = PortStates.Closing
        If internalStateCommand = StateCommandTypes.SendNow Then CurrentState = PortStates.Sending
        If internalStateCommand = StateCommandTypes.Receive Then CurrentState = PortStates.Receiving
        If internalStateCommand = StateCommandTypes.Terminal Then CurrentState = PortStates.Terminal
        ' Only one command is handled per call; it is cleared here and the new state takes over on
        ' the next pass.
        If internalStateCommand <> StateCommandTypes.None Then internalStateCommand = StateCommandTypes.None : Exit Sub

        ' Nothing for a DateTime is MinValue. Setting the time back to MinValue after a reopen
        ' makes the next call schedule a new HaltResetWhenIdleInterval period, or MaxValue when
        ' the interval is 0 or less.
        Static stNextIdleCloseAndReopen As DateTime = Nothing

        If (stNextIdleCloseAndReopen = Nothing) Then
            If Config.HaltResetWhenIdleInterval > 0 Then
                stNextIdleCloseAndReopen = Now.AddMinutes(Config.HaltResetWhenIdleInterval)
            Else
                stNextIdleCloseAndReopen = DateTime.MaxValue
            End If
        End If


        Static stLastAutoCloseReopenCheck As DateTime = Nothing

        ' The link check runs every 90 seconds and right away on the first call, because the
        ' Static starts at MinValue.
        If stLastAutoCloseReopenCheck.AddSeconds(90) < Now Then
            If Config.IpAddress.Trim.Length > 0 Then
                Try
                    ' The port is closed only after three pings in a row fail. That return skips
                    ' the timestamp update, so the check repeats on the next call; ping errors are
                    ' ignored.
                    If My.Computer.Network.Ping(Config.IpAddress.Trim) = False Then
                        If My.Computer.Network.Ping(Config.IpAddress.Trim) = False Then
                            If My.Computer.Network.Ping(Config.IpAddress.Trim) = False Then

                                PortClose()
                                CurrentState = PortStates.Closed_Retrying
                                Exit Sub

                            End If
                        End If
                    End If
                Catch Exception As System.Exception
                End Try
            End If
            stLastAutoCloseReopenCheck = Now
        End If

        Static stLastIdleTime As DateTime = DateTime.MinValue
        Static stNextStartTrickle As DateTime = DateTime.MaxValue


        ' Incoming data postpones both the Haas poll and the ping check, since the link is shown
        ' to be working.
        If RxBytesAvailable > 0 Then
            'Receiving.
            stLastIdleTime = Now

            stLastAutoCloseReopenCheck = Now


        Else
            ' stHaasDisabledUntil can hold polling off. stLastIdleTime starts at MinValue, so the
            ' first quiet pass polls at once.
            If (Config.MonitoringType = EvdeVan.ConfigFunctions.MonitoringTypes.Haas_MDC) And (stLastIdleTime.AddSeconds(7) < Now) And (stHaasDisabledUntil < Now) Then
                CurrentState = PortStates.Haas_Polling
                stLastIdleTime = Now

                Exit Sub

            End If

            'Not receiving.
            If (Now > stNextIdleCloseAndReopen) Then
                ' If the reopen fails, the schedule is kept, so the next idle pass tries again.
                PortClose()
                If InternalOpen() = False Then
                    Exit Sub
                End If

                Thread.Sleep(100)
                stNextIdleCloseAndReopen = DateTime.MinValue

                ' The CRLF is sent after a 100 ms pause following the reopen.
                TxData(vbCrLf)
            End If


        End If


        Static stSendWithoutXonAfter As Integer = Config.SendWithoutXonAfter

        Static stHandshake2 As EvdeVan.ConfigFunctions.HandshakeTypes = Config.Handshake

        ' The timer is reset when the queue is empty or the port is not Idle. A queued item then
        ' arms it; for example, with 20 seconds and items queued at 10:00:00, trickle starts on
        ' the first pass after 10:00:20.
        If stSendWithoutXonAfter > 0 Then
            If Me.Queue.Items Is Nothing Then
                stNextStartTrickle = DateTime.MaxValue
            Else
                If Me.Queue.Items.Length < 1 Then
                    stNextStartTrickle = DateTime.MaxValue
                ElseIf Me.State <> PortStates.Idle Then
                    stNextStartTrickle = DateTime.MaxValue
                End If
                If Me.Queue.Items IsNot Nothing Then
                    If (Me.Queue.Items.Length > 0) And (stNextStartTrickle = DateTime.MaxValue) Then
                        stNextStartTrickle = Now.AddSeconds(Config.SendWithoutXonAfter)
                    ElseIf (Me.Queue.Items.Length > 0) And (stNextStartTrickle < Now) Then
                        LocalStartTrickle = True
                        stNextStartTrickle = DateTime.MaxValue
                    End If
                End If
            End If
        Else
            ' With RTS/CTS handshaking and no timer, trickle starts on any pass where CTS is high
            ' and the queue has items; other handshakes never start it here.
            If stHandshake2 = EvdeVan.ConfigFunctions.HandshakeTypes.RTS_CTS Then
                LocalStartTrickle = False
                If Me.CTS = True Then
                    If Me.Queue.Items IsNot Nothing Then
                        If Me.Queue.Items.Length > 0 Then
                            LocalStartTrickle = True
                        End If
                    End If
                End If
            Else
                LocalStartTrickle = False
            End If
        End If

        WorkSubIdleSendXonEvery2()
        WorkSubIdleSendRtsString()
        WorkSubIdleProcessTrickle(LocalStartTrickle, "")

        WorkBarcode()

        ' A command that arrives during this pass disarms the trickle timer, so the countdown
        ' starts again when the port returns to Idle.
        If internalStateCommand <> StateCommandTypes.None Then stNextStartTrickle = DateTime.MaxValue

    End Sub


#End Region

End Class
