Imports System.Text
Imports System.Threading.Tasks
Imports Item = EvdeVan.QueueFunctions.QueueListItem

' RS-232 ports (STANDARD, DIAGNOSTIC, DEMO) as Main loads them. The machine is the far end of a
' socat pty pair; SUPERCOM_COM<n> points the port's COM number at the near end.
Public Class Rs232PortTests
    Implements IDisposable

    ''' <summary>
    ''' Every instance has its own GUID-named root with config, RX and TX folders, so tests do not
    ''' see each other's files.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bbrs" & Guid.NewGuid.ToString("N"))
    Private ReadOnly ConfigFolder As String = Path.Combine(Root, "SHARED", "CONFIGURATIONS")
    Private ReadOnly RxFolder As String = Path.Combine(Root, "RX")
    Private ReadOnly TxFolder As String = Path.Combine(Root, "TX")
    Private Server As Main
    Private Client As Connection
    Private Peer As Machine

    Public Sub New()
        Directory.CreateDirectory(ConfigFolder)
        Directory.CreateDirectory(RxFolder)
        Directory.CreateDirectory(TxFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The client disconnects, then Main halts, then socat is killed, so the ports stop before
        ' the ptys they use disappear.
        If Client IsNot Nothing Then Client.Disconnect()
        If Server IsNot Nothing Then Server.Halt()
        If Peer IsNot Nothing Then Peer.Dispose()
        Try
            Directory.Delete(Root, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The machine: the far end of a pty pair whose near end is COM com.</summary>
    Private Class Machine
        Implements IDisposable
        Private ReadOnly Socat As Process
        ''' <summary>
        ''' Two streams are opened on the far end, one for reading and one for writing, so the
        ''' reader thread never shares a stream with Send.
        ''' </summary>
        Private ReadOnly Stream, Output As FileStream
        Private ReadOnly Received As New StringBuilder

        Public Sub New(com As Integer)
            Dim near As String = Path.Combine(Path.GetTempPath(), "com" & Guid.NewGuid.ToString("N"))
            Dim far As String = near & "m"
            ' socat joins two raw ptys with echo off and links them at near and far; anything the
            ' port writes to near appears at far, and the reverse.
            Socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={near} pty,raw,echo=0,link={far}") With {.UseShellExecute = False})
            ' The test waits up to 10 for both links to exist, because socat creates them after it
            ' starts.
            Assert.True(WaitFor(Function() File.Exists(near) AndAlso File.Exists(far), 10), "socat")
            ' SUPERCOM_COM<com> makes the port configured for that COM number open the near pty
            ' instead of a real serial device.
            Environment.SetEnvironmentVariable("SUPERCOM_COM" & com, near)
            ' A buffer size of 1 keeps FileStream from holding bytes back, so sends reach the port
            ' at once and reads show up in Text without delay.
            Stream = New FileStream(far, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            Output = New FileStream(far, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
            ' The background reader appends everything from the far end to Received; a zero-byte
            ' read or the exception raised when Dispose closes the stream ends it.
            Dim reader As New Thread(Sub()
                                         Dim buf(4095) As Byte
                                         Try
                                             Do
                                                 Dim n As Integer = Stream.Read(buf, 0, buf.Length)
                                                 If n <= 0 Then Exit Do
                                                 SyncLock Received
                                                     ' The bytes are decoded with the same code page that
                                                     ' Send encodes with; the binary test relies on bytes
                                                     ' 0 to 255 coming back unchanged through Text.
                                                     Received.Append(Encoding.GetEncoding(28591).GetString(buf, 0, n))
                                                 End SyncLock
                                             Loop
                                         Catch ex As Exception
                                         End Try
                                     End Sub) With {.IsBackground = True}
            reader.Start()
        End Sub

        Public ReadOnly Property Text As String
            Get
                SyncLock Received
                    ' Text copies the buffer under the same lock as the reader, so a caller never
                    ' sees a half-appended chunk.
                    Return Received.ToString
                End SyncLock
            End Get
        End Property

        Public Sub Send(data As String)
            Dim bytes As Byte() = Encoding.GetEncoding(28591).GetBytes(data)
            Output.Write(bytes, 0, bytes.Length)
            Output.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                ' Kill fails if socat has already exited, and that failure is ignored; closing the
                ' streams afterwards ends the reader thread.
                Socat.Kill()
            Catch ex As Exception
            End Try
            Stream.Dispose()
            Output.Dispose()
        End Sub
    End Class

    ''' <summary>A serial port config COM com (9600,E,7,1, XON/XOFF) with RX/TX folders.</summary>
    Private Function SerialConfig(name As String, type As ConfigFunctions.PortTypes, com As Integer) As ConfigFunctions
        ' Every test port uses the same line settings, with received programs going to RX and sent
        ' programs coming from TX.
        Dim cfg As New ConfigFunctions(ConfigFolder, name, New String(511) {})
        cfg.PortType = type
        cfg.ComPort = com
        cfg.BaudRate = 9600
        cfg.Parity = ConfigFunctions.ParityTypes.Even
        cfg.DataBits = 7
        cfg.StopBits = 1
        cfg.Handshake = ConfigFunctions.HandshakeTypes.XON_XOFF
        cfg.ReceiveDirectories = {RxFolder}
        cfg.SendDirectories = {TxFolder}
        ' With "O" as the program ID string, a received "O2000 (PART)" is saved as "2000 (PART)",
        ' as the first test checks.
        cfg.ProgramIdString1 = "O"
        cfg.ReceiveTimeout = 2
        Return cfg
    End Function

    ''' <summary>Starts Main on the saved configs, licenses them and connects a client.</summary>
    Private Function StartServer(count As Integer) As PortFunctions()
        Server = TestServer.Start(Root)
        ' Main starts on the saved configs and licenses count ports; the client connects through
        ' SHARED as "tester" with password "pw".
        TestServer.LicensePorts(Server, count)
        Client = New Connection(Path.Combine(Root, "SHARED"), "tester", Nothing, True)
        Assert.True(Client.Connect("pw"))
        Dim ports As PortFunctions() = Client.Ports
        ' All ports must report Idle within 30 before the test goes on; the first port's activity
        ' log is the failure message.
        Assert.True(WaitFor(Function() ports.All(Function(p) p.Status = PortFunctions.PortStatuses.Idle), 30), ports(0).ActivityLog)
        Return ports
    End Function

    Private Function Program(name As String, ParamArray lines As String()) As String
        Dim file As String = Path.Combine(TxFolder, name)
        ' Lines are joined with CRLF and end with a CRLF, e.g. ("O1000","M30") is written as
        ' "O1000\r\nM30\r\n".
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf)
        Return file
    End Function

    <Fact>
    Public Sub StandardPortSendsQueuedProgramOnXonAndSavesPunchedProgram()
        Peer = New Machine(5)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 5)
        ' Leader, trailer and EOB in angle notation become the bytes 18, 20 and 10, which is why
        ' the expected output starts with ChrW(18), ends every line with LF and closes with
        ' ChrW(20).
        cfg.Leader = "<18>"
        cfg.Trailer = "<20>"
        cfg.EOB = "<10>"
        cfg.ReceiveCombineFiles = False
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)

        m1.Queue.Add(New Item(Program("O1000.NC", "%", "O1000", "G0 X1", "M30", "%")), Item.QueueLocationTypes.Back)
        ' After 1.5 s with no XON from the machine nothing has been sent; the send begins only
        ' after ChrW(17), the XON byte.
        Thread.Sleep(1500)
        Assert.Equal("", Peer.Text)
        Peer.Send(ChrW(17))
        Assert.True(WaitFor(Function() Peer.Text.Contains(ChrW(20)), 30), m1.ActivityLog & "|" & Peer.Text)
        Assert.Equal(ChrW(18) & "%" & vbLf & "O1000" & vbLf & "G0 X1" & vbLf & "M30" & vbLf & "%" & vbLf & ChrW(20), Peer.Text)

        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Idle, 20))
        ' The punched program starts with a % line; the saved file drops it and begins at the
        ' program line.
        Peer.Send("%" & vbCrLf & "O2000 (PART)" & vbCrLf & "G1 X2" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        Dim saved As String = Path.Combine(RxFolder, "2000 (PART)")
        Assert.True(WaitFor(Function() File.Exists(saved) AndAlso File.ReadAllText(saved).Contains("M30"), 30), m1.ActivityLog)
        Assert.Equal("O2000 (PART)" & vbCrLf & "G1 X2" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf, File.ReadAllText(saved))

        ' Two programs received under the name of the second are split, and the second keeps the name.
        m1.Receive("O3")
        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Receiving, 10), m1.ActivityLog)
        Peer.Send("%" & vbCrLf & "O2" & vbCrLf & "G0" & vbCrLf & "O3" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(RxFolder, "O2")) AndAlso m1.Status = PortFunctions.PortStatuses.Idle, 30), m1.ActivityLog)
        Assert.StartsWith("O3" & Environment.NewLine & "M30", File.ReadAllText(Path.Combine(RxFolder, "O3")))
    End Sub

    <Fact>
    Public Sub StandardPortSendsQueuedBinaryFileByteForByte()
        Peer = New Machine(12)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 12)
        cfg.BinaryFileExtensions = {".BIN"}
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)
        ' Every byte value 0 to 255 is sent once; the .BIN extension makes the port send the file
        ' unchanged, so the machine must get exactly these bytes.
        Dim data As Byte() = Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray
        File.WriteAllBytes(Path.Combine(TxFolder, "ALL256.BIN"), data)

        m1.Queue.Add(New Item(Path.Combine(TxFolder, "ALL256.BIN")), Item.QueueLocationTypes.Back)
        Peer.Send(ChrW(17))
        Assert.True(WaitFor(Function() Peer.Text.Length >= 256 AndAlso m1.Status = PortFunctions.PortStatuses.Idle, 30), m1.ActivityLog)
        Assert.Equal(data, Encoding.GetEncoding(28591).GetBytes(Peer.Text))
    End Sub

    <Fact>
    Public Sub DripFeedPausesOnXoffAndCompletesAfterXon()
        Peer = New Machine(14)
        SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 14).Save()
        Dim m1 As PortFunctions = StartServer(1)(0)
        ' The 1500 lines, e.g. "N1 G1 X1.0", are sent as DNC_Once, so the port drip-feeds them and
        ' pausing on XOFF can be seen.
        Dim lines As String() = Enumerable.Range(1, 1500).Select(Function(i) $"N{i} G1 X{i}.0").ToArray

        m1.Queue.Add(New Item(Program("O1000.NC", lines), Item.QueueTypes.DNC_Once), Item.QueueLocationTypes.Back)
        Peer.Send(ChrW(17))
        Assert.True(WaitFor(Function() Peer.Text.Length > 4000, 30), m1.ActivityLog)
        ' ChrW(19) is XOFF; bytes already in the pty may still arrive, so the length is read only
        ' after 500 ms and must then stay the same for 2 s.
        Peer.Send(ChrW(19))
        Thread.Sleep(500)
        Dim held As Integer = Peer.Text.Length
        Thread.Sleep(2000)
        Assert.Equal(held, Peer.Text.Length)
        Peer.Send(ChrW(17))
        ' After XON the whole program has to arrive with nothing lost or repeated.
        Assert.True(WaitFor(Function() Peer.Text.Contains(String.Join(vbCrLf, lines) & vbCrLf), 30), m1.ActivityLog)
    End Sub

    <Fact>
    Public Sub ProgramsDroppedIntoTheAutoQueueFolderAreQueuedAndSent()
        Peer = New Machine(15)
        Dim drop As String = Path.Combine(Root, "AQ")
        Directory.CreateDirectory(drop)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 15)
        cfg.AutoQueueDirectory = drop
        cfg.Save()
        ' One file is dropped before Main starts and one after, so both the first check and the
        ' later pickup are exercised.
        File.WriteAllText(Path.Combine(drop, "O5001.NC"), "O5001" & vbCrLf & "M30" & vbCrLf)
        Dim m1 As PortFunctions = StartServer(1)(0)
        File.WriteAllText(Path.Combine(drop, "O5002.NC"), "O5002" & vbCrLf & "M30" & vbCrLf)

        ' The one from before the start is taken by the server's 20 s check, under its own name.
        Dim queued As Func(Of String()) = Function() Directory.GetFiles(Path.Combine(Root, "SHARED", "QUEUES"), "*.AUTOQUEUE").Select(Function(f) Path.GetFileName(f).Substring(0, 8)).OrderBy(Function(n) n).ToArray
        Assert.True(WaitFor(Function() queued().SequenceEqual({"O5001.NC", "O5002.NC"}), 40), m1.ActivityLog)
        ' Auto-queued programs become *.AUTOQUEUE files directly in QUEUES, with no subfolders.
        Assert.Empty(Directory.GetDirectories(Path.Combine(Root, "SHARED", "QUEUES")))
        For Each sent As Integer In {1, 2}
            Peer.Send(ChrW(17))
            ' Each XON sends one program; splitting on "M30" gives more than sent pieces once sent
            ' programs have arrived.
            Assert.True(WaitFor(Function() Peer.Text.Split({"M30"}, StringSplitOptions.None).Length > sent AndAlso m1.Status = PortFunctions.PortStatuses.Idle, 30), m1.ActivityLog)
        Next
        Assert.Contains("O5001" & vbCrLf & "M30", Peer.Text)
        Assert.Contains("O5002" & vbCrLf & "M30", Peer.Text)
    End Sub

    <Fact>
    Public Sub DiagnosticPortSendsAndReceivesAndLogsRawTraffic()
        Peer = New Machine(6)
        SerialConfig("D1", ConfigFunctions.PortTypes.Diagnostic, 6).Save()
        Dim d1 As PortFunctions = StartServer(1)(0)
        ' A Diagnostic type is loaded as PortSupercommDiag.
        Assert.IsType(Of PortSupercommDiag)(TestServer.ServerPort(Server, "D1"))

        d1.Queue.Add(New Item(Program("O1000.NC", "O1000", "M30")), Item.QueueLocationTypes.Back)
        Peer.Send(ChrW(17))
        Assert.True(WaitFor(Function() Peer.Text.Contains("M30"), 30), d1.ActivityLog)
        Assert.True(WaitFor(Function() d1.Status = PortFunctions.PortStatuses.Idle, 20))
        Peer.Send("O3000" & vbCrLf & "M30" & vbCrLf)
        ' "O3000" is saved as "3000" because the program ID string "O" is dropped.
        Dim saved As String = Path.Combine(RxFolder, "3000")
        Assert.True(WaitFor(Function() File.Exists(saved) AndAlso File.ReadAllText(saved).Contains("M30"), 30), d1.ActivityLog)

        Dim diag As String = Path.Combine(ConfigFolder, "D1.FWDNCDiagOutput")
        ' The raw traffic goes to D1.FWDNCDiagOutputTX and ...RX; the RX file holds even the XON
        ' byte the machine sent.
        Assert.Contains("O1000" & vbCrLf & "M30", File.ReadAllText(diag & "TX"))
        Assert.Contains(CStr(ChrW(17)), File.ReadAllText(diag & "RX"))
        Assert.Contains("O3000" & vbCrLf & "M30", File.ReadAllText(diag & "RX"))
    End Sub

    <Fact>
    Public Sub DemoMachineTakesQueuedProgramAndReturnsOneOnReceive()
        ' The demo port needs no Machine or COM number: it answers with XON itself and, on
        ' Receive, returns its own program.
        SerialConfig("DEMO1", ConfigFunctions.PortTypes.Demo, 0).Save()
        Dim demo As PortFunctions = StartServer(1)(0)

        demo.Queue.Add(New Item(Program("O1000.NC", "O1000", "M30")), Item.QueueLocationTypes.Back)
        Assert.True(WaitFor(Function() demo.ActivityLog.Contains("Send completed"), 30), demo.ActivityLog)
        Assert.Contains("XON received", demo.ActivityLog)
        demo.Queue.Refresh()
        ' After the send, the refreshed queue has no items left, because the program was taken off
        ' it.
        Assert.Null(demo.Queue.Items)

        Assert.True(WaitFor(Function() demo.Status = PortFunctions.PortStatuses.Idle, 20), demo.Status.ToString)
        demo.Receive("DEMO.NC")
        Dim saved As String = Path.Combine(RxFolder, "DEMO.NC")
        Assert.True(WaitFor(Function() File.Exists(saved) AndAlso File.ReadAllText(saved).Contains("M30"), 40), demo.ActivityLog)
        Assert.Contains("O5555(DNC TEST FILE)", File.ReadAllText(saved))
    End Sub

    <Fact>
    Public Sub RemoteCommandsFromMachineQueueOrSaveTheNamedFile()
        Peer = New Machine(7)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 7)
        cfg.RemoteCommandGet = "(GET-"
        cfg.RemoteCommandDNC = "(DNC-"
        cfg.RemoteCommandPut = "(PUT-"
        cfg.SendFilenameSuffix = ".NC"
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)
        Directory.CreateDirectory(Path.Combine(TxFolder, "SUB"))
        File.WriteAllText(Path.Combine(TxFolder, "SUB", "O1000.NC"), "O1000" & vbCrLf & "M30" & vbCrLf)
        File.WriteAllText(Path.Combine(TxFolder, "O2000.NC"), "O2000" & vbCrLf & "M30" & vbCrLf)

        ' GET searches the send folders and their subfolders, DNC the same; the request goes out on XON.
        For Each request As String In {"(GET-O1000)", "(DNC-O2000)"}
            ' Characters 5 to 9 of each request are the program, e.g. "(GET-O1000)" gives "O1000";
            ' SendFilenameSuffix adds ".NC", and GET finds SUB\O1000.NC in a subfolder.
            Dim wanted As String = request.Substring(5, 5)
            Peer.Send(request & vbCrLf)
            Assert.True(WaitFor(Function() m1.ActivityLog.Contains("Requested file found"), 20), m1.ActivityLog)
            ' The request has to be found and queued before XON arrives, so the test pauses 500 ms
            ' before sending it.
            Thread.Sleep(500)
            Peer.Send(ChrW(17))
            Assert.True(WaitFor(Function() Peer.Text.Contains(wanted & vbCrLf & "M30"), 20), m1.ActivityLog)
            Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Idle, 20))
            ' The log file is emptied after each request so the next "Requested file found" wait
            ' cannot be met by the previous request's entry.
            File.WriteAllText(Path.Combine(Root, "SHARED", "CONFIGURATIONS", "M1.FWDNCLog"), "")
        Next

        ' A missing program: the machine gets the default file-not-found notice.
        Peer.Send("(GET-O9999)" & vbCrLf)
        Assert.True(WaitFor(Function() m1.ActivityLog.Contains("Requested file not found"), 20), m1.ActivityLog)
        Thread.Sleep(500)
        Peer.Send(ChrW(17))
        ' An unknown program gets the default O5555 not-found program, sent like any other file on
        ' XON.
        Assert.True(WaitFor(Function() Peer.Text.Contains("O5555(FILE NOT FOUND)" & vbCrLf & "(DELETE THIS PROGRAM BEFORE TRYING AGAIN)"), 20), m1.ActivityLog & "|" & Peer.Text)
        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Idle, 20))

        ' PUT names the file the machine punches next.
        Peer.Send("(PUT-P77)" & vbCrLf)
        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Receiving, 20), m1.ActivityLog)
        Peer.Send("O7700" & vbCrLf & "M30" & vbCrLf)
        Dim saved As String = Path.Combine(RxFolder, "P77")
        Assert.True(WaitFor(Function() File.Exists(saved) AndAlso File.ReadAllText(saved).Contains("M30"), 30), m1.ActivityLog)
    End Sub

    <Fact>
    Public Sub TerminalFilesPassTextBothWays()
        Peer = New Machine(8)
        SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 8).Save()
        Dim m1 As PortFunctions = StartServer(1)(0)
        m1.Terminal_Open()
        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Terminal, 20), m1.Status.ToString)
        ' Terminal text uses the same angle notation, so "<13><10>" reaches the machine as CRLF.
        m1.TerminalData = "HELLO<13><10>"
        Assert.True(WaitFor(Function() Peer.Text = "HELLO" & vbCrLf, 20), Peer.Text)
        Peer.Send("FROM MACHINE")
        Dim got As String = ""
        Assert.True(WaitFor(Function()
                                ' Each read of TerminalData returns only the text received since
                                ' the last read, so the pieces are joined until the full message
                                ' is there.
                                got &= m1.TerminalData
                                Return got = "FROM MACHINE"
                            End Function, 20), got)
        m1.Terminal_Close()
        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Idle, 20))
    End Sub

    <Fact>
    Public Sub CmtReceiveSavesTheBlocksAfterAResetDroppedAnEarlierOne()
        Peer = New Machine(16)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 16)
        cfg.CmtEnabled = True
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)
        Dim eot As String = ChrW(4)
        ' Counts the replies ending in EOT (ChrW(4)); splitting on reply & EOT gives one piece
        ' more than the number of matches.
        Dim count As Func(Of String, Integer) = Function(reply) Peer.Text.Split({reply & eot}, StringSplitOptions.None).Length - 1
        ' One exchange: q is answered with q00, p9 with p00, then a data block framed by STX and
        ' ETX, followed by X and EOT, with p00 again; each answer is counted so a stale one cannot
        ' satisfy the wait.
        Dim blocks As Action(Of String) = Sub(data)
                                             Dim before As Integer = count("p00"), beforeQ As Integer = count("q00")
                                             Peer.Send("q" & eot)
                                             Assert.True(WaitFor(Function() count("q00") = beforeQ + 1, 20), m1.ActivityLog)
                                             Peer.Send("p9" & eot)
                                             Assert.True(WaitFor(Function() count("p00") = before + 1, 20), m1.ActivityLog)
                                             Peer.Send("p1" & ChrW(2) & data & ChrW(3) & "X" & eot)
                                             Assert.True(WaitFor(Function() count("p00") = before + 2, 20), m1.ActivityLog)
                                         End Sub
        blocks("OLD")
        ' Reset throws away the OLD block; the 3 s pause lets the port settle before the new
        ' exchange.
        m1.Reset()
        Thread.Sleep(3000)
        blocks("NEW")
        ' "pA" ends the transfer, and exactly one file is saved; the ETX inside the block is
        ' stored as "_", so "NEW" followed by "X" comes out as "NEW_X".
        Peer.Send("pA" & eot)
        Assert.True(WaitFor(Function() Directory.GetFiles(RxFolder).Length = 1, 20), m1.ActivityLog)
        Dim saved As String = File.ReadAllText(Directory.GetFiles(RxFolder).Single)
        Assert.Contains("NEW_X", saved)
        Assert.DoesNotContain("OLD", saved)
    End Sub

    <Fact>
    Public Sub CmtSendAnswersEachBlockRequestAndRefusesOnePastTheLastLine()
        Peer = New Machine(17)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 17)
        cfg.CmtEnabled = True
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)
        Dim lines As String() = Enumerable.Range(1, 8).Select(Function(i) i.ToString.PadRight(131, "_"c)).ToArray
        m1.Queue.Add(New Item(Program("PART.CMT", lines)), Item.QueueLocationTypes.Back)
        Dim ask As Action(Of String, String) = Sub(request, reply)
                                                   Peer.Send(request & ChrW(4))
                                                   Assert.True(WaitFor(Function() Peer.Text.Contains(reply & ChrW(4)), 20), m1.ActivityLog)
                                               End Sub
        ask("q", "q00")
        ask("p8", "p00")
        For Each line As String In lines
            ask("p4", "p00" & ChrW(2) & line.Replace("_", ChrW(3)))
        Next
        ' A ninth p4 asks for a line past the end: the port answers p01 and logs the file as
        ' invalid or incomplete.
        ask("p4", "p01")
        Assert.Contains("Invalid or incomplete CMT file", m1.ActivityLog)
    End Sub

    ''' <summary>Calls a port's own non-public rule method; ByRef arguments come back in args.</summary>
    Private Shared Function Rule(target As Object, type As Type, name As String, ParamArray args As Object()) As Object
        ' Takes the first non-public instance or shared method with this name and argument count;
        ' reflection writes ByRef results back into the args array, and a shared method takes
        ' Nothing as its target.
        Dim m As Reflection.MethodInfo = type.GetMethods(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).First(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
        Return m.Invoke(target, args)
    End Function

    <Fact>
    Public Sub SendStartsAfterSendWithoutXonAfterAndXonCountsOnlyWithHandshake()
        Peer = New Machine(9)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 9)
        ' With no handshake an XON is not even logged; nothing goes out for 2 s, and the send
        ' starts only after the 4-second SendWithoutXonAfter wait.
        cfg.Handshake = ConfigFunctions.HandshakeTypes.None
        cfg.SendWithoutXonAfter = 4
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)

        m1.Queue.Add(New Item(Program("O1000.NC", "O1000", "M30")), Item.QueueLocationTypes.Back)
        Peer.Send(ChrW(17))
        Thread.Sleep(2000)
        Assert.Equal("", Peer.Text)
        Assert.True(WaitFor(Function() Peer.Text.Contains("O1000" & vbCrLf & "M30"), 20), m1.ActivityLog)
        Assert.Contains("Sending without XON (4 seconds elapsed)", m1.ActivityLog)
        Assert.DoesNotContain("XON received", m1.ActivityLog)
    End Sub

    <Fact>
    Public Sub DprntAppendCommandSavesLinesUntilCancelled()
        Peer = New Machine(10)
        Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 10)
        cfg.DprntAppendCommand = "(APPEND-"
        cfg.Save()
        Dim m1 As PortFunctions = StartServer(1)(0)

        ' The append command names PROBE.TXT, and the lines after it are appended to that file in
        ' the receive folder.
        Peer.Send("(APPEND-PROBE.TXT)" & vbCrLf & "X1.0 Y2.0" & vbCrLf & "X3.0 Y4.0" & vbCrLf)
        Dim saved As String = Path.Combine(RxFolder, "PROBE.TXT")
        Assert.True(WaitFor(Function() File.Exists(saved) AndAlso File.ReadAllText(saved).Contains("X3.0"), 20), m1.ActivityLog)
        ' An empty name ends appending, so the line X5.0 after it must not reach the file.
        Peer.Send("(APPEND-)" & vbCrLf & "X5.0" & vbCrLf)
        Assert.True(WaitFor(Function() m1.ActivityLog.Contains("Append cancel command"), 20), m1.ActivityLog)
        Thread.Sleep(500)
        Assert.Equal("X1.0 Y2.0" & vbCrLf & "X3.0 Y4.0" & vbCrLf, File.ReadAllText(saved))

        ' A name must stay inside the receive folder.
        Dim append As Func(Of String, String) = Function(n) CStr(Rule(Nothing, GetType(PortRS232Common), "TrickleAppendPath", RxFolder, n))
        ' TrickleAppendPath is shared, hence the Nothing target; it joins with a backslash, and a
        ' name that climbs out of the folder or is empty gives Nothing.
        Assert.Equal(RxFolder & "\PROBE.TXT", append("PROBE.TXT"))
        Assert.Null(append("..\ESCAPE.TXT"))
        Assert.Null(append(""))
    End Sub

    <Fact>
    Public Sub ReceivedNamesFollowProgramIdAndAutoRename()
        SerialConfig("M1", ConfigFunctions.PortTypes.Demo, 0).Save()
        StartServer(1)
        Dim port As Port = TestServer.ServerPort(Server, "M1")
        Dim name As Func(Of String, String) = Function(n)
                                                  ' The first argument is passed ByRef and comes back
                                                  ' as the full path; backslashes are turned into
                                                  ' slashes so GetFileName works on Linux.
                                                  Dim args As Object() = {n, True, True, ""}
                                                  Rule(port, GetType(Port), "ValidateRxFilename", args)
                                                  Return Path.GetFileName(CStr(args(0)).Replace("\", "/"))
                                              End Function
        port.Config.ReceiveFilenameSuffix = ".NC"
        Assert.Equal("O100.NC", name("O100"))
        File.WriteAllText(Path.Combine(RxFolder, "O100.NC"), "A")
        ' With no auto-rename, an existing O100.NC is simply reused as the name.
        port.Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.None
        Assert.Equal("O100.NC", name("O100"))
        port.Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.Increasing_REV
        ' Increasing_REV picks the first free revision: (REV 1), and then (REV 2) once (REV 1)
        ' exists.
        Assert.Equal("O100(REV 1).NC", name("O100"))
        File.WriteAllText(Path.Combine(RxFolder, "O100(REV 1).NC"), "B")
        Assert.Equal("O100(REV 2).NC", name("O100"))
        port.Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.Decreasing_REV
        ' Decreasing_REV shifts the existing files up: O100.NC ("A") becomes (REV 1) and (REV 1)
        ' ("B") becomes (REV 2), so the new file can take the plain name.
        Assert.Equal("O100.NC", name("O100"))
        Assert.Equal("A", File.ReadAllText(Path.Combine(RxFolder, "O100(REV 1).NC")))
        Assert.Equal("B", File.ReadAllText(Path.Combine(RxFolder, "O100(REV 2).NC")))
        port.Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.BAK
        File.WriteAllText(Path.Combine(RxFolder, "O100.NC"), "C")
        ' BAK moves the existing O100.NC ("C") to O100.BAK and returns the plain name.
        Assert.Equal("O100.NC", name("O100"))
        Assert.Equal("C", File.ReadAllText(Path.Combine(RxFolder, "O100.BAK")))
        ' Separators and wildcards never reach the file name.
        Assert.Equal("ab.NC", name("a*b?"))
    End Sub

    <Fact>
    Public Sub RemoteCommandParameterIsCutFromTheLine()
        SerialConfig("M1", ConfigFunctions.PortTypes.Demo, 0).Save()
        StartServer(1)
        Dim port As Port = TestServer.ServerPort(Server, "M1")
        Dim match As Func(Of String, String, String) = Function(line, command)
                                                           ' The third argument is ByRef and receives the
                                                           ' command parameter when the method returns True.
                                                           Dim args As Object() = {line, command, Nothing}
                                                           Return If(CBool(Rule(port, GetType(Port), "ReceiveProcessMatch", args)), CStr(args(2)), Nothing)
                                                       End Function
        ' The parameter is what follows the command, anywhere in the line: a closing ")" is cut
        ' when the command opens with "(", but not otherwise (e.g. " (A)" stays), and an embedded
        ' XON byte is removed.
        Assert.Equal("O1000", match("N10 (GET-O1000)", "(GET-"))
        Assert.Equal("O1 (A)", match("GET-O1 (A)", "GET-"))
        Assert.Equal("O1000", match("%(DNC-O1000" & ChrW(17) & ")", "(DNC-"))
        Assert.Null(match("(PUT-O1)", "(GET-"))
        ' An empty command never matches, so an unset remote command cannot fire.
        Assert.Null(match("(GET-O1)", ""))
        port.Config.RemoteCommandTruncate = "."
        ' RemoteCommandTruncate cuts the parameter at its first ".", e.g. "O1000.NC" gives
        ' "O1000".
        Assert.Equal("O1000", match("(GET-O1000.NC)", "(GET-"))
    End Sub

    <Fact>
    Public Sub NetDprntExtensionConnectsKeepsAliveAndSavesLines()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Try
            Peer = New Machine(11)
            Dim cfg As ConfigFunctions = SerialConfig("M1", ConfigFunctions.PortTypes.Standard, 11)
            cfg.IpAddress = "127.0.0.1"
            ' The listener plays the machine's network side; the port connects out to DprntTcpPort
            ' on 127.0.0.1.
            cfg.DprntTcpPort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
            cfg.DprntAppendCommand = "APPEND-"
            cfg.Save()
            StartServer(1)
            Dim accept As Task(Of Net.Sockets.TcpClient) = listener.AcceptTcpClientAsync
            Assert.True(accept.Wait(20000), "no DPRNT connection")
            Dim control As Net.Sockets.NetworkStream = accept.Result.GetStream
            control.ReadTimeout = 20000
            ' The first byte the port sends on a new connection is a single space.
            Assert.Equal(AscW(" "c), control.ReadByte)
            ' The append command arrives over TCP instead of the serial line, and the lines after
            ' it are saved to DPRNT.TXT.
            Dim lines As Byte() = Encoding.ASCII.GetBytes("APPEND-DPRNT.TXT" & vbCrLf & "X1.5" & vbCrLf & "Y2.5" & vbCrLf)
            control.Write(lines, 0, lines.Length)
            Dim saved As String = Path.Combine(RxFolder, "DPRNT.TXT")
            Assert.True(WaitFor(Function() File.Exists(saved), 20))
            Assert.Equal("X1.5" & vbCrLf & "Y2.5" & vbCrLf, File.ReadAllText(saved))
            accept.Result.Close()
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ReceivedProgramIsMailedToTheConfiguredRecipient()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim mail As New StringBuilder
        ' A tiny SMTP server: one session, every command accepted, the DATA kept.
        Dim smtp As Task = Task.Run(Sub()
                                        Using c As Net.Sockets.TcpClient = listener.AcceptTcpClient, s As Net.Sockets.NetworkStream = c.GetStream
                                            ' CRLF line ends and AutoFlush make each reply go out
                                            ' at once, as the client waits for it before sending
                                            ' more.
                                            Dim r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                                            w.WriteLine("220 test")
                                            Do
                                                Dim line As String = r.ReadLine
                                                If line Is Nothing Then Exit Do
                                                If line.ToUpper.StartsWith("DATA") Then
                                                    w.WriteLine("354 go")
                                                    ' The DATA section is everything up to the lone "."
                                                    ' line; only those lines are kept in mail.
                                                    Do
                                                        line = r.ReadLine
                                                        If line Is Nothing OrElse line = "." Then Exit Do
                                                        SyncLock mail
                                                            mail.AppendLine(line)
                                                        End SyncLock
                                                    Loop
                                                    w.WriteLine("250 ok")
                                                ElseIf line.ToUpper.StartsWith("QUIT") Then
                                                    w.WriteLine("221 bye")
                                                    Exit Do
                                                Else
                                                    w.WriteLine("250 ok")
                                                End If
                                            Loop
                                        End Using
                                    End Sub)
        Try
            ' The system config gives the mail server as key=value lines: host, the listener's
            ' port and a sender address.
            File.WriteAllLines(Path.Combine(ConfigFolder, "System.FWDNCSystemConfig"), {"SmtpServer=127.0.0.1", "SmtpTcpPort=" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port, "SmtpReturnAddress=dnc@example.com"})
            Dim cfg As ConfigFunctions = SerialConfig("DEMO1", ConfigFunctions.PortTypes.Demo, 0)
            cfg.ReceiveNotificationRecipient = "shop@example.com"
            cfg.Save()
            Dim demo As PortFunctions = StartServer(1)(0)
            demo.Receive("MAILED.NC")
            Assert.True(WaitFor(Function() demo.ActivityLog.Contains("email notification sent"), 40), demo.ActivityLog)
            ' The session has to end with QUIT or a closed socket within 10 s, so mail is complete
            ' before it is checked.
            Assert.True(smtp.Wait(10000))
            Assert.Contains("received file", mail.ToString)
            Assert.Contains("MAILED.NC", mail.ToString)
            Assert.Contains("shop@example.com", mail.ToString)
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub MoxaAndQuatechPortsLoadAndReportClosed()
        ' The two TCP serial types are loaded from their configs with COM 0; with no device to
        ' reach, both report Closed.
        SerialConfig("MOXA1", ConfigFunctions.PortTypes.Moxa_TCP, 0).Save()
        SerialConfig("QUATECH1", ConfigFunctions.PortTypes.Quatech_TCP, 0).Save()
        Server = TestServer.Start(Root)
        TestServer.LicensePorts(Server, 2)
        Assert.IsType(Of PortMoxaTcp)(TestServer.ServerPort(Server, "MOXA1"))
        Assert.IsType(Of PortQuatechTcp)(TestServer.ServerPort(Server, "QUATECH1"))
        Client = New Connection(Path.Combine(Root, "SHARED"), "tester", Nothing, True)
        Assert.True(Client.Connect("pw"))
        ' The client lists the ports in the order their names are given, MOXA1 then QUATECH1.
        Assert.Equal({"MOXA1", "QUATECH1"}, Client.Ports.Select(Function(p) p.Config.Name))
        Assert.True(WaitFor(Function() Client.Ports.All(Function(p) p.Status = PortFunctions.PortStatuses.Closed)))
    End Sub
End Class
