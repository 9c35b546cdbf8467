' Runs one serial port as a state machine on its own STA worker thread, which the constructor
' starts. WorkSub first repairs the configured receive and send directories. It then keeps
' dispatching on CurrentState to a per-state handler until stAborting is set, and closes the port
' when it stops. Assigning CurrentState changes the calling thread's priority and the handshake
' modes, then reports the state to the status file. The Haas polling handler sends a Q500 query,
' collects the reply through WorkSubHaasPollGet and hands the state back to Idle; subclasses
' supply the real port I/O through the MustOverride members.
Imports System.Threading
Imports Client = EvdeVan
Imports AlviNixPlugin = BraveBex.AlviNixAPI

Partial Friend MustInherit Class PortRS232Common : Inherits Port

    ''' <summary>
    ''' Set to DateTime.MinValue by the constructor before the worker thread starts.
    ''' </summary>
    Protected stXonReceived As DateTime
    Protected stLastBlock As Boolean = False
    Public MustOverride Overrides ReadOnly Property Type() As Client.ConfigFunctions.PortTypes
    Protected MustOverride Sub PortClose()
    Protected MustOverride Sub PortOpen()
    Protected MustOverride Sub Flush()
    Protected MustOverride Sub WaitForTx(Optional ByVal inMaxWait As Integer = 0, Optional ByVal inFlushWhenExpired As Boolean = True)
    Protected MustOverride Property HandshakeCtsRts() As Boolean
    Protected MustOverride Property HandshakeXonXoff() As Boolean
    Protected MustOverride Property HandshakeDsrDtr() As Boolean
    Protected MustOverride ReadOnly Property RxData() As String
    Protected MustOverride ReadOnly Property RxDataByte() As Byte()
    Protected MustOverride ReadOnly Property RxBytesAvailable() As Integer
    Protected MustOverride ReadOnly Property TxBytesRemaining() As Integer
    Protected MustOverride Function TxData(ByRef inData As String) As Integer
    Protected MustOverride WriteOnly Property RTS() As Boolean
    Protected MustOverride ReadOnly Property CTS() As Boolean
    Protected MustOverride ReadOnly Property DSR() As Boolean
    Protected MustOverride WriteOnly Property DTR() As Boolean
    Protected MustOverride ReadOnly Property IsOpen() As Boolean
    Protected MustOverride Property Parity() As Client.ConfigFunctions.ParityTypes
    Protected MustOverride Property DataBits() As Integer
    Protected MustOverride Property StopBits() As Single
    Private internalTerminalEnabled As Boolean
    ''' <summary>
    ''' Holds a Haas poll reply that WorkSubHaasPollParse did not accept, so those bytes are stored
    ''' instead of discarded.
    ''' </summary>
    Private internalPassRxBytes As String = ""
    Private internalCurrent As PortStates
    Private internalReceiveFileName As String = ""
    Private internalReceiveDestination As String = ""
    Private internalOverrideToPaused As Boolean = False
    Protected internalStateCommand As StateCommandTypes
    Private internalHaasLastObservedMDI As Boolean = False
    Friend Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        ' The state is set before the worker starts, so the first pass of WorkSub dispatches on
        ' Closed; this assignment runs on the constructing thread, so its priority change lands
        ' there.
        Me.CurrentState = PortStates.Closed
        stXonReceived = DateTime.MinValue
        WorkThread = New System.Threading.Thread(New Threading.ThreadStart(AddressOf WorkSub))
        ' The apartment state has to be chosen before Start; it cannot be changed once the thread
        ' runs.
        WorkThread.SetApartmentState(ApartmentState.STA)
        WorkThread.Start()
    End Sub
    ''' <summary>
    ''' Side effects in the setter act on Thread.CurrentThread, so they are meant to run on the
    ''' worker thread that drives the state machine.
    ''' </summary>
    Protected Property CurrentState() As PortStates
        Get
            Return internalCurrent
        End Get
        Set(value As PortStates)
            ' Reassigning the same state is a no-op, so priority, handshake and status-file work
            ' happen only on real transitions.
            If value = internalCurrent Then
                Exit Property
            End If
            internalCurrent = value
            ' Quiet states (closed, retrying, polling, idle) drop to Lowest priority; every other
            ' state runs at Normal.
            If value = PortStates.Closed Or value = PortStates.Closed_Retrying Or value = PortStates.Haas_Polling Or value = PortStates.Idle Then
                Thread.CurrentThread.Priority = ThreadPriority.Lowest
            Else
                Thread.CurrentThread.Priority = ThreadPriority.Normal
            End If
            ' Idle and polling turn both handshakes off, and Sending turns them on according to
            ' Config.Handshake; any other state, or another Handshake value while sending, leaves
            ' the current settings as they are.
            If value = PortStates.Idle Or value = PortStates.Haas_Polling Then
                HandshakeXonXoff = False
                HandshakeCtsRts = False
            ElseIf value = PortStates.Sending Then
                If Config.Handshake = Client.ConfigFunctions.HandshakeTypes.Both Then
                    HandshakeXonXoff = True
                    HandshakeCtsRts = True
                ElseIf Config.Handshake = Client.ConfigFunctions.HandshakeTypes.RTS_CTS Then
                    HandshakeXonXoff = False
                    HandshakeCtsRts = True
                ElseIf Config.Handshake = Client.ConfigFunctions.HandshakeTypes.XON_XOFF Then
                    HandshakeXonXoff = True
                    HandshakeCtsRts = False
                End If
            End If
            'now iterate up to 11 times, 50ms each, trying to inform the server.  If we fail, assume the other thread owns the status file and it will be updated later
            For sleepy As Integer = 0 To 10 Step 1
                ' The sleep comes before each attempt, so even a first-try success costs 50 ms; if
                ' two attempts throw and the third succeeds, the wait is 150 ms, and at most 11
                ' attempts take about 550 ms.
                Thread.Sleep(50)
                Try
                    UpdateStatusFile(value, "", 0L, 0L)
                Catch ex As Exception
                    Continue For
                End Try
                Exit For
            Next
        End Set
    End Property
    Private Sub WorkSub()
        ' The name carries the port's config name, so each port's worker can be told apart while
        ' debugging.
        Thread.CurrentThread.Name = "Port_" & Config.Name
        Thread.CurrentThread.Priority = ThreadPriority.BelowNormal

        'check if roots are valid
        Try
            ' A missing or empty list becomes just ServerRoot, while a blank or nonexistent first
            ' entry is replaced in place and later entries are kept, e.g. {"", "D:\in"} becomes
            ' {ServerRoot, "D:\in"}; any exception leaves the config unchanged.
            Dim tempRX() As String = Config.ReceiveDirectories
            If tempRX Is Nothing Then
                Config.ReceiveDirectories = {ServerInfo.ServerRoot}
            ElseIf tempRX.Length < 1 Then
                Config.ReceiveDirectories = {ServerInfo.ServerRoot}
            ElseIf tempRX(0) = "" Then
                tempRX(0) = ServerInfo.ServerRoot
                Config.ReceiveDirectories = tempRX
            ElseIf My.Computer.FileSystem.DirectoryExists(tempRX(0)) = False Then
                tempRX(0) = ServerInfo.ServerRoot
                Config.ReceiveDirectories = tempRX
            End If
        Catch ex As Exception
        End Try
        Try
            ' Send directories get the same fallback to ServerRoot as the receive directories
            ' above.
            Dim tempTX() As String = Config.SendDirectories
            If tempTX Is Nothing Then
                Config.SendDirectories = {ServerInfo.ServerRoot}
            ElseIf tempTX.Length < 1 Then
                Config.SendDirectories = {ServerInfo.ServerRoot}
            ElseIf tempTX(0) = "" Then
                tempTX(0) = ServerInfo.ServerRoot
                Config.SendDirectories = tempTX
            ElseIf My.Computer.FileSystem.DirectoryExists(tempTX(0)) = False Then
                tempTX(0) = ServerInfo.ServerRoot
                Config.SendDirectories = tempTX
            End If
        Catch ex As Exception
        End Try

        ' The inner loop calls handlers back to back with no delay, so pacing is left to each
        ' handler; an exception drops to this outer loop, which waits 500 ms and starts
        ' dispatching again.
        Do Until stAborting = True
            Try
                Do Until stAborting = True
                    Select Case CurrentState
                        Case PortStates.Closed
                            WorkSubClosed()
                        Case PortStates.Closing
                            WorkSubClosing()
                        Case PortStates.Closed_Retrying
                            WorkSubClosedRetrying()
                        Case PortStates.Opening
                            WorkSubOpening()
                        Case PortStates.Haas_Polling
                            WorkSubHaasPoll()
                        Case PortStates.Idle
                            WorkSubIdle()
                        Case PortStates.Receiving
                            WorkSubReceiving()
                        Case PortStates.Sending
                            WorkSubSending()
                        Case PortStates.Sending_Binary
                            WorkSubSendingBinary()
                        Case PortStates.Receiving_Binary
                            WorkSubReceivingBinary()
                        Case PortStates.Terminal
                            WorkSubTerminal()
                        Case PortStates.Sending_CMT
                            WorkSubSendingCMT()
                        Case PortStates.Receiving_CMT
                            WorkSubReceivingCMT()
                        Case PortStates.Initializing_CMT
                            WorkSubInitializingCMT()
                        ' An unlicensed port is handled the same way as a closed one.
                        Case PortStates.Unlicensed
                            WorkSubClosed()
                        ' Any state not listed falls back to Close.
                        Case Else
                            Close()
                    End Select
                Loop
            Catch ex As Exception

            End Try
            Thread.Sleep(500)
        Loop
        ' Errors while closing are ignored so that the final Closed state is still set and
        ' reported.
        Try : PortClose() : Catch ex As Exception : End Try
        CurrentState = PortStates.Closed
    End Sub

    Private Sub WorkSubHaasPoll()
        ' Static, so once HAASDEBUG switches debugging on it stays on for later calls, even if
        ' RemoteCommandPut changes.
        Static showDebug As Boolean = False
        If Config.RemoteCommandPut = "HAASDEBUG" Then
            If showDebug = False Then AddLogEntry("Haas Debug Enabled")
            showDebug = True
        End If
        ' Returning here leaves the state at Haas_Polling, so the dispatcher calls this handler
        ' again on its next pass.
        If stHaasDisabledUntil >= Now Then
            If showDebug = True Then AddLogEntry("Haas Polling disabled until: " & stHaasDisabledUntil.ToString("yyyy-MM-dd HH:mm:ss"))
            Exit Sub
        End If
        ' Counts consecutive polls that got no reply at all; any non-empty reply resets it to
        ' zero.
        Static unansweredPolls As Long = 0

        ' A query is sent only when both the transmit and receive buffers are empty, so Q500 never
        ' mixes with other traffic.
        If TxBytesRemaining = 0 And RxBytesAvailable = 0 Then
            Dim outString As String = "Q500" & vbCrLf
            TxData(outString)
            If showDebug Then AddLogEntry("Haas Q500 transmitted")
            Dim incomingString As String = ""
            ' Allows 500 ms for the reply to begin, then 100 ms between later chunks.
            incomingString = WorkSubHaasPollGet(500, 100)
            If incomingString.Length > 0 And showDebug Then AddLogEntry("Haas Data: " & incomingString)
            If incomingString.Length > 0 Then
                unansweredPolls = 0
                If WorkSubHaasPollParse(incomingString) Then
                    If showDebug Then AddLogEntry("Haas response received")
                    incomingString = ""
                Else
                    If incomingString.Length > 0 Then internalPassRxBytes = incomingString
                End If
            Else
                unansweredPolls += 1
            End If
        Else
            If showDebug Then AddLogEntry("Haas not transmitted, TX: " & TxBytesRemaining.ToString & "  RX: " & RxBytesAvailable.ToString)
        End If
        ' The count is not reset here, so from the fifth silent poll onward every call sets
        ' Disconnected again, including calls where nothing was transmitted.
        If unansweredPolls >= 5 Then
            MonitoringSetStatus(AlviNixPlugin.RTCncStatusCode.Disconnected)
            HaasLog("WORKSUBHAASPOLL - UNANSWERED POLLS >=5")
        End If
        ' Every completed poll attempt hands control back to Idle.
        CurrentState = PortStates.Idle
    End Sub
    ''' <summary>
    ''' Returns "" if nothing arrives during the initial wait. Otherwise it appends chunks until a
    ''' gap brings no data, the text ends with ChrW(23) CR LF "&gt;", or 2 s have passed since
    ''' entry. Because that deadline includes the 500 ms initial wait, only about 1.5 s remain for
    ''' later chunks; an exception throws away whatever was gathered and returns "".
    ''' </summary>
    Private Function WorkSubHaasPollGet(ByVal inInitialWaitTime As Integer, ByVal inContinuingWaitTime As Integer) As String
        Try
            Dim tempTimeout As Date = Now
            Dim tempRxString As String = ""
            Thread.Sleep(inInitialWaitTime)
            If RxBytesAvailable >= 1 Then
                tempRxString = tempRxString & RxData
                Dim newInput As String = ""
                Do
                    Thread.Sleep(inContinuingWaitTime)
                    ' When no bytes are waiting, newInput stays "", and the following check ends
                    ' the loop.
                    If RxBytesAvailable > 0 Then newInput = RxData()
                    If newInput.Length > 0 Then
                        tempRxString = tempRxString & newInput
                        newInput = ""
                    Else
                        Exit Do
                    End If
                Loop Until tempRxString.EndsWith(ChrW(23) & vbCrLf & ">") Or tempTimeout.AddSeconds(2) < Now
                Return tempRxString
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Sub HaasLog(ByVal inText As String)
    End Sub

End Class
