''' <summary>
''' Simulates a serial port without hardware for the Demo port type. Open and close only flip a flag
''' after a short pause, and the handshake, parity and stop-bit properties return fixed values and
''' ignore writes. Reception works by polling RxBytesAvailable and then reading RxData. In a
''' receiving state a fixed test program is delivered at most once every 15 seconds, timed by
''' stDataLastReceived; while idle with items in Queue, one XON character is reported after a 7
''' second delay. TxData trims its ByRef argument by a chunk sized from the configured baud rate, so
''' a transfer is consumed over several calls as on a real line.
''' </summary>
Friend Class PortRS232Demo
    Inherits PortRS232Common
    Private stOpen As Boolean = False
    Private stOpenBarcode As Boolean = False
    ''' <summary>
    ''' Starting at Date.MinValue makes the first poll in a receiving state deliver the test program
    ''' at once instead of after 15 seconds.
    ''' </summary>
    Private stDataLastReceived As Date = Date.MinValue
    Private _DataBits As Integer
    Friend Sub New(inServerInfo As Main.ServerInfoStruct, inCncName As String, inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)
    End Sub

    Protected Overrides ReadOnly Property CTS As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The timestamp format always gives 15 characters, so the length reported by RxBytesAvailable
    ''' matches the text RxData returns right after it.
    ''' </summary>
    Private Function DummyProgram() As String
        Return "%" & vbCrLf & _
               "O5555(DNC TEST FILE)" & vbCrLf & _
               "(THIS IS HARD CODED TO PORT TYPE DEMO)" & vbCrLf & _
               "(IT DOES NOT CHANGE OTHER THAN THIS DATE)" & vbCrLf & _
               "(" & Now.ToString("yyyyMMdd HHmmss") & ")" & vbCrLf & _
               "(OK HERE IS ANOTHER LINE)" & vbCrLf & _
               "M30" & vbCrLf & _
               "%" & vbCrLf
    End Function
    Protected Overrides Property DataBits As Integer
        Get
            Return _DataBits
        End Get
        Set(value As Integer)
            _DataBits = value
        End Set
    End Property
    Protected Overrides ReadOnly Property DSR As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Overrides WriteOnly Property DTR As Boolean
        Set(value As Boolean)
        End Set
    End Property

    Protected Overrides Sub QueueChanged2()
        Return
    End Sub
    Protected Overrides Sub Flush()
    End Sub

    Protected Overrides Property HandshakeCtsRts As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Protected Overrides Property HandshakeDsrDtr As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Protected Overrides Property HandshakeXonXoff As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property
    Protected Overrides ReadOnly Property IsOpen As Boolean
        Get
            Return stOpen
        End Get
    End Property
    Protected Overrides Property Parity As EvdeVan.ConfigFunctions.ParityTypes
        Get
            Return (EvdeVan.ConfigFunctions.ParityTypes.Even)
        End Get
        Set(value As EvdeVan.ConfigFunctions.ParityTypes)
        End Set
    End Property

    Protected Overrides Sub PortClose()

        ' Open and close only change stOpen, which IsOpen reports, after a 150 ms pause.
        System.Threading.Thread.Sleep(150)
        stOpen = False
    End Sub

    Protected Overrides Sub PortOpen()
        System.Threading.Thread.Sleep(150)
        stOpen = True

    End Sub
    Protected Overrides WriteOnly Property RTS As Boolean
        Set(value As Boolean)
        End Set
    End Property

    Protected Overrides ReadOnly Property RxBytesAvailable As Integer
        Get
            ' In a receiving state, once 15 seconds have passed since the last delivery, the full
            ' test program length is reported; RxData then returns that program and restarts the
            ' 15 second window.
            If (stPortState = PortStates.Receiving Or stPortState = PortStates.Receiving_Binary) And
                stDataLastReceived.AddSeconds(15) < Now Then
                Return DummyProgram.Length
            Else
                ' Static keeps xonDueAt between calls. Date.MaxValue means no countdown is running,
                ' and an empty queue or a non-idle state resets it.
                Static xonDueAt As Date = Date.MaxValue
                If Queue.Items Is Nothing Then
                    xonDueAt = Date.MaxValue : Return 0
                End If
                If Queue.Items.Length < 1 Then
                    xonDueAt = Date.MaxValue
                    Return 0
                End If
                If State <> Port.PortStates.Idle Then
                    xonDueAt = Date.MaxValue
                    Return 0
                End If
                ' The first idle poll with queued items starts a 7 second countdown and reports 0;
                ' after that, every poll reports one byte until the queue empties or the state
                ' leaves Idle. Example: items queued at 10:00:00 give 0 until just after 10:00:07,
                ' then 1.
                If Queue.Items.Length > 0 And xonDueAt = Date.MaxValue Then
                    xonDueAt = Now.AddSeconds(7)
                    Return 0
                ElseIf Queue.Items.Length > 0 And xonDueAt < Now Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property RxData As String
        Get
            ' Uses the same 15 second test as RxBytesAvailable to decide whether to hand out the
            ' program; otherwise it returns the single XON character that matches the one byte
            ' reported after the idle countdown.
            If (stPortState = PortStates.Receiving Or stPortState = PortStates.Receiving_Binary) And
            stDataLastReceived.AddSeconds(15) < Now Then
                stDataLastReceived = Now
                Return DummyProgram()
            Else
                Return ChrW(Port.XON)
            End If
        End Get

    End Property

    Protected Overrides ReadOnly Property RxDataByte As Byte()
        Get
            ' Binary reads are not simulated here.
            Return Nothing
        End Get
    End Property
    Protected Overrides Property StopBits As Single
        Get
            Return 1
        End Get
        Set(value As Single)
        End Set
    End Property
    Protected Overrides ReadOnly Property TxBytesRemaining As Integer
        Get
            ' Nothing is ever buffered, so nothing is reported as pending, and WaitForTx has
            ' nothing to wait for.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Takes up to one baud-sized chunk from inData, returns how many characters it took and leaves
    ''' the rest in inData. Example: at 9600 baud a 100-character string returns 32 and leaves 68;
    ''' at 300 baud only 1 character is taken per call.
    ''' </summary>
    Protected Overrides Function TxData(ByRef inData As String) As Integer
        If inData Is Nothing Then Return 0
        Dim maxBaud As Integer
        Select Case Config.BaudRate
            Case Is >= 19200
                maxBaud = 8 * 8
            Case Is >= 9600
                maxBaud = 4 * 8
            Case Is >= 4800
                maxBaud = 2 * 8
            Case Is >= 2400
                maxBaud = 8
            Case Is >= 1200
                maxBaud = 4
            Case Is >= 600
                maxBaud = 2
            Case Else
                maxBaud = 1
        End Select
        ' When the remainder fits in one chunk, it is taken whole and the caller's string ends up
        ' empty.
        If inData.Length <= maxBaud Then
            TxData = inData.Length
            inData = ""
        Else
            TxData = maxBaud
            inData = inData.Substring(maxBaud)
        End If
    End Function

    Public Overrides ReadOnly Property Type As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.Demo
        End Get
    End Property

    Protected Overrides Sub WaitForTx(Optional inMaxWait As Integer = 0, Optional inFlushWhenExpired As Boolean = True)
    End Sub
End Class
