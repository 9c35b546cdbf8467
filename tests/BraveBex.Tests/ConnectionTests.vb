Imports System.Reflection
Imports Item = EvdeVan.QueueFunctions.QueueListItem

' Clients reach the running server through EvdeVan.Connection: message files in SHARED\MESSAGES.
Public Class ConnectionTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bbcon" & Guid.NewGuid.ToString("N"))
    Private ReadOnly SharedFolder As String = Path.Combine(Root, "SHARED")
    Private Server As Main
    Private ReadOnly Clients As New List(Of Connection)

    ''' <summary>
    ''' The desktop flag becomes the fourth constructor argument and picks the desktop or the web
    ''' kind of client; SecondClientIsRefusedUntilTheOnlySlotIsFree relies on the two kinds being
    ''' allowed separately. Each client is recorded in Clients, even one whose Connect is later
    ''' refused, so Dispose can disconnect it.
    ''' </summary>
    Private Function Client(Optional desktop As Boolean = True) As Connection
        Dim c As New Connection(SharedFolder, "tester", Nothing, desktop)
        Clients.Add(c)
        Return c
    End Function

    ''' <summary>
    ''' Clients are disconnected first, then the server is halted; Server stays Nothing when a test
    ''' fails before TestServer.Start returns, so the Halt is guarded.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each c As Connection In Clients
            c.Disconnect()
        Next
        If Server IsNot Nothing Then Server.Halt()
    End Sub

    <Fact>
    Public Sub ConnectedClientListsPortsAndQueuedProgramIsSent()
        ' TestServer.Start receives the root and the machine names to configure, here M1 and M2.
        ' LicensePorts is given 2, one per port, so both can reach Idle rather than staying
        ' unlicensed.
        Server = TestServer.Start(Root, "M1", "M2")
        TestServer.LicensePorts(Server, 2)
        Dim c As Connection = Client()
        Assert.True(c.Connect("pw"))
        Assert.True(c.IsConnected)

        ' Assert.Equal compares the two sequences in order, so the client must list M1 before M2.
        Assert.Equal({"M1", "M2"}, c.Ports.Select(Function(p) p.Config.Name))
        Assert.True(WaitFor(Function() c.Ports.All(Function(p) p.Status = PortFunctions.PortStatuses.Idle)))

        Dim program As String = Path.Combine(Root, "O1000.NC")
        File.WriteAllText(program, "%" & vbCrLf & "O1000" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        Dim m1 As PortFunctions = c.Ports(0)
        ' The port is closed before the item is queued and opened again afterwards, so the program
        ' is sent only once Open runs; waiting for Closed keeps the Add from racing a port that is
        ' still open.
        m1.Close()
        Assert.True(WaitFor(Function() m1.Status = PortFunctions.PortStatuses.Closed))
        m1.Queue.Add(New Item(program), Item.QueueLocationTypes.Back)
        m1.Open()
        ' The wait is 30 rather than the default; the activity log is the failure message, so a
        ' timeout shows what the port logged.
        Assert.True(WaitFor(Function() m1.ActivityLog.Contains("Send completed"), 30), m1.ActivityLog)
        Assert.Contains("Sending file: " & program, m1.ActivityLog)
        ' Refresh rereads the queue file; Items is Nothing, not an empty array, once the sent item
        ' has left the queue.
        m1.Queue.Refresh()
        Assert.Null(m1.Queue.Items)
    End Sub

    <Fact>
    Public Sub SecondClientIsRefusedUntilTheOnlySlotIsFree()
        Server = TestServer.Start(Root)
        Dim first As Connection = Client()
        Assert.True(first.Connect("pw"))
        Dim second As Connection = Client()
        ' The first client holds the only slot, so the second is refused.
        Assert.False(second.Connect("pw"))
        ' Without a web client licence the web client is refused too.
        Assert.False(Client(desktop:=False).Connect("pw"))
        first.Disconnect()
        ' WaitFor retries Connect until the server has noticed first's Disconnect and freed the
        ' slot.
        Assert.True(WaitFor(Function() second.Connect("pw")))
        Assert.True(second.IsConnected)
    End Sub

    <Fact>
    Public Sub SlotSilentFor70SecondsIsFreedForANewClient()
        Server = TestServer.Start(Root)
        Dim first As Connection = Client()
        Assert.True(first.Connect("pw"))
        ' The server's own check reads the slot's LastComm: make the last message 71 s old (a
        ' ValueType variable keeps VB from copying the boxed slot).
        Dim slots As Array = TestServer.Field(Of Array)(Server, "cfgConnections")
        ' The test treats index 1 as the slot that first took. GetValue returns the slot boxed,
        ' the field is set inside that box, and SetValue writes it back into the array. 71 seconds
        ' is beyond the 70 in the test's name.
        Dim slot As ValueType = CType(slots.GetValue(1), ValueType)
        slot.GetType.GetField("LastComm", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(slot, Now.AddSeconds(-71))
        slots.SetValue(slot, 1)
        ' The new client gets in without first ever calling Disconnect.
        Assert.True(Client().Connect("pw"))
    End Sub

    <Fact>
    Public Sub PingIsAcknowledgedOnlyForAConnectedClient()
        Server = TestServer.Start(Root)
        Dim c As Connection = Client()
        Assert.True(c.Connect("pw"))
        Dim messages As String = Path.Combine(SharedFolder, "MESSAGES")
        ' PING goes first to an ID that no client holds (c.ID + 1), then to c's own ID. Each file
        ' must be consumed before the next is written, so the foreign ID has been handled by the
        ' time c's ACK appears.
        For Each id As Integer In {c.ID + 1, c.ID}
            File.WriteAllText(Path.Combine(messages, id & ".FWDNCCTS"), "PING")
            Assert.True(WaitFor(Function() Not File.Exists(Path.Combine(messages, id & ".FWDNCCTS"))))
        Next
        ' The server deletes the message file before it writes the ACK.
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(messages, c.ID & "-ACK.FWDNCSTC"))))
        ' This check runs only after c's ACK exists, so it shows that no ACK was written for the
        ' unconnected ID, not merely that none has been written yet.
        Assert.False(File.Exists(Path.Combine(messages, (c.ID + 1) & "-ACK.FWDNCSTC")))
    End Sub

    <Fact>
    Public Sub ReadDirectoryReturnsTheNames()
        Server = TestServer.Start(Root)
        Dim folder As String = Path.Combine(Root, "NC")
        Directory.CreateDirectory(Path.Combine(folder, "OLD"))
        File.WriteAllText(Path.Combine(folder, "O1000.NC"), "%")
        Dim c As Connection = Client()
        Assert.True(c.Connect("pw"))
        ' ReadDirectory returns subfolders in angle brackets and files by bare name. OrderBy makes
        ' the check independent of listing order: "<OLD>" sorts before "O1000.NC".
        Assert.Equal({"<OLD>", "O1000.NC"}, c.ReadDirectory(folder).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub DeletePortHaltsAndRemovesIt()
        Server = TestServer.Start(Root, "M1", "M2")
        Dim c As Connection = Client()
        Assert.True(c.Connect("pw"))
        ' The server removes M2 asynchronously, so the test waits on the server's own port list;
        ' the client's Ports afterwards holds only M1.
        c.DeletePort("M2")
        Assert.True(WaitFor(Function() TestServer.ServerPort(Server, "M2") Is Nothing))
        Assert.NotNull(TestServer.ServerPort(Server, "M1"))
        Assert.Equal({"M1"}, c.Ports.Select(Function(p) p.Config.Name))
    End Sub

    <Fact>
    Public Sub SavedConfigurationIsReloadedByTheServer()
        Server = TestServer.Start(Root, "M1")
        Dim c As Connection = Client()
        Assert.True(c.Connect("pw"))
        Dim m1 As PortFunctions = c.Ports(0)
        ' The group is changed through the client's configuration and saved to file; the server
        ' must reload that file. The ?. turns a missing server port into Nothing, which compares
        ' unequal to "LATHES", so WaitFor keeps retrying.
        m1.Config.GroupName = "LATHES"
        m1.Config.Save()
        Assert.True(WaitFor(Function() TestServer.ServerPort(Server, "M1")?.Config.GroupName = "LATHES"))
    End Sub

    <Fact>
    Public Sub MasterRestartIsRaised()
        Server = TestServer.Start(Root)
        Dim raised As New ManualResetEventSlim
        ' The handler is attached before the request is sent, so a quickly raised event is not
        ' missed; Wait takes its limit in milliseconds.
        AddHandler Server.MasterRestart, Sub() raised.Set()
        Dim c As Connection = Client()
        Assert.True(c.Connect("pw"))
        c.MasterRestart()
        Assert.True(raised.Wait(15000))
    End Sub

    <Fact>
    Public Sub NewLicenseWithoutAValidKeyGrantsNoPort()
        Server = TestServer.Start(Root, "M1")
        Dim request As String = Path.Combine(SharedFolder, "MESSAGES", "NEWLICENSE.FWDNCCTS")
        ' The request file is written straight into MESSAGES with no client connected; its
        ' deletion shows the server has read it. After that, the licensing field's DncPort is 0 (a
        ' Short, hence 0S). cfgPortsLicensed is read through the class, so it is shared by every
        ' Main. M1 has to end up Unlicensed.
        File.WriteAllText(request, "NOT A LICENCE KEY")
        Assert.True(WaitFor(Function() Not File.Exists(request)))
        Assert.Equal(0S, TestServer.Field(Of DNCLicensing)(Server, "stLicensing").DncPort)
        Assert.Equal(0, Main.cfgPortsLicensed)
        Assert.True(WaitFor(Function() TestServer.ServerPort(Server, "M1")?.State = Port.PortStates.Unlicensed))
    End Sub
End Class
