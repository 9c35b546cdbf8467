Imports System.Net
Imports System.Net.Sockets
Imports Item = EvdeVan.QueueFunctions.QueueListItem

' FOCAS and HEIDENHAIN TCP ports of a running server, talking to the stand-in controls of
' stubs/fwlib32 (FOCAS_STANDIN_ROOT\<ip>_<port>\) and stubs/lsv2 (LSV2_STANDIN_ROOT\<ip>_19000\).
Public Class FocasHeidenhainTests
    Implements IDisposable

    ''' <summary>
    ''' Every test instance uses its own temp root, named with a new GUID without dashes, so
    ''' instances do not share configuration, receive or control folders.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bbfh" & Guid.NewGuid.ToString("N"))
    Private ReadOnly ReceiveFolder As String = Path.Combine(Root, "RECEIVE")
    ''' <summary>
    ''' The control folders are named by address and TCP port: 8193 is Start's default FOCAS port,
    ''' and 19000 is the port ListenAsTnc opens.
    ''' </summary>
    Private ReadOnly Focas As String = Path.Combine(Root, "focas", "127.0.0.1_8193")
    Private ReadOnly Tnc As String = Path.Combine(Root, "lsv2", "127.0.0.1_19000")
    Private Server As Main
    Private Client As Connection
    Private Listener As TcpListener
    ''' <summary>
    ''' Sockets accepted by ListenAsTnc stay open here until Dispose closes them, so the port's
    ''' connection to the control is not dropped from this side.
    ''' </summary>
    Private ReadOnly Held As New List(Of TcpClient)

    Public Sub New()
        ' The environment variables belong to the whole process and are set before any server
        ' starts, so the control libraries look into this instance's folders. CONFIGURATIONS is
        ' created here because Configure saves into it.
        Environment.SetEnvironmentVariable("FOCAS_STANDIN_ROOT", Path.Combine(Root, "focas"))
        Environment.SetEnvironmentVariable("LSV2_STANDIN_ROOT", Path.Combine(Root, "lsv2"))
        Directory.CreateDirectory(ReceiveFolder)
        Directory.CreateDirectory(Focas)
        Directory.CreateDirectory(Tnc)
        Directory.CreateDirectory(Path.Combine(Root, "SHARED", "CONFIGURATIONS"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Client IsNot Nothing Then Client.Disconnect()
        If Server IsNot Nothing Then Server.Halt()
        If Listener IsNot Nothing Then Listener.Stop()
        ' The held sockets are closed last, after the listener has stopped accepting.
        Held.ForEach(Sub(c) c.Close())
    End Sub

    Private Sub Configure(name As String, type As ConfigFunctions.PortTypes, tcpPort As Integer)
        ' Both ports receive into ReceiveFolder. H1 is given TCP port 0; its control is reached on
        ' the fixed 19000 of ListenAsTnc. The ".P2" suffix is added to the names of files received
        ' from path 2, as PathBasedControlUsesChosenPath checks with O3000.P2.
        Dim cfg As New ConfigFunctions(Path.Combine(Root, "SHARED", "CONFIGURATIONS"), name, New String(511) {})
        cfg.PortType = type
        cfg.IpAddress = "127.0.0.1"
        cfg.TcpPort = tcpPort
        cfg.ReceiveDirectories = {ReceiveFolder}
        cfg.ReceiveFilenameSuffixPath2 = ".P2"
        cfg.Save()
    End Sub

    ''' <summary>A licensed server with a FOCAS port F1 (TCP port focasPort) and a HEIDENHAIN TCP port H1.</summary>
    Private Function Start(Optional focasPort As Integer = 8193) As PortFunctions()
        ' F1 is configured before H1, and the tests take index 0 as F1 and index 1 as H1. Both are
        ' licensed (2), and the wait of 40 gives the two ports time to reach Idle before a test
        ' queues anything.
        Configure("F1", ConfigFunctions.PortTypes.FOCAS, focasPort)
        Configure("H1", ConfigFunctions.PortTypes.Heidenhain_TCP, 0)
        Server = TestServer.Start(Root)
        TestServer.LicensePorts(Server, 2)
        Client = New Connection(Path.Combine(Root, "SHARED"), "tester", Nothing, True)
        Assert.True(Client.Connect("pw"))
        Dim ports As PortFunctions() = Client.Ports
        Assert.True(WaitFor(Function() ports.All(Function(p) p.Status = PortFunctions.PortStatuses.Idle), 40))
        Return ports
    End Function

    ''' <summary>The control's LSV2 socket: TCP 19000 at the configured address (this machine).</summary>
    Private Sub ListenAsTnc()
        Listener = New TcpListener(IPAddress.Loopback, 19000)
        Listener.Start()
        Dim accept As Action = Sub() Listener.BeginAcceptTcpClient(Sub(ar)
                                                                      Try
                                                                          Held.Add(Listener.EndAcceptTcpClient(ar))
                                                                          accept()
                                                                      Catch ex As Exception
                                                                      End Try
                                                                  End Sub, Nothing)
        accept()
    End Sub

    Private Function Program(name As String, text As String) As String
        Dim p As String = Path.Combine(Root, name)
        ' Each program is wrapped in % lines with CRLF line ends and an M30 before the closing %,
        ' and is written under Root with the name given.
        File.WriteAllText(p, "%" & vbCrLf & text & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        Return p
    End Function

    Private Shared Sub Send(port As PortFunctions, item As Item)
        ' The item goes to the back of the queue; SendNow then asks the port to send at once.
        port.Queue.Add(item, Item.QueueLocationTypes.Back)
        port.SendNow()
    End Sub

    ''' <summary>The count of items in the port's queue file as it is now.</summary>
    Private Shared Function Queued(port As PortFunctions) As Integer
        port.Queue.Refresh()
        ' Items is Nothing when the queue is empty, so If turns that into 0.
        Return If(port.Queue.Items?.Length, 0)
    End Function

    <Fact>
    Public Sub FocasSendsQueuedProgramByNumber()
        Dim f1 As PortFunctions = Start()(0)
        Send(f1, New Item(Program("PART.NC", "O1234 (FACE)")))
        ' The program lands as O1234, the number from its text, not as PART.NC. Waiting for M30
        ' ensures the whole program has been written before its content is checked.
        Dim landed As String = Path.Combine(Focas, "O1234")
        Assert.True(WaitFor(Function() File.Exists(landed) AndAlso File.ReadAllText(landed).Contains("M30")), f1.ActivityLog)
        Assert.Contains("O1234 (FACE)", File.ReadAllText(landed))
        Assert.True(WaitFor(Function() Queued(f1) = 0))
        ' The control refuses a program without a number when the download ends.
        Send(f1, New Item(Program("NONUMBER.NC", "G0 X1")))
        ' The program without a number is reported as a failed transfer in the log.
        Assert.True(WaitFor(Function() f1.ActivityLog.Contains("Problem with transfer")), f1.ActivityLog)
    End Sub

    ' A program is asked for as the directory lists it ("number (comment)") and named by the request.
    <Fact>
    Public Sub FocasReceivesRequestedProgram()
        ' The control's copy uses LF line ends. The check at the end looks for CRLF, so receiving
        ' converts the line ends. The request "1000" omits the O, and the received file is named
        ' "1000" after the request.
        File.WriteAllText(Path.Combine(Focas, "O1000"), "%" & vbLf & "O1000 (PART)" & vbLf & "G0X1" & vbLf & "M30" & vbLf & "%")
        Dim f1 As PortFunctions = Start()(0)
        f1.Receive("1000")
        Dim received As String = Path.Combine(ReceiveFolder, "1000")
        Assert.True(WaitFor(Function() File.Exists(received) AndAlso File.ReadAllText(received).Contains("M30")), f1.ActivityLog)
        Assert.Contains("G0X1" & vbCrLf, File.ReadAllText(received))
    End Sub

    <Fact>
    Public Sub FocasDirectoryRequestReturnsControlPrograms()
        File.WriteAllText(Path.Combine(Focas, "O1000"), "%" & vbLf & "O1000 (PART)" & vbLf & "M30" & vbLf & "%")
        File.WriteAllText(Path.Combine(Focas, "O20"), "%" & vbLf & "O20 (SHORT)" & vbLf & "M30" & vbLf & "%")
        Start()
        ' READFOCASDIRECTORY<path> with the port's name, in the client's message file (server-core protocol).
        Dim messages As String = Path.Combine(Root, "SHARED", "MESSAGES")
        ' The message holds the command, a "1" argument, Chr(255) as separator, and the port name
        ' F1. The answer check also requires a non-empty file, because the file can exist before
        ' its text is written. The listing drops the O prefix: O1000 appears as "1000 (PART)".
        File.WriteAllText(Path.Combine(messages, Client.ID & ".FWDNCCTS"), "READFOCASDIRECTORY1" & Chr(255) & "F1")
        Dim answer As String = Path.Combine(messages, Client.ID & ".FWDNCDirectory")
        Assert.True(WaitFor(Function() File.Exists(answer) AndAlso File.ReadAllText(answer) <> ""))
        Assert.Equal({"1000 (PART)", "20 (SHORT)"}, File.ReadAllText(answer).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    ' A path-based (30 series) control: the queue item's target location and the receive's
    ' metadata choose the path; programs go by name into that path's folder.
    <Fact>
    Public Sub PathBasedControlUsesChosenPath()
        ' With CNC_MEM\USER\PATH1 and PATH2 present, the control is path-based; only PATH2 holds a
        ' program to receive.
        Dim path1 As String = Path.Combine(Focas, "CNC_MEM", "USER", "PATH1")
        Dim path2 As String = Path.Combine(Focas, "CNC_MEM", "USER", "PATH2")
        Directory.CreateDirectory(path1)
        Directory.CreateDirectory(path2)
        File.WriteAllText(Path.Combine(path2, "O3000"), "%" & vbLf & "O3000 (DRILL)" & vbLf & "M30" & vbLf & "%")
        Dim f1 As PortFunctions = Start()(0)

        ' The last argument of the item, "2", picks PATH2 as the target; the file in PATH2 and its
        ' absence from PATH1 show that the path choice took effect.
        Send(f1, New Item(Program("SIDE2.NC", "O2000"), Item.QueueTypes.Send_Once, 0, 1, "2"))
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(path2, "O2000"))), f1.ActivityLog)
        Assert.False(File.Exists(Path.Combine(path1, "O2000")))

        ' The third argument "2" receives from PATH2; the name keeps the requested O3000 and gets
        ' ".P2" from ReceiveFilenameSuffixPath2.
        f1.Receive("O3000", , "2")
        Dim received As String = Path.Combine(ReceiveFolder, "O3000.P2")
        Assert.True(WaitFor(Function() File.Exists(received) AndAlso File.ReadAllText(received).Contains("M30")), f1.ActivityLog)
    End Sub

    <Fact>
    Public Sub HeidenhainSendsQueuedFile()
        ' The listener must be up before Start, so H1 finds a control on 19000 when it connects.
        ListenAsTnc()
        Dim h1 As PortFunctions = Start()(1)
        Send(h1, New Item(Program("P1.H", "0 BEGIN PGM P1 MM")))
        ' On the control, the file keeps its own name, P1.H.
        Dim landed As String = Path.Combine(Tnc, "P1.H")
        Assert.True(WaitFor(Function() File.Exists(landed) AndAlso File.ReadAllText(landed).Contains("M30")), h1.ActivityLog)
        Assert.Contains("Success", h1.ActivityLog)
    End Sub

    <Fact>
    Public Sub HeidenhainReceivesRequestedFile()
        ListenAsTnc()
        ' The file already uses CRLF, and it is received under the name it was requested by.
        File.WriteAllText(Path.Combine(Tnc, "P2.H"), "0 BEGIN PGM P2 MM" & vbCrLf & "1 END PGM P2 MM" & vbCrLf)
        Dim h1 As PortFunctions = Start()(1)
        h1.Receive("P2.H")
        Dim received As String = Path.Combine(ReceiveFolder, "P2.H")
        Assert.True(WaitFor(Function() File.Exists(received) AndAlso File.ReadAllText(received).Contains("END PGM")), h1.ActivityLog)
    End Sub

    ' No FOCAS control at the port's address and port, no LSV2 listener on 19000: both ports log
    ' the failure; the FOCAS port keeps the program queued.
    <Fact>
    Public Sub RefusedConnectionsAreReported()
        ' No control folder exists for 8194, so F1's connection fails, and ListenAsTnc is not
        ' called, so H1 finds nothing on 19000. F1 still holds its one item afterwards, and both
        ' ports must fall back to Idle.
        Dim ports As PortFunctions() = Start(8194)
        Send(ports(0), New Item(Program("O1.NC", "O1")))
        Send(ports(1), New Item(Program("P3.H", "0 BEGIN PGM P3 MM")))
        Assert.True(WaitFor(Function() ports(0).ActivityLog.Contains("connection to machine could not be established"), 30), ports(0).ActivityLog)
        Assert.True(WaitFor(Function() ports(1).ActivityLog.Contains("FAILED: DISCONNECTED"), 30), ports(1).ActivityLog)
        Assert.Equal(1, Queued(ports(0)))
        Assert.True(WaitFor(Function() ports.All(Function(p) p.Status = PortFunctions.PortStatuses.Idle)))
    End Sub
End Class
