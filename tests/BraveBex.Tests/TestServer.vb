Imports System.Reflection

' Mains in one process share the licence counters (Main.cfgPortsLicensed/cfgPortsUsed), so the
' tests of this assembly run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a server (BraveBex.Main) for a test on a root of its own. The server starts behind its
''' licence (no LICENSE.DAT: 0 DNC ports, one desktop client slot); LicensePorts is a test's own
''' call that sets the licensed count. Halt each server at the end of the test.
''' </summary>
Public Module TestServer

    ''' <summary>Polls until the condition holds or the seconds run out; returns the condition.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Writes a DEMO machine configuration for each name under root\SHARED\CONFIGURATIONS (other
    ''' configurations may be written there first), starts Main on root and waits until its loader
    ''' has loaded and opened the ports.
    ''' </summary>
    Public Function Start(root As String, ParamArray demoPorts As String()) As Main
        Dim configFolder As String = Path.Combine(root, "SHARED", "CONFIGURATIONS")
        Directory.CreateDirectory(configFolder)
        For Each name As String In demoPorts
            Dim cfg As New ConfigFunctions(configFolder, name, New String(511) {})
            cfg.PortType = ConfigFunctions.PortTypes.Demo
            cfg.Save()
        Next
        Dim server As New Main(root)
        Dim loader As Thread = Field(Of Thread)(server, "LoaderThread")
        Assert.True(WaitFor(Function() Not loader.IsAlive AndAlso server.Status = Main.ServerStatusEnum.Running, 60), "server did not load")
        Return server
    End Function

    ''' <summary>The server's loaded ports (Nothing where a slot is free).</summary>
    Friend Function Ports(server As Main) As Port()
        Return Field(Of Port())(server, "stPorts")
    End Function

    Friend Function ServerPort(server As Main, name As String) As Port
        Return Ports(server).FirstOrDefault(Function(p) p IsNot Nothing AndAlso p.Config.Name.ToUpper = name.ToUpper)
    End Function

    ''' <summary>
    ''' Licenses count DNC ports, as a licence file would, then reloads every loaded port
    ''' (RELOADPORT, as a client sends it) so that Port.New takes a licence.
    ''' </summary>
    Public Sub LicensePorts(server As Main, count As Integer)
        Main.cfgPortsLicensed = count
        For Each name As String In Ports(server).Where(Function(p) p IsNot Nothing).Select(Function(p) p.Config.Name).ToList
            ' A message file outside MESSAGES is handled here and now, not by the server's watcher.
            Dim message As String = Path.Combine(Path.GetTempPath(), "reload" & Guid.NewGuid.ToString("N"), "1.FWDNCCTS")
            Directory.CreateDirectory(Path.GetDirectoryName(message))
            File.WriteAllText(message, "RELOADPORT" & Chr(255) & name)
            GetType(Main).GetMethod("ProcessIncomingMessage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(server, New Object() {message})
            Directory.Delete(Path.GetDirectoryName(message))
        Next
    End Sub

    Friend Function Field(Of T)(owner As Object, name As String) As T
        Return CType(owner.GetType.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), T)
    End Function
End Module
