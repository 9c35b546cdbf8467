''' <summary>
''' Implements the base serial-port contract for the Moxa TCP port type as a port that carries no
''' data and stays closed. Line-state, receive and transmit members return fixed empty, zero or
''' False values. The lifecycle and flow methods return without doing anything. Only the three
''' handshake flags keep state, each held in its own field and read back through its property.
''' </summary>
Friend Class PortMoxaTcp
    Inherits PortRS232Common

    ''' <summary>
    ''' These three fields are the only state the class owns, and each backs one handshake property
    ''' getter and setter pair.
    ''' </summary>
    Private _HandshakeCtsRts As Boolean
    Private _HandshakeXonXoff As Boolean
    Private _HandshakeDsrDtr As Boolean

    Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray As String())

        MyBase.New(inServerInfo, inCncName, inConfigArray)

    End Sub

#Region " Start / End / ReloadConfig "
    ''' <summary>
    ''' Open, ReloadConfig, Close and Reset leave the object unchanged, so IsOpen still reports
    ''' False after Open is called.
    ''' </summary>
    Public Overrides Sub Open()

    End Sub
    Public Overrides Sub ReloadConfig()

    End Sub
    Public Overrides Sub Close()

    End Sub
    Public Overrides Sub Reset()

    End Sub
#End Region


#Region " QueueChanged (override) "

    Protected Overrides Sub QueueChanged2()

    End Sub


#End Region

#Region " Port - Properties (Mostly override) "

    Public Overrides ReadOnly Property Type() As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.Moxa_TCP
        End Get
    End Property

    ''' <summary>
    ''' CTS and DSR report False whatever the handshake flags hold.
    ''' </summary>
    Protected Overrides ReadOnly Property CTS() As Boolean
        Get
            Return False

        End Get
    End Property

    Protected Overrides ReadOnly Property DSR() As Boolean
        Get
            Return False

        End Get
    End Property

    ''' <summary>
    ''' Receive reads return an empty string here, while RxDataByte returns Nothing rather than an
    ''' empty array, so byte-based callers must allow for Nothing.
    ''' </summary>
    Protected Overrides ReadOnly Property RxData() As String
        Get
            Return ""


        End Get
    End Property

    Protected Overrides ReadOnly Property RxDataByte() As Byte()
        Get
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Reports 0 for any input and leaves the ByRef string as passed.
    ''' </summary>
    Protected Overrides Function TxData(ByRef inData As String) As Integer
        Return 0

    End Function

    ''' <summary>
    ''' With RxBytesAvailable and TxBytesRemaining both 0, pollers see nothing to read and no
    ''' pending transmit.
    ''' </summary>
    Protected Overrides ReadOnly Property RxBytesAvailable() As Integer
        Get
            Return 0

        End Get
    End Property

    Protected Overrides ReadOnly Property TxBytesRemaining() As Integer
        Get
            Return 0

        End Get
    End Property

    Protected Overrides ReadOnly Property IsOpen() As Boolean
        Get
            Return False

        End Get
    End Property


    ''' <summary>
    ''' The value set is stored and returned unchanged, so a caller that sets True reads True back,
    ''' though no line state changes.
    ''' </summary>
    Protected Overrides Property HandshakeCtsRts() As Boolean
        Get
            Return _HandshakeCtsRts

        End Get
        Set(ByVal Value As Boolean)
            _HandshakeCtsRts = Value
        End Set
    End Property

    Protected Overrides Property HandshakeXonXoff() As Boolean
        Get
            Return _HandshakeXonXoff

        End Get
        Set(ByVal Value As Boolean)
            _HandshakeXonXoff = Value
        End Set
    End Property

    Protected Overrides Sub PortOpen()

    End Sub

    Protected Overrides Sub PortClose()

    End Sub


    ''' <summary>
    ''' Writes to DTR and RTS are discarded.
    ''' </summary>
    Protected Overrides WriteOnly Property DTR() As Boolean
        Set(ByVal Value As Boolean)


        End Set
    End Property

    Protected Overrides Property HandshakeDsrDtr() As Boolean
        Get
            Return _HandshakeDsrDtr

        End Get
        Set(ByVal Value As Boolean)
            _HandshakeDsrDtr = Value
        End Set
    End Property

    Protected Overrides WriteOnly Property RTS() As Boolean
        Set(ByVal Value As Boolean)

        End Set
    End Property


    ''' <summary>
    ''' The setter ignores its value, so setting 8 and then reading gives 7.
    ''' </summary>
    Protected Overrides Property DataBits() As Integer
        Get
            Return 7

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Parity always reads None, and assignments are dropped.
    ''' </summary>
    Protected Overrides Property Parity() As EvdeVan.ConfigFunctions.ParityTypes
        Get
            Return EvdeVan.ConfigFunctions.ParityTypes.None

        End Get
        Set(ByVal Value As EvdeVan.ConfigFunctions.ParityTypes)
        End Set
    End Property

    ''' <summary>
    ''' Stop bits always read 1, whatever is assigned.
    ''' </summary>
    Protected Overrides Property StopBits() As Single
        Get
            Return 1

        End Get
        Set(ByVal Value As Single)


        End Set
    End Property

#End Region

#Region " Port - Methods (Override) "

    Protected Overrides Sub Flush()


    End Sub


    ''' <summary>
    ''' Returns at once, whatever inMaxWait or inFlushWhenExpired holds.
    ''' </summary>
    Protected Overrides Sub WaitForTx(Optional ByVal inMaxWait As Integer = 0, Optional ByVal inFlushWhenExpired As Boolean = True)

    End Sub

#End Region

End Class
