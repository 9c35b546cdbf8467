''' <summary>
''' The start (Global_asax.Application_Start → DncInit) against a server that the test hosts on a
''' root of its own. The server starts behind its licence (no licence file: no web client).
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "webclient" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Server As BraveBex.Main
    Private ReadOnly App As New Global_asax

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Root, "SHARED", "CONFIGURATIONS"))
        Server = New BraveBex.Main(Root)
        Dim loader = CType(GetType(BraveBex.Main).GetField("LoaderThread", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Server), Threading.Thread)
        Dim until As Date = Now.AddSeconds(60)
        Do While (loader.IsAlive OrElse Server.Status <> BraveBex.Main.ServerStatusEnum.Running) And Now < until
            Threading.Thread.Sleep(100)
        Loop
        ' web.config's Server_Shared, pointed at this server.
        Dim settings = CType(GetType(Global_asax).Assembly.GetType("Web_Client.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        settings("Server_Shared") = Path.Combine(Root, "SHARED")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Application_End(Nothing, EventArgs.Empty)
        Server.Halt()
    End Sub

    <Fact>
    Public Sub StartConnectsAsWebClientOnlyWhenLicensed()
        App.Application_Start(Nothing, EventArgs.Empty)
        Assert.False(App.DNC.IsConnected)

        ' The test's own call: the web licence, as the server's licence loading would set it.
        GetType(BraveBex.Main).GetField("cfgWebClientLicensed", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Server, True)
        App.Application_Start(Nothing, EventArgs.Empty)
        Assert.True(App.DNC.IsConnected)
        Assert.Same(App.DNC, App.Application("DNC"))
        Assert.Contains(",99999999,", File.ReadAllText(Path.Combine(Root, "SHARED", "CONFIGURATIONS", "clientstatus.csv")))
    End Sub
End Class
