' The server starts on a fresh root: the SHARED tree, its status files, and the licence rule.
Public Class ServerStartTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary root, so every server starts from an empty SHARED
    ''' tree.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bbstart" & Guid.NewGuid.ToString("N"))
    Private Server As Main

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Server stays Nothing if TestServer.Start failed before assigning it, so Halt runs only
        ' when a server exists.
        If Server IsNot Nothing Then Server.Halt()
    End Sub

    <Fact>
    Public Sub FreshRootLoadsTheShippedDemoConfigUnlicensed()
        ' The shipped DEMO configuration is copied into CONFIGURATIONS by the server itself.
        Dim demos As String = Path.Combine(Root, "SHARED", "DEMOCONFIGS")
        Directory.CreateDirectory(demos)
        ' The DEMO configuration comes from the test output folder and must be in place before
        ' Start, because the server copies it into CONFIGURATIONS while it loads.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SHARED", "DEMOCONFIGS", "DEMO.FWDNCConfig"), Path.Combine(demos, "DEMO.FWDNCConfig"))
        Server = TestServer.Start(Root)

        Dim sharedDir As String = Path.Combine(Root, "SHARED")
        Assert.True(File.Exists(Path.Combine(sharedDir, "CONFIGURATIONS", "DEMO.FWDNCConfig")))
        Assert.True(File.Exists(Path.Combine(sharedDir, "CONFIGURATIONS", "PORTNAMES.DAT")))
        Assert.Contains("Total DNC license: 0", File.ReadAllText(Path.Combine(sharedDir, "CONFIGURATIONS", "LICENSESUMMARY.DAT")))
        Dim status As String = Path.Combine(sharedDir, "MESSAGES", "DEMO.FWDNCStatus")
        ' The status file is written asynchronously, so it is polled, by default for up to 20
        ' seconds.
        Assert.True(WaitFor(Function() File.Exists(status) AndAlso File.ReadAllText(status).StartsWith("Unlicensed")), "status file")
    End Sub

    <Fact>
    Public Sub WithoutLicenceFileNoPortIsEnabled()
        Server = TestServer.Start(Root, "M1", "M2")
        Assert.Equal(0, Main.cfgPortsLicensed)
        ' Free slots are skipped; each loaded port must have stPortEnabled False because no
        ' licence file sets cfgPortsLicensed.
        Assert.All(TestServer.Ports(Server).Where(Function(p) p IsNot Nothing), Sub(p) Assert.False(TestServer.Field(Of Boolean)(p, "stPortEnabled")))
    End Sub
End Class
