Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.Web.Services
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Security
Imports SYRAVIO.Comm
Imports System.IO.Ports
''' <summary>
''' Defines a port of type Quatech_TCP on top of the shared RS-232 port base, handing its
''' constructor arguments straight to that base. Each lifecycle call here (open, close, reset,
''' reload, flush, queue change, port open and close, transmit wait) returns without acting. Status
''' reads give fixed answers: False for the line states and IsOpen, zero for counts and sent
''' characters, and empty data. Handshake and framing settings are plain stored values that nothing
''' in this class reads.
''' </summary>
Friend Class PortQuatechTcp
    Inherits PortRS232Common
    ''' <summary>
    ''' All three arguments pass unchanged to the base constructor, so any handling of the config
    ''' array is the base class's.
    ''' </summary>
    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String,
                          ByVal inConfigArray As String())
        MyBase.New(inServerInfo, inCncName, inConfigArray)
    End Sub
    Public Overrides Sub Open()
    End Sub
    ''' <summary>
    ''' Returns the Quatech_TCP port type, whatever the configuration holds.
    ''' </summary>
    Public Overrides ReadOnly Property Type As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.Quatech_TCP
        End Get
    End Property
    Public Overrides Sub Close()
    End Sub
    Public Overrides Sub Reset()
    End Sub
    Public Overrides Sub ReloadConfig()
    End Sub
    Protected Overrides Sub Flush()
    End Sub
    Protected Overrides Sub QueueChanged2()
    End Sub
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
    ''' RxData gives an empty string while RxDataByte gives Nothing, so a caller reading either must
    ''' handle its own empty form.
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
    ''' Reports zero characters sent and leaves inData as it was, even though it is passed ByRef.
    ''' </summary>
    Protected Overrides Function TxData(ByRef inData As String) As Integer
        Return 0
    End Function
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
    ''' <summary>
    ''' Stays False even after Open, since Open and PortOpen do nothing.
    ''' </summary>
    Protected Overrides ReadOnly Property IsOpen() As Boolean
        Get
            Return False
        End Get
    End Property
    Protected Overrides Property HandshakeCtsRts As Boolean

    Protected Overrides Property HandshakeXonXoff As Boolean

    Protected Overrides Sub PortClose()
    End Sub
    Protected Overrides Sub PortOpen()
    End Sub
    ''' <summary>
    ''' The DTR and RTS setters discard the value they are given.
    ''' </summary>
    Protected Overrides WriteOnly Property DTR() As Boolean
        Set(value As Boolean)
        End Set
    End Property
    Protected Overrides Property HandshakeDsrDtr As Boolean

    Protected Overrides WriteOnly Property RTS() As Boolean
        Set(value As Boolean)
        End Set
    End Property
    Protected Overrides Property DataBits As Integer

    Protected Overrides Property Parity As EvdeVan.ConfigFunctions.ParityTypes

    Protected Overrides Property StopBits As Single

    ''' <summary>
    ''' Returns at once, whatever inMaxWait or inFlushWhenExpired is.
    ''' </summary>
    Protected Overrides Sub WaitForTx(Optional inMaxWait As Integer = 0, Optional inFlushWhenExpired As Boolean = True)
    End Sub
End Class
