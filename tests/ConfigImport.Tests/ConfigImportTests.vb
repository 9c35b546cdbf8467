''' <summary>
''' Drives the legacy import form as a user would, on a temporary root per test: Start fills the
''' source and destination boxes, ticks checkRemove, clicks cmdStart and closes the form. The import
''' ends with a modal message box, so a Tick-driven timer keeps running during that modal loop every
''' 100 ms. It finds any open form other than the main one, records its caption in Prompts and
''' clicks its OK button. The timer runs only around the click, so Prompts holds the captions from
''' that import. The first test writes a device list, COM settings, directory list and command list
''' for Mill1 over an existing Mill1 configuration. It expects one success prompt, the old file kept
''' under an (Old_*) name, and the imported settings read back. The second test expects only the
''' error prompt and no destination folder created.
''' </summary>
Public Class ConfigImportTests
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ConfigImportTests", Guid.NewGuid.ToString("N"))
    Private ReadOnly Form As New Config_Import.Form1
    ' Answers the program's message box with OK and keeps its caption.
    Private WithEvents Answer As New Timer With {.Interval = 100}
    Private Prompts As New List(Of String)

    Private Sub Answer_Tick(sender As Object, e As EventArgs) Handles Answer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot Form).ToArray
            For Each b In f.Controls.OfType(Of Button)().Where(Function(x) x.Text = "OK")
                Prompts.Add(f.Text)
                b.PerformClick()
            Next
        Next
    End Sub

    Private Sub Start(source As String, destination As String)
        Form.Show()
        Form.txtSource.Text = source
        Form.txtDestination.Text = destination
        Form.checkRemove.Checked = True
        Answer.Start()
        Form.cmdStart.PerformClick()
        Answer.Stop()
        Form.Close()
    End Sub

    <Fact>
    Public Sub StartImportsLegacyMachineAndRenamesExistingConfig()
        Dim plus = Path.Combine(Root, "plus"), dest = Path.Combine(Root, "SHARED", "CONFIGURATIONS")
        Directory.CreateDirectory(plus)
        Directory.CreateDirectory(dest)
        File.WriteAllText(Path.Combine(dest, "Mill1.FWDNCConfig"), "old")
        File.WriteAllText(Path.Combine(plus, "PC-DNC plus IO device list"), "Mill1" & vbCrLf)
        File.WriteAllText(Path.Combine(plus, "PC-DNC plus COM port settings for Mill1"), String.Join(vbCrLf, "COM4", "-2", "1", "1/odd", "2", "1"))
        File.WriteAllText(Path.Combine(plus, "Directory list for Mill1"), String.Join(vbCrLf, "Windows", "C:\R1", """C:\S1"",""C:\S2"""))
        File.WriteAllText(Path.Combine(plus, "Command list for Mill1"), String.Join(vbCrLf, "O", "", "GET-", "", "PUT-"))

        Start(plus, dest)

        Assert.Equal({"Configurations imported"}, Prompts)
        Assert.Single(Directory.GetFiles(dest, "Mill1.FWDNCConfig (Old_*)"))
        Dim cfg As New ConfigFunctions(dest, "Mill1")
        Assert.Equal(ConfigFunctions.PortTypes.Standard, cfg.PortType)
        Assert.Equal(4, cfg.ComPort)
        Assert.Equal(115200, cfg.BaudRate)
        Assert.Equal(1.5, cfg.StopBits)
        Assert.Equal(ConfigFunctions.ParityTypes.Odd, cfg.Parity)
        Assert.Equal(ConfigFunctions.HandshakeTypes.RTS_CTS, cfg.Handshake)
        Assert.Equal(vbCr, cfg.EOB)
        Assert.Equal({"C:\R1"}, cfg.ReceiveDirectories)
        Assert.Equal({"C:\S1", "C:\S2"}, cfg.SendDirectories)
        Assert.Equal("GET-", cfg.RemoteCommandGet)
        Assert.Equal("PUT-", cfg.RemoteCommandPut)
    End Sub

    <Fact>
    Public Sub MissingDestinationShowsTheErrorAndImportsNothing()
        Start(Root, Path.Combine(Root, "missing"))
        Assert.Equal({"Error importing"}, Prompts)
        Assert.False(Directory.Exists(Path.Combine(Root, "missing")))
    End Sub
End Class
