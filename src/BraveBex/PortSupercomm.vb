' Drives a physical RS-232 port through a TSCom object in SCom1, which PortOpen creates once the
' COM port is found and PortClose releases. Outgoing text passes through a one-slot buffer: TxData
' accepts a string only while stTxBuffer2 is empty and starts TxTimer, whose handler writes it
' once the port's output count is 128 or less. WaitForTx and TxBytesRemaining count that slot as
' pending output. Incoming data is read from the port on demand. Handshake and settings setters
' dereference SCom1, so PortOpen must run first; open and close are serialized on Port.SimulSL.
Imports System.IO.Ports
Friend Class PortSupercomm
    Inherits PortRS232Common

    ''' <summary>
    ''' The 1 ms interval starts a drain pass almost at once after TxData or TxBytesRemaining
    ''' enables the timer; the handler disables it on entry, so each enable gives one pass.
    ''' </summary>
    Private WithEvents TxTimer As New System.Timers.Timer(1)
    ''' <summary>
    ''' Holds at most one pending string; while it is non-empty, TxData refuses new data.
    ''' </summary>
    Private stTxBuffer2 As String = ""

    Protected WithEvents SCom1 As SYRAVIO.Comm.TSCom

    Private WithEvents EventsForm1 As New System.Windows.Forms.Form
    Private WithEvents EventsForm2 As New System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps TxTimer_Elapsed from running twice at once, since System.Timers.Timer raises Elapsed
    ''' on pool threads; Flush also clears it.
    ''' </summary>
    Private stThreadInProgress As Boolean = False

    Public Sub New(inServerInfo As Main.ServerInfoStruct, inCncName As String, inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)
    End Sub
    Public Overrides ReadOnly Property Type As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.Standard
        End Get
    End Property

    Protected Overrides ReadOnly Property CTS As Boolean
        Get
            Return Me.SCom1.CTSHolding
        End Get
    End Property
    Protected Overrides ReadOnly Property DSR As Boolean
        Get
            Return Me.SCom1.DSRHolding
        End Get
    End Property

    Protected Overrides Sub QueueChanged2()
    End Sub
    ''' <summary>
    ''' When there is no port object, the port is closed or nothing is waiting, the result is
    ''' Nothing and the port is not read.
    ''' </summary>
    Protected Overrides ReadOnly Property RxDataByte As Byte()
        Get
            If Me.SCom1 Is Nothing Then Return Nothing
            If Me.SCom1.PortOpen = False Then Return Nothing
            If Me.SCom1.InBufferCount < 1 Then Return Nothing
            Return Me.SCom1.Input
        End Get
    End Property
    Protected Overrides ReadOnly Property RxData As String
        Get
            Try
                If Me.SCom1 Is Nothing Then Return ""
                If Me.SCom1.PortOpen = False Then Return ""
                If Me.SCom1.InBufferCount < 1 Then Return ""

                ' The text read is passed to RxDiag before it is returned; any exception from the
                ' port or the hook yields an empty string, which looks the same as no data.
                Dim supercommReturn As String = Me.SCom1.InputString
                If supercommReturn Is Nothing Then supercommReturn = ""
                Try
                    Me.RxDiag(supercommReturn)
                Catch ex As System.Exception
                End Try
                Return supercommReturn

            Catch ex As System.Exception
            End Try
            Return ""
        End Get
    End Property
    Protected Overrides ReadOnly Property RxBytesAvailable As Integer
        Get
            If Me.SCom1 Is Nothing Then Return 0
            Return Me.SCom1.InBufferCount
        End Get
    End Property
    Protected Overrides ReadOnly Property IsOpen As Boolean
        Get
            If Me.SCom1 Is Nothing Then Return False
            Return Me.SCom1.PortOpen
        End Get
    End Property
    Protected Overrides Property HandshakeCtsRts As Boolean
        Get
            ' Only the exact values ctsrts and ctsrts with usexoff count as on, because the flags
            ' are compared as whole values and not bit by bit.
            If Me.SCom1.Handshaking = SYRAVIO.Comm.Handshaking.ctsrts Or
                Me.SCom1.Handshaking = (SYRAVIO.Comm.Handshaking.ctsrts Or SYRAVIO.Comm.Handshaking.usexoff) Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            ' Rebuilds the whole flag value from the requested CTS/RTS state plus the current
            ' XON/XOFF state, so turning CTS/RTS on replaces any dtrdsr flag.
            Dim newHandshake As SYRAVIO.Comm.Handshaking = Me.SCom1.Handshaking
            If value = True Then
                If Me.HandshakeXonXoff = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.ctsrts Or SYRAVIO.Comm.Handshaking.usexoff
                Else
                    newHandshake = SYRAVIO.Comm.Handshaking.ctsrts
                End If
            Else
                If Me.HandshakeXonXoff = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.usexoff
                Else
                    newHandshake = SYRAVIO.Comm.Handshaking.none
                End If
            End If
            ' Before the mode changes, the output buffer gets up to 101 checks 50 ms apart, about
            ' 5 seconds, to drain while Port.SendSL is held; the new mode is applied even if bytes
            ' remain.
            If newHandshake <> Me.SCom1.Handshaking Then
                SyncLock Port.SendSL
                    For tryCount As Integer = 0 To 100
                        If Me.SCom1.OutBufferCount < 1 Then Exit For
                        System.Threading.Thread.Sleep(50)
                    Next
                    Me.SCom1.Handshaking = newHandshake
                End SyncLock
            End If
        End Set
    End Property
    Protected Overrides Property HandshakeXonXoff As Boolean
        'Only Xon/Xoff Flow Control...Not RTS or DTA (either solo or when used with XON/XOFF.
        Get
            ' XON/XOFF counts as on when it is used alone or combined with exactly one hardware
            ' mode.
            If Me.SCom1.Handshaking = SYRAVIO.Comm.Handshaking.usexoff Or
               Me.SCom1.Handshaking = (SYRAVIO.Comm.Handshaking.usexoff Or SYRAVIO.Comm.Handshaking.ctsrts) Or
               Me.SCom1.Handshaking = (SYRAVIO.Comm.Handshaking.usexoff Or SYRAVIO.Comm.Handshaking.dtrdsr) Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            ' Keeps whichever hardware mode is active, checking CTS/RTS first, and adds or removes
            ' usexoff. Example: with dtrdsr set, setting True gives usexoff Or dtrdsr.
            Dim newHandshake As SYRAVIO.Comm.Handshaking = Me.SCom1.Handshaking
            If value = True Then
                If Me.HandshakeCtsRts = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.usexoff Or SYRAVIO.Comm.Handshaking.ctsrts
                ElseIf Me.HandshakeDsrDtr = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.usexoff Or SYRAVIO.Comm.Handshaking.dtrdsr
                Else
                    newHandshake = SYRAVIO.Comm.Handshaking.usexoff
                End If
            Else
                If Me.HandshakeCtsRts = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.ctsrts
                ElseIf Me.HandshakeDsrDtr = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.dtrdsr
                Else
                    newHandshake = SYRAVIO.Comm.Handshaking.none
                End If
            End If
            If newHandshake <> Me.SCom1.Handshaking Then
                SyncLock Port.SendSL
                    For tryCount As Integer = 0 To 100
                        If Me.SCom1.OutBufferCount < 1 Then Exit For
                        System.Threading.Thread.Sleep(50)
                    Next
                    Me.SCom1.Handshaking = newHandshake
                End SyncLock
            End If
        End Set
    End Property
    Protected Overrides Property HandshakeDsrDtr As Boolean
        Get
            If Me.SCom1.Handshaking = SYRAVIO.Comm.Handshaking.dtrdsr Or
                Me.SCom1.Handshaking = (SYRAVIO.Comm.Handshaking.dtrdsr Or SYRAVIO.Comm.Handshaking.usexoff) Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            ' Like the CTS/RTS setter, this keeps only the XON/XOFF part of the old value, so an
            ' existing ctsrts flag is dropped.
            Dim newHandshake As SYRAVIO.Comm.Handshaking = Me.SCom1.Handshaking
            If value = True Then
                If Me.HandshakeXonXoff = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.dtrdsr Or SYRAVIO.Comm.Handshaking.usexoff
                Else
                    newHandshake = SYRAVIO.Comm.Handshaking.dtrdsr
                End If
            Else
                If Me.HandshakeXonXoff = True Then
                    newHandshake = SYRAVIO.Comm.Handshaking.usexoff
                Else
                    newHandshake = SYRAVIO.Comm.Handshaking.none
                End If
            End If
            If newHandshake <> Me.SCom1.Handshaking Then
                SyncLock Port.SendSL
                    For tryCount As Integer = 0 To 100
                        If Me.SCom1.OutBufferCount < 1 Then Exit For
                        System.Threading.Thread.Sleep(50)
                    Next
                    Me.SCom1.Handshaking = newHandshake
                End SyncLock
            End If
        End Set
    End Property
    Protected Overrides Sub PortClose()
        SyncLock Port.SimulSL
            ' Close errors are ignored, so the reference is still dropped and the barcode reader
            ' is still closed.
            Try
                If Me.SCom1 IsNot Nothing Then
                    Me.SCom1.PortOpen = False
                End If
                Me.TxDiag("<<PORT CLOSE>>")
            Catch ex As Exception
            End Try
            System.Threading.Thread.Sleep(10)
        End SyncLock
        System.Threading.Thread.Sleep(10)
        ' Clearing SCom1 sends IsOpen, RxData, RxBytesAvailable and TxData into their Nothing
        ' checks until PortOpen creates a new object.
        Me.SCom1 = Nothing
        Me.CloseBarcode()
    End Sub
    Protected Overrides Sub PortOpen()
        ' If no matching port is found, opening stops without error and SCom1 keeps its old value;
        ' only IsOpen shows the outcome.
        Dim strSerialPorts As String() = System.IO.Ports.SerialPort.GetPortNames
        If strSerialPorts Is Nothing Then
            Exit Sub
        End If
        ' ComPort 3 gives "COM3", which is compared against upper-cased system names, or passes
        ' when SUPERCOM_COM3 names an existing device (the stand-in's mapping; Mono lists /dev/tty*).
        Dim stsupercomPort As String = ("COM" & Config.ComPort.ToString.Trim)
        ' A matching name or an existing device path leaves the loop and opening goes on; reaching
        ' the last name without a match returns.
        For i As Integer = 0 To strSerialPorts.Length - 1
            If (strSerialPorts(i).ToUpper = stsupercomPort) OrElse IO.File.Exists(Environ("SUPERCOM_" & stsupercomPort)) Then
                Exit For
            ElseIf (i = strSerialPorts.Length - 1) Then
                Exit Sub  'Can't find one of the serial ports!
            End If
        Next
        Dim settingString As String = SettingsString()
        ' The constructor gets the port number minus one, so COM3 is passed as 2, along with the
        ' settings string built from Config.
        Me.SCom1 = New SYRAVIO.Comm.TSCom(Config.ComPort - 1, EventsForm1, SYRAVIO.Comm.ComType.RS232, settingString)
        Me.SCom1.ConnectTimeout = 30
        Me.SCom1.OutTimeOut = 250
        SyncLock Port.SimulSL
            Try
                ' A failed open is swallowed; the PortOpen check further down then skips the open
                ' marker and the barcode reader.
                Me.SCom1.PortOpen = True
            Catch ex As Exception
            End Try
        End SyncLock

        System.Threading.Thread.Sleep(200)


        ' With StartupToggleRtsDtr, both lines drop for 500 ms and then rise again; in every case
        ' both lines end up raised before the port is used.
        If Config.StartupToggleRtsDtr Then
            Me.SCom1.RTSEnable = False
            Me.SCom1.DTREnable = False
            System.Threading.Thread.Sleep(500)
            Me.SCom1.RTSEnable = True
            Me.SCom1.DTREnable = True
        End If

        If Me.SCom1.RTSEnable = False Then Me.SCom1.RTSEnable = True
        If Me.SCom1.DTREnable = False Then Me.SCom1.DTREnable = True
        If Me.SCom1.PortOpen = True Then
            Me.TxDiag("<<PORT OPEN>>")
            Me.OpenBarcode()
        End If
    End Sub
    ''' <summary>
    ''' Builds the settings string as baud, parity letter, data bits and stop bits. Even gives E,
    ''' Odd gives O, and every other parity, Mark included, gives N. Example: 9600 baud, Even, 7
    ''' data bits and 2 stop bits give 9600,E,7,2.
    ''' </summary>
    Private Function SettingsString() As String
        If Config.Parity = EvdeVan.ConfigFunctions.ParityTypes.Even Then
            Return Config.BaudRate.ToString.Trim & ",E," &
                    Config.DataBits.ToString.Trim & "," &
                    Config.StopBits.ToString.Trim
        ElseIf Config.Parity = EvdeVan.ConfigFunctions.ParityTypes.Odd Then
            Return Config.BaudRate.ToString.Trim & ",O," &
                    Config.DataBits.ToString.Trim & "," &
                    Config.StopBits.ToString.Trim
        Else
            Return Config.BaudRate.ToString.Trim & ",N," &
                    Config.DataBits.ToString.Trim & "," &
                    Config.StopBits.ToString.Trim
        End If
    End Function
    Protected Overrides WriteOnly Property DTR As Boolean
        Set(value As Boolean)
            Me.SCom1.DTREnable = value
        End Set
    End Property
    Protected Overrides WriteOnly Property RTS As Boolean
        Set(value As Boolean)
            Me.SCom1.RTSEnable = value
        End Set
    End Property
    Protected Overrides Property DataBits As Integer
        Get
            Return Config.DataBits
        End Get
        Set(value As Integer)
            ' Only 7 or 8 is accepted and other values are ignored silently; an accepted value is
            ' saved to Config and applied to the open port at once.
            If value = 7 Or value = 8 Then
                Config.DataBits = value
                Me.SCom1.Settings = SettingsString()
            End If
        End Set
    End Property
    Protected Overrides Property Parity As EvdeVan.ConfigFunctions.ParityTypes
        Get
            Return Config.Parity
        End Get
        Set(value As EvdeVan.ConfigFunctions.ParityTypes)
            Try
                ' Mark is refused. Because errors are swallowed, Config can hold the new parity
                ' even when applying it to the port fails.
                If value = EvdeVan.ConfigFunctions.ParityTypes.Mark Then Exit Property
                Config.Parity = value
                Me.SCom1.Settings = SettingsString()
            Catch ex As System.Exception

            End Try
        End Set
    End Property
    Protected Overrides Property StopBits As Single
        Get
            Return Config.StopBits
        End Get
        Set(value As Single)
            ' Only 1, 1.5 or 2 is accepted; 1.5 is exact in a Single, so the equality test is
            ' reliable.
            If value = 1 Or value = 1.5 Or value = 2 Then
                Config.StopBits = value
                Me.SCom1.Settings = SettingsString()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Takes all of inData at once when the slot is free and returns its length. While an earlier
    ''' string is still pending, it returns 0 and leaves inData untouched, so the caller must retry.
    ''' Example: a 500-character block returns 500 and empties inData.
    ''' </summary>
    Protected Overrides Function TxData(ByRef inData As String) As Integer
        If Me.SCom1 Is Nothing Then Return 0
        If Me.SCom1.PortOpen = False Then Return 0
        If stTxBuffer2 Is Nothing Then stTxBuffer2 = ""
        If Me.stTxBuffer2.Length > 0 Then Return 0
        TxData = inData.Length
        stTxBuffer2 = inData : inData = ""
        Me.TxTimer.Enabled = True
    End Function
    Protected Overrides Sub WaitForTx(Optional inMaxWait As Integer = 0, Optional inFlushWhenExpired As Boolean = True)
        Dim waitcount As Integer = 0
        Dim waitstep As Integer = 50
        ' Polls every 50 ms while the port holds output or the slot is not empty; inMaxWait 0
        ' waits with no limit. Example: inMaxWait 1000 gives up on the 21st step, at 1050 ms.
        Do While Me.SCom1.OutBufferCount > 0 Or Me.stTxBuffer2.Length > 0
            System.Threading.Thread.Sleep(waitstep)
            waitcount += waitstep
            If inMaxWait > 0 And waitcount > inMaxWait Then
                ' Without flush, expiry just ends the wait; with flush, the pending string is
                ' discarded and the port is closed and reopened under Port.SimulSL.
                If inFlushWhenExpired = False Then Exit Do
                stTxBuffer2 = ""
                SyncLock Port.SimulSL
                    Me.SCom1.PortOpen = False
                    Me.TxDiag("<<PORT CLOSE>>")
                    System.Threading.Thread.Sleep(10)
                    Me.SCom1.PortOpen = True
                    Me.TxDiag("<<PORT OPEN>>")
                End SyncLock
                Exit Do
            End If
        Loop
    End Sub
    Protected Overrides ReadOnly Property TxBytesRemaining As Integer
        Get
            If Me.SCom1 Is Nothing Then Return 0
            If Me.SCom1.PortOpen = False Then Return 0
            ' If the port has emptied but text is still waiting, the timer restarts here, so a
            ' pass that stopped early resumes when the count is polled. The result adds both
            ' parts: 40 bytes in the port and 200 waiting gives 240.
            If Me.SCom1.OutBufferCount = 0 And stTxBuffer2.Length > 0 Then
                Me.TxTimer.Enabled = True
            End If
            Return Me.SCom1.OutBufferCount + stTxBuffer2.Length
        End Get
    End Property

    Private Sub TxTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles TxTimer.Elapsed
        Me.TxTimer.Enabled = False
        Static MyCharDelay As Integer = Config.CharacterDelay
        Static MyBlockDelay As Integer = Config.BlockDelay
        If Me.stThreadInProgress = False Then
            Me.stThreadInProgress = True
            Try
                Do
                    If Me.stTxBuffer2 Is Nothing Then
                        stTxBuffer2 = ""
                        Exit Do
                    End If
                    If Me.stTxBuffer2 = "" Then Exit Do
                    If Me.SCom1 Is Nothing Then Exit Do
                    If Me.SCom1.PortOpen = False Then Exit Do
                    If Me.stTxBuffer2.Length <= 0 Then Exit Do

                    ' The whole pending string is written only when the port's output count is 128
                    ' or less; otherwise the handler sleeps 15 ms and checks again, staying on
                    ' this thread until the slot empties or the port closes.
                    If Me.SCom1.OutBufferCount <= 128 Then
                        Try
                            System.Threading.Thread.Sleep(1)
                            Me.SCom1.OutputString = Me.stTxBuffer2
                            System.Threading.Thread.Sleep(1)
                            Me.TxDiag(Me.stTxBuffer2)
                            Me.stTxBuffer2 = ""
                        Catch ex As Exception
                            ' A failed write is logged and the string is kept, so the loop tries
                            ' it again.
                            Me.AddLogEntry("SuperCom: " & ex.Message)
                        End Try
                    Else
                        System.Threading.Thread.Sleep(15)
                    End If
                Loop
            Catch ex As Exception
            End Try
            Me.stThreadInProgress = False
        End If
    End Sub

    ''' <summary>
    ''' Discards only the pending string and resets the run guard; bytes already handed to the port
    ''' are left alone.
    ''' </summary>
    Protected Overrides Sub Flush()
        Me.stTxBuffer2 = ""
        Me.stThreadInProgress = False
    End Sub
    ''' <summary>
    ''' Empty hooks that receive each chunk sent or received and the open and close markers;
    ''' subclasses can override them to record traffic.
    ''' </summary>
    Protected Overridable Sub TxDiag(inData As String)
    End Sub
    Protected Overridable Sub RxDiag(inData As String)
    End Sub

End Class
