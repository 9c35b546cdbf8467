''' <summary>
''' Drives the tray program's main form end to end: it shows the form, waits for the hosted server
''' to report Running, then clicks the stop item while a timer clicks OK on every other open form
''' and records its caption. It then expects exactly one answered prompt, titled Warning, a disposed
''' form, and a server that reached Stopped.
''' </summary>
Public Class TrayServerTests
    ' Answers the program's OK/Cancel prompt with OK, as a user would.
    Private WithEvents Answer As New Timer With {.Interval = 100}
    Private Prompts As New List(Of String)

    Private Sub Answer_Tick(sender As Object, e As EventArgs) Handles Answer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            ' The main form is skipped, so only the prompt it raises is answered.
            If TypeOf f Is ValnoNia_DNC_Server.frmMain Then Continue For
            For Each b In f.Controls.OfType(Of Button)().Where(Function(x) x.Text = "OK")
                Prompts.Add(f.Text)
                b.PerformClick()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs the message loop until the condition holds or the limit passes, and never throws on
    ''' timeout, so a slow start shows up as the next assertion failing.
    ''' </summary>
    Private Shared Sub Pump(until As Func(Of Boolean), seconds As Integer)
        Dim limit = Now.AddSeconds(seconds)
        Do Until until() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub TrayProgramStartsAndStopsTheHostedServer()
        Dim form As New ValnoNia_DNC_Server.frmMain
        form.Show()
        Pump(Function() form.lblStatus.Text = "Running", 30)
        Assert.Equal("Running", form.lblStatus.Text)
        Assert.Equal(BraveBex.Main.Version, form.labelVersion.Text)
        Assert.NotNull(form.NotifyIcon1.Icon)
        Assert.Equal("&Stop", form.NotifyIcon1.ContextMenu.MenuItems(0).Text)
        ' The server is taken from the form's private field before stopping, because the form is
        ' disposed once the stop completes.
        Dim server = CType(GetType(ValnoNia_DNC_Server.frmMain).GetField("_FWDNC1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), BraveBex.Main)

        Answer.Start()
        form.stMenuItem1.PerformClick()
        Answer.Stop()
        Assert.Equal({"Warning"}, Prompts)
        Assert.True(form.IsDisposed)
        ' Stopping can finish after the form has closed, so the status is polled for up to 15
        ' seconds.
        Pump(Function() server.Status = BraveBex.Main.ServerStatusEnum.Stopped, 15)
        Assert.Equal(BraveBex.Main.ServerStatusEnum.Stopped, server.Status)
        ' The program takes the test host's folder as the server root: leave it as it was.
        IO.Directory.Delete(IO.Path.Combine(Application.StartupPath, "SHARED"), True)
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "VASTAT.TXT"))
    End Sub
End Class
