Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports BraveBex.AlviNixAPI
Imports Monitoring

' Ports report to the monitoring server that SHARED\CONFIGURATIONS\Monitoring.DAT names; here the
' stand-in in stubs/Monitoring, on loopback.
Public Class MonitoringTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own GUID-named root, so parallel runs never share SHARED folders
    ''' or queue files.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bbmon" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Server As MonitoringServer
    Private ReadOnly Address As String
    Private ThePort As Port
    Private TheMain As Main

    Public Sub New()
        ' FreePort only finds a number that is free at that moment; the monitoring server then
        ' binds it, and Address is the host:port form that Configure writes into Monitoring.DAT.
        Server = New MonitoringServer(FreePort())
        Server.Start()
        Address = "127.0.0.1:" & Server.Port
        Directory.CreateDirectory(Path.Combine(Root, "SHARED", "CONFIGURATIONS"))
        Directory.CreateDirectory(Path.Combine(Root, "SHARED", "QUEUES"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The port is closed before Halt, and both are skipped when a test never built one; Main
        ' is halted after it, and the monitoring server is disposed last.
        If ThePort IsNot Nothing Then ThePort.Close() : ThePort.Halt()
        If TheMain IsNot Nothing Then TheMain.Halt()
        Server.Dispose()
        Try
            ' Deletion failures are swallowed so a file still held open by a stopping worker
            ' cannot fail an otherwise passing test.
            Directory.Delete(Root, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Binds port 0, reads the number the OS assigned, then stops; because nothing listens
    ''' afterwards, the number also serves as an unreachable monitoring address in the tests below.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' Monitoring.DAT names the server; M1 is a port with DPRNT monitoring.
    Private Sub Configure(monitoringServer As String, portType As ConfigFunctions.PortTypes, Optional startCommand As String = "START")
        File.WriteAllText(Path.Combine(Root, "SHARED", "CONFIGURATIONS", "Monitoring.DAT"), "http://" & monitoringServer & "/" & vbCrLf)
        ' New String(511) {} gives 512 entries, all Nothing, and only the DPRNT fields below are
        ' filled.
        Dim cfg As New ConfigFunctions(Path.Combine(Root, "SHARED", "CONFIGURATIONS"), "M1", New String(511) {})
        cfg.PortType = portType
        cfg.MonitoringType = ConfigFunctions.MonitoringTypes.DPRNT
        cfg.DprntStartCommand = startCommand
        cfg.DprntPartCounterCommand = "PARTS="
        cfg.DprntCustText1Command = "TEXT1="
        cfg.Save()
    End Sub

    ' The port as Main.InitializePort builds it from its file, with a monitoring licence free.
    ' Unless it is to run, its worker (which reports a closed port Disconnected) is stopped.
    Private Function NewPort(portType As ConfigFunctions.PortTypes, Optional monitoringServer As String = Nothing, Optional startCommand As String = "START", Optional running As Boolean = False) As Port
        Configure(If(monitoringServer, Address), portType, startCommand)
        Dim info As New Main.ServerInfoStruct(Root, 16)
        ' The saved config is read back and split on CRLF into the string array that the port
        ' constructors take.
        Dim sa() As String = File.ReadAllText(Path.Combine(Root, "SHARED", "CONFIGURATIONS", "M1.FWDNCConfig")).Split({vbCrLf}, StringSplitOptions.None)
        ' Setting each licensed count one above its used count leaves room for exactly this port,
        ' whatever earlier tests left in these shared fields.
        Main.cfgMonitoringPortsLicensed = Main.cfgMonitoringPortsUsed + 1
        Main.cfgPortsLicensed = Main.cfgPortsUsed + 1
        ' The cast to Port gives both branches of If a common type: Demo builds a PortRS232Demo,
        ' and every other type builds a PortSupercomm.
        ThePort = If(portType = ConfigFunctions.PortTypes.Demo, New PortRS232Demo(info, "M1", sa), CType(New PortSupercomm(info, "M1", sa), Port))
        If Not running Then
            ' Setting the private stAborting flag makes the worker thread finish; the Join within
            ' 5000 ms proves it stopped, so it cannot overwrite the status the test sets.
            GetType(Port).GetField("stAborting", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(ThePort, True)
            Assert.True(TestServer.Field(Of Thread)(ThePort, "WorkThread").Join(5000))
        End If
        Return ThePort
    End Function

    Private Function [Call](name As String, ParamArray args() As Object) As Object
        ' Only non-public instance methods of Port are found; an exception thrown inside the
        ' method reaches the test wrapped in a TargetInvocationException.
        Return GetType(Port).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ThePort, args)
    End Function

    Private Function Queued(program As String) As QueueFunctions
        ' Every queued program has the same four-line body; only the path differs.
        File.WriteAllText(program, "%" & vbCrLf & "O1000" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        ' The queue path is built with a backslash and a trailing separator, unlike the
        ' Path.Combine paths used elsewhere.
        Dim queue As New QueueFunctions(Root & "\SHARED\", "M1")
        queue.Add(New QueueFunctions.QueueListItem(program), QueueFunctions.QueueListItem.QueueLocationTypes.Back)
        Return queue
    End Function

    Private Shared Function Sent(queue As QueueFunctions) As Boolean
        ' Success means the queue, once refreshed from disk, has no items left, so the program was
        ' taken off it; 30 is passed as WaitFor's limit.
        Return TestServer.WaitFor(Function()
                                      queue.Refresh()
                                      Return queue.Items Is Nothing
                                  End Function, 30)
    End Function

    <Fact>
    Public Sub ServerPortReportsStatusPartCountAndCustomText()
        ' The config is saved before Main starts so that Main loads M1 from the file like any
        ' other port.
        Configure(Address, ConfigFunctions.PortTypes.Demo)
        TheMain = TestServer.Start(Root)
        ' At start Main asks the monitoring server for a DNC licence and grants no monitoring
        ' ports; the test then frees one and licenses the port by hand.
        Assert.Contains("GetDncLicense", Server.Calls())
        Assert.Equal(0, Main.cfgMonitoringPortsLicensed)
        Main.cfgMonitoringPortsLicensed = Main.cfgMonitoringPortsUsed + 1
        TestServer.LicensePorts(TheMain, 1)
        Dim p As Port = TestServer.ServerPort(TheMain, "M1")
        Assert.True(TestServer.WaitFor(Function() p.State = Port.PortStates.Idle))
        ' Once the port is idle, the server already holds a KeepAlive of "0" for M1.
        Assert.Equal("0", Server.State("M1")("KeepAlive"))
        ' A program is sent first and the test waits for Idle again, so the DPRNT lines below
        ' arrive at a port that has done a full send.
        Assert.True(Sent(Queued(Path.Combine(Root, "O1000.NC"))))
        Assert.True(TestServer.WaitFor(Function() p.State = Port.PortStates.Idle))
        ' "START" equals DprntStartCommand and reports Running; "PARTS=12" strips its prefix and
        ' reports 12 as ResettablePartCount; "TEXT1=LOT 7" reports "LOT 7" as CustomText1.
        p.ProcessDPRNT("START", False)
        p.ProcessDPRNT("PARTS=12", False)
        p.ProcessDPRNT("TEXT1=LOT 7", False)
        Dim state = Server.State("M1")
        Assert.Equal("Running", state("Status"))
        Assert.Equal("12", state("ResettablePartCount"))
        Assert.Equal("LOT 7", state("CustomText1"))
    End Sub

    <Theory>
    <InlineData("MonitoringSetStatus", RTCncStatusCode.Alarm, "Status", "Alarm")>
    <InlineData("MonitoringSetTool", 7, "Tool", "7")>
    <InlineData("MonitoringSetMode", "MEM", "Mode", "MEM")>
    <InlineData("MonitoringSetPartID", "P-1", "PartId", "P-1")>
    <InlineData("MonitoringSetJob", "J-9", "Job", "J-9")>
    <InlineData("MonitoringSetIdleReason", "SETUP", "IdleReason", "SETUP")>
    <InlineData("MonitoringSetPermPartCount", 40, "PermPartCount", "40")>
    <InlineData("MonitoringSetResettablePartCount", 12, "ResettablePartCount", "12")>
    <InlineData("MonitoringRegisterManualCompletionSignal", Nothing, "ManualPartEndSignals", "1")>
    <InlineData("MonitoringSetReferenceRuntime", 90, "ProjectedRuntime", "90")>
    <InlineData("MonitoringSetPartsPerCycle", 2, "PartsPerCycle", "2")>
    <InlineData("MonitoringSetSequence", 5, "Sequence", "5")>
    <InlineData("MonitoringSetBatchName", "B7", "Batch", "B7")>
    <InlineData("MonitoringSetBatchQty", 10, "BatchQty", "10")>
    <InlineData("MonitoringSetCustomNumber", "42", "CustomNumber", "42")>
    <InlineData("MonitoringSetOperatorName", "ANN", "CncOperator", "ANN")>
    Public Sub PortReportsValue(member As String, value As Object, key As String, expected As String)
        NewPort(ConfigFunctions.PortTypes.Demo)
        ' A Nothing value means a method that takes no arguments, e.g.
        ' MonitoringRegisterManualCompletionSignal, which the server records as
        ' ManualPartEndSignals "1".
        [Call](member, If(value Is Nothing, New Object() {}, New Object() {value}))
        Assert.Equal(expected, Server.State("M1")(key))
    End Sub

    <Fact>
    Public Sub PortReportsMacroVariable()
        NewPort(ConfigFunctions.PortTypes.Demo)
        ' A macro variable is reported as two keys: its value, e.g. 1.5 as "1.5", and its type
        ' "UserMacro", both indexed by the number 500.
        [Call]("MonitoringSetMacroVariable", 500, 1.5)
        Dim state = Server.State("M1")
        Assert.Equal("1.5", state("Variable[500].Value"))
        Assert.Equal("UserMacro", state("Variable[500].VarType"))
    End Sub

    <Fact>
    Public Sub EachCustomTextGoesToItsOwnField()
        NewPort(ConfigFunctions.PortTypes.Demo)
        ' Each of the nine setters is called with its own text, e.g. MonitoringSetCustomText3 with
        ' "T3", so a setter writing to the wrong field shows up as a mismatch.
        For i As Integer = 1 To 9
            [Call]("MonitoringSetCustomText" & i, "T" & i)
        Next
        Dim state = Server.State("M1")
        For i As Integer = 1 To 9
            Assert.Equal("T" & i, state("CustomText" & i))
        Next
    End Sub

    <Fact>
    Public Sub PausedThresholdIsReadFromServerElseThirtySeconds()
        NewPort(ConfigFunctions.PortTypes.Demo)
        ' With no value on the server the threshold is 30; once the server holds "45", the same
        ' call returns 45.
        Assert.Equal(30, [Call]("MonitoringGetPausedMovementThreshold"))
        Server.SetValue("M1", "NoMovementPausedThreshold", "45")
        Assert.Equal(45, [Call]("MonitoringGetPausedMovementThreshold"))
    End Sub

    ' A serial DPRNT port without a start command reads the status back: Running is not sent
    ' while the server holds the machine Idle.
    <Fact>
    Public Sub RunningIsNotSentWhileServerHoldsIdle()
        ' An empty start command makes the port read the status back from the server before
        ' reporting Running.
        NewPort(ConfigFunctions.PortTypes.Standard, startCommand:="")
        Server.SetValue("M1", "Status", "Idle")
        ' With the server at Idle, Running is held back; once the server is at Alarm, the same
        ' call does send Running.
        [Call]("MonitoringSetStatus", RTCncStatusCode.Running)
        Assert.Equal("Idle", Server.State("M1")("Status"))
        Server.SetValue("M1", "Status", "Alarm")
        [Call]("MonitoringSetStatus", RTCncStatusCode.Running)
        Assert.Equal("Running", Server.State("M1")("Status"))
    End Sub

    <Fact>
    Public Sub UnreachableServerLeavesStatusReadBackQuiet()
        NewPort(ConfigFunctions.PortTypes.Standard, "127.0.0.1:" & FreePort(), startCommand:="")
        ' The test passes if the call returns without throwing, even though nothing listens on the
        ' configured port.
        [Call]("MonitoringSetStatus", RTCncStatusCode.Running)
    End Sub

    <Fact>
    Public Sub UnreachableMonitoringServerLeavesPortWorking()
        ' The program is queued before the port is built, and running:=True keeps its worker alive
        ' so it can send the program.
        Dim queue As QueueFunctions = Queued(Path.Combine(Root, "O1000.NC"))
        Dim p As Port = NewPort(ConfigFunctions.PortTypes.Demo, "127.0.0.1:" & FreePort(), running:=True)
        p.Open()
        [Call]("MonitoringSetStatus", RTCncStatusCode.Running)
        [Call]("MonitoringSetCustomText1", "X")
        ' When the server cannot be reached, the threshold falls back to 30, and Sent(queue) then
        ' shows the send still completes.
        Assert.Equal(30, [Call]("MonitoringGetPausedMovementThreshold"))
        Assert.True(Sent(queue))
    End Sub
End Class
