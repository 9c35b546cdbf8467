Imports System.Net
Imports Item = EvdeVan.QueueFunctions.QueueListItem

' UNC, UNC INTERMEDIATE and FTP CLIENT ports as Main creates them. The FTP tests need the local FTP
' server of .ci/run on 127.0.0.1:21 with the user dncftp (password dncftp); without it they fail.
Public Class FolderAndFtpPortTests
    Implements IDisposable

    ''' <summary>
    ''' Every instance works under its own temp root, named with a new GUID without dashes.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bbfolder" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Rx is the receive folder that StartPort sets through Folder("rx").
    ''' </summary>
    Private ReadOnly Rx As String = Path.Combine(Root, "rx")
    Private Server As Main

    Public Sub Dispose() Implements IDisposable.Dispose
        If Server IsNot Nothing Then Server.Halt()
    End Sub

    ''' <summary>
    ''' Folder creates the path under Root, along with any missing parents, so a nested name such as
    ''' SHARED\CONFIGURATIONS works, and it returns the full path.
    ''' </summary>
    Private Function Folder(name As String) As String
        Dim p As String = Path.Combine(Root, name)
        Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>The port's activity log (CONFIGURATIONS\name.FWDNCLog).</summary>
    Private Function Log(name As String) As String
        ' Before the port has logged anything, "" is returned, so a WaitFor on Contains simply
        ' retries.
        Dim f As String = Path.Combine(Root, "SHARED", "CONFIGURATIONS", name & ".FWDNCLog")
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    ''' <summary>Writes a machine configuration of the kind, starts Main and licenses its port.</summary>
    Private Sub StartPort(name As String, type As ConfigFunctions.PortTypes, setup As Action(Of ConfigFunctions))
        ' These are shared defaults; setup runs after them, so a test can override one, as I2 does
        ' with ReceiveTimeout 2. A received text containing "(PROGRAM PART7)" is named PART7 plus
        ' the ".NC" suffix. Files ending in .BIN are handled as binary. The configuration is saved
        ' before Start so that Main loads it, and the single port is licensed.
        Dim cfg As New ConfigFunctions(Folder(Path.Combine("SHARED", "CONFIGURATIONS")), name, New String(511) {})
        cfg.PortType = type
        cfg.ReceiveDirectories = {Folder("rx")}
        cfg.ReceiveFilenameSuffix = ".NC"
        cfg.ProgramIdString1 = "(PROGRAM "
        cfg.ReceiveTimeout = 1
        cfg.BinaryFileExtensions = {".BIN"}
        setup(cfg)
        cfg.Save()
        Server = TestServer.Start(Root)
        TestServer.LicensePorts(Server, 1)
    End Sub

    ''' <summary>Queues A.NC and B.NC (text with a non-ASCII character) and C.BIN (binary) as a client does.</summary>
    Private Sub QueueThree(cnc As String)
        ' Folder("src") also creates the src folder that the two following writes rely on.
        File.WriteAllText(Path.Combine(Folder("src"), "A.NC"), "%" & vbCrLf & "O1 (Ä)" & vbCrLf & "%" & vbCrLf)
        File.WriteAllText(Path.Combine(Root, "src", "B.NC"), "%" & vbCrLf & "O2" & vbCrLf & "%" & vbCrLf)
        File.WriteAllBytes(Path.Combine(Root, "src", "C.BIN"), {0, 200, 13, 255})
        ' The queue file is written directly through QueueFunctions on the SHARED folder, with no
        ' client connection.
        Dim queue As New QueueFunctions(Path.Combine(Root, "SHARED"), cnc)
        queue.Add({"A.NC", "B.NC", "C.BIN"}.Select(Function(n) New Item(Path.Combine(Root, "src", n))).ToArray, Item.QueueLocationTypes.Back)
    End Sub

    ''' <summary>Text went as text (an FTP server keeps its own line ends), the .BIN file byte for byte.</summary>
    Private Sub AssertThreeSent(readFile As Func(Of String, Byte()))
        ' A.NC is only checked for content here, because the Ä is written differently by different
        ' port kinds. B.NC is compared after removing CR, so both CRLF and LF pass. C.BIN must
        ' match exactly, including the 13 and 255 bytes that text handling would change.
        Assert.NotEmpty(readFile("A.NC"))
        Assert.Equal("%" & vbLf & "O2" & vbLf & "%" & vbLf, System.Text.Encoding.ASCII.GetString(readFile("B.NC")).Replace(vbCr, ""))
        Assert.Equal(New Byte() {0, 200, 13, 255}, readFile("C.BIN"))
    End Sub

    ''' <summary>
    ''' Program7 carries the id "(PROGRAM PART7)", which matches ProgramIdString1, so it is received
    ''' as PART7.NC.
    ''' </summary>
    Private Const Program7 As String = "%" & vbCrLf & "(PROGRAM PART7)" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf

    <Fact>
    Public Sub UncPortWritesQueuePurgesAndReturnsByProgramId()
        Dim target As String = Folder("target"), back As String = Folder("return")
        File.WriteAllText(Path.Combine(target, "X.OLD"), "old")
        File.WriteAllText(Path.Combine(target, "KEEP.TXT"), "keep")
        Dim cnc As String = "U1"
        ' The purge extension "OLD" is given without a dot. UncAutoReturn lets the port pick up
        ' files dropped in the return folder.
        StartPort(cnc, ConfigFunctions.PortTypes.UNC, Sub(c)
                                                                         c.UncTarget = target
                                                                         c.UncReturn = back
                                                                         c.UncAutoReturn = True
                                                                         c.UncFilesToPurgeExtensions = {"OLD"}
                                                                         c.ReceiveConfirmationProgramId = "O9"
                                                                     End Sub)
        QueueThree(cnc)
        ' C.BIN is queued last, so the test waits for it before checking all three files.
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(target, "C.BIN")), 30), Log(cnc))
        AssertThreeSent(Function(n) File.ReadAllBytes(Path.Combine(target, n)))
        ' Text is written as ASCII.
        Assert.Equal("%" & vbCrLf & "O1 (?)" & vbCrLf & "%" & vbCrLf, File.ReadAllText(Path.Combine(target, "A.NC")))
        ' Files of the purge extensions go before the queue is written; others stay.
        Assert.False(File.Exists(Path.Combine(target, "X.OLD")))
        Assert.True(File.Exists(Path.Combine(target, "KEEP.TXT")))

        ' The dropped file is received under its program id with unchanged text, and it is removed
        ' from the return folder.
        File.WriteAllText(Path.Combine(back, "DROP.NC"), Program7)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(Rx, "PART7.NC")), 60), Log(cnc))
        Assert.Equal(Program7, File.ReadAllText(Path.Combine(Rx, "PART7.NC")))
        Assert.False(File.Exists(Path.Combine(back, "DROP.NC")))
        ' A file with no program id keeps its name and is reported as received all the same.
        Dim confirmation As String = Path.Combine(Root, "SHARED", "HOLDING", cnc & "-FileConfirmation.FWDNCAutoQueue")
        File.WriteAllText(Path.Combine(back, "NOID.NC"), "%" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        Assert.True(WaitFor(Function() File.Exists(confirmation) AndAlso File.ReadAllText(confirmation).Contains("NOID.NC"), 60), Log(cnc))
        Assert.DoesNotContain("Unable to send", Log(cnc))
    End Sub

    <Fact>
    Public Sub UncReturnGroupsFilesAndRunsTheCommandFile()
        Dim back As String = Folder("return")
        Dim cnc As String = "U2"
        StartPort(cnc, ConfigFunctions.PortTypes.UNC, Sub(c)
                                                                         c.UncTarget = Folder("target")
                                                                         c.UncReturn = back
                                                                         c.UncAutoReturn = True
                                                                         ' With grouping on, the files of one return are
                                                                         ' collected into a subfolder of Rx named after the
                                                                         ' first file; REQUEST.TXT is set as the remote
                                                                         ' request file.
                                                                         c.ReceiveGroupUNCFiles = True
                                                                         c.RemoteUNCFile = "REQUEST.TXT"
                                                                     End Sub)
        File.WriteAllText(Path.Combine(back, "FIRST.NC"), "%" & vbCrLf & "M30" & vbCrLf & "%")
        ' The 200 ms pause makes FIRST.NC the older of the two, so the group is named after it.
        Thread.Sleep(200)
        File.WriteAllText(Path.Combine(back, "SECOND.NC"), Program7)
        Dim group As String = Nothing
        Assert.True(WaitFor(Function()
                                ' SingleOrDefault yields Nothing until the group folder exists;
                                ' inside the group, SECOND.NC is renamed by its id to PART7.NC.
                                group = Directory.GetDirectories(Rx).SingleOrDefault
                                Return group IsNot Nothing AndAlso File.Exists(Path.Combine(group, "FIRST.NC")) AndAlso File.Exists(Path.Combine(group, "PART7.NC"))
                            End Function, 60), Log(cnc))
        Assert.StartsWith("FIRST.NC (", Path.GetFileName(group))

        ' The request file is logged and consumed, not received: it leaves the return folder, and
        ' no file appears at the top of Rx.
        File.WriteAllText(Path.Combine(back, "REQUEST.TXT"), "NOTHING TO DO")
        Assert.True(WaitFor(Function() Log(cnc).Contains("Remote request file received"), 60), Log(cnc))
        Assert.False(File.Exists(Path.Combine(back, "REQUEST.TXT")))
        Assert.Empty(Directory.GetFiles(Rx))
    End Sub

    <Fact>
    Public Sub IntermediatePortSendsIgnoresOwnWritesReceivesAndFlushes()
        Dim share As String = Folder("share")
        Dim old As String = Path.Combine(share, "OLD.NC")
        File.WriteAllText(old, "old")
        ' OLD.NC is 3 days old, beyond UNCTargetFlushHours of 24, so the port deletes it from the
        ' share soon after it starts.
        File.SetLastWriteTime(old, Now.AddDays(-3))
        Dim cnc As String = "I1"
        StartPort(cnc, ConfigFunctions.PortTypes.UNC_Intermediate, Sub(c)
                                                                                      c.UncTarget = share
                                                                                      c.UNCTargetFlushHours = 24
                                                                                  End Sub)
        Assert.True(WaitFor(Function() Not File.Exists(old), 30), Log(cnc))

        QueueThree(cnc)
        ' A queued file that is gone when its turn comes writes nothing to the share.
        Call New QueueFunctions(Path.Combine(Root, "SHARED"), cnc).Add(New Item(Path.Combine(Root, "src", "GONE.NC")), Item.QueueLocationTypes.Back)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(share, "C.BIN")), 30), Log(cnc))
        AssertThreeSent(Function(n) File.ReadAllBytes(Path.Combine(share, n)))

        ' The dropped file is received by its id as PART7.NC and leaves the share.
        File.WriteAllText(Path.Combine(share, "DROP.NC"), Program7)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(Rx, "PART7.NC")), 60), Log(cnc))
        ' Its own three writes, older than the receive timeout, stay where they were written.
        Thread.Sleep(3000)
        Assert.Equal({"A.NC", "B.NC", "C.BIN"}, Directory.GetFiles(share).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal({"PART7.NC"}, Directory.GetFiles(Rx).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub IntermediateGroupTakesEveryFileWhenTheFirstIsNotListedFirst()
        Dim share As String = Folder("share")
        Dim cnc As String = "I2"
        StartPort(cnc, ConfigFunctions.PortTypes.UNC_Intermediate, Sub(c)
                                                                      c.UncTarget = share
                                                                      c.ReceiveGroupUNCFiles = True
                                                                      ' The receive timeout of 2 and the 300 ms gaps set
                                                                      ' the order of the write times; A's append makes A
                                                                      ' the newest, so B opens the group.
                                                                      c.ReceiveTimeout = 2
                                                                      c.UncExtensionToDelete = ".DEL"
                                                                  End Sub)
        ' A is seen first but written again last, so B, the second entry, opens the group.
        File.WriteAllText(Path.Combine(share, "A.NC"), "a")
        Thread.Sleep(300)
        File.WriteAllText(Path.Combine(share, "B.NC"), "b")
        Thread.Sleep(300)
        File.AppendAllText(Path.Combine(share, "A.NC"), "a")
        ' The share empties once every file has been taken into the group, which holds both A and
        ' B.
        Assert.True(WaitFor(Function() Directory.GetFiles(share).Length = 0, 30), Log(cnc))
        Dim group As String = Directory.GetDirectories(Rx).Single
        Assert.StartsWith("B.NC (", Path.GetFileName(group))
        Assert.Equal({"A.NC", "B.NC"}, Directory.GetFiles(group).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))

        ' The earliest file, second in the list, is deleted by its extension: D, the next earliest, opens the group.
        File.WriteAllText(Path.Combine(share, "C.NC"), "c")
        Thread.Sleep(300)
        ' X.DEL is written between C and D and is deleted by its extension rather than received. C
        ' is then appended last, so D opens the second group.
        File.WriteAllText(Path.Combine(share, "X.DEL"), "x")
        Thread.Sleep(300)
        File.WriteAllText(Path.Combine(share, "D.NC"), "d")
        Thread.Sleep(300)
        File.AppendAllText(Path.Combine(share, "C.NC"), "c")
        ' Two group folders now exist in Rx; the new one is found by its "D.NC (" prefix.
        Assert.True(WaitFor(Function() Directory.GetFiles(share).Length = 0 AndAlso Directory.GetDirectories(Rx).Length = 2, 30), Log(cnc))
        group = Directory.GetDirectories(Rx).Single(Function(d) Path.GetFileName(d).StartsWith("D.NC ("))
        Assert.Equal({"C.NC", "D.NC"}, Directory.GetFiles(group).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub

    ' ---- FTP CLIENT against the local FTP server ----

    Private ReadOnly FtpFolder As String = "t" & Guid.NewGuid.ToString("N")

    ''' <summary>
    ''' The URL puts the name under FtpFolder; an empty name addresses the folder itself, which is
    ''' how MakeDirectory uses it. An upload body is written before GetResponse. The response body
    ''' is returned, which holds the file for a download.
    ''' </summary>
    Private Function Ftp(method As String, name As String, Optional upload As Byte() = Nothing) As Byte()
        Dim request As FtpWebRequest = WebRequest.Create("ftp://127.0.0.1/" & FtpFolder & "/" & name)
        request.Method = method
        request.Credentials = New NetworkCredential("dncftp", "dncftp")
        If upload IsNot Nothing Then
            Using s As Stream = request.GetRequestStream()
                s.Write(upload, 0, upload.Length)
            End Using
        End If
        Using response As WebResponse = request.GetResponse(), ms As New MemoryStream
            response.GetResponseStream().CopyTo(ms)
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' The theory runs once with FtpClientAlternate off and once with it on; each run is a new
    ''' instance with its own FtpFolder, so the two runs do not meet on the FTP server.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub FtpClientUploadsQueueDownloadsAndListsDirectory(alternate As Boolean)
        Ftp(WebRequestMethods.Ftp.MakeDirectory, "")
        ' The longer B.NC already on the server must be replaced in full, so the exact B.NC check
        ' in AssertThreeSent would fail if leftover bytes of the old copy remained.
        Ftp(WebRequestMethods.Ftp.UploadFile, "B.NC", System.Text.Encoding.ASCII.GetBytes("older and longer copy on the control"))
        Dim cnc As String = "F1"
        StartPort(cnc, ConfigFunctions.PortTypes.FTP_Client, Sub(c)
                                                                                c.IpAddress = "127.0.0.1"
                                                                                c.Username = "dncftp"
                                                                                c.Password = "dncftp"
                                                                                c.FtpClientPassive = True
                                                                                c.FtpClientAlternate = alternate
                                                                                c.FtpClientSubfolder = FtpFolder
                                                                                c.FtpClientSubfolderReceive = FtpFolder
                                                                            End Sub)
        QueueThree(cnc)
        ' Sending is complete once the queue file has no items and the log mentions C.BIN, the
        ' last file queued.
        Assert.True(WaitFor(Function() New QueueFunctions(Path.Combine(Root, "SHARED"), cnc).Items Is Nothing AndAlso Log(cnc).Contains("C.BIN"), 60), Log(cnc))
        AssertThreeSent(Function(n) Ftp(WebRequestMethods.Ftp.DownloadFile, n))

        ' A program on the control, requested by a client, lands in the receive folder.
        Ftp(WebRequestMethods.Ftp.UploadFile, "O7.NC", System.Text.Encoding.ASCII.GetBytes(Program7))
        Dim client As New Connection(Path.Combine(Root, "SHARED"), "tester", Nothing, True)
        Try
            Assert.True(client.Connect("pw"))
            client.Ports.Single.Receive("O7.NC")
            ' The file can appear before its text is complete, so a second wait compares the
            ' content. The name stays O7.NC even though the text carries the id PART7.
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(Rx, "O7.NC")), 30), Log(cnc))
            Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(Rx, "O7.NC")) = Program7, 10))

            ' READFTPDIRECTORY, as a client sends it; the server answers with the control's listing.
            Dim answer As String = Path.Combine(Root, "SHARED", "MESSAGES", client.ID & ".FWDNCDirectory")
            ' The command and the port name are separated by Chr(255). The 200 ms pause after the
            ' file appears gives the server time to finish writing the listing before it is read.
            File.WriteAllText(Path.Combine(Root, "SHARED", "MESSAGES", client.ID & ".FWDNCCTS"), "READFTPDIRECTORY" & Chr(255) & "F1")
            Assert.True(WaitFor(Function() File.Exists(answer), 30), Log(cnc))
            Thread.Sleep(200)
            Assert.Equal({"A.NC", "B.NC", "C.BIN", "O7.NC"}, File.ReadAllText(answer).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
        Finally
            ' Dispose only halts the server, so this client is disconnected here, even when an
            ' assertion fails.
            client.Disconnect()
        End Try
    End Sub
End Class
