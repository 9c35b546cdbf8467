Imports System.Net
Imports System.Net.Sockets
Imports EvdeVan
Imports Cfg = EvdeVan.ConfigFunctions
Imports Item = EvdeVan.QueueFunctions.QueueListItem

''' <summary>
''' Each test starts the FTP control with FtpProcessor's handlers joined as frmMain joins them, for
''' machine M1 at 127.0.0.2, and talks to it as an FTP client over a socket from 127.0.0.x.
''' </summary>
Public Class FtpServerTests
    Implements IDisposable

    ''' <summary>
    ''' The processor's SHARED tree lives beside the test binaries, not under Root, so the
    ''' constructor wipes and recreates it for every test.
    ''' </summary>
    Private ReadOnly SharedDir As String = Path.Combine(My.Application.Info.DirectoryPath, "SHARED")
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ftp" & Guid.NewGuid.ToString("N"))
    Private ReadOnly SendDir As String = Path.Combine(Root, "SEND")
    Private ReadOnly RecvDir As String = Path.Combine(Root, "RECV")
    ''' <summary>
    ''' The program contains one blank line, so the SendBlankLines test can see it removed.
    ''' </summary>
    Private ReadOnly Program As String = "%" & vbCrLf & "O1000" & vbCrLf & "G0 X1" & vbCrLf & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf
    Private Ax As AxSolriVel.AxFtpServer
    Private Dp As FtpProcessor
    Private Port As Integer

    Public Sub New()
        ' Leftover configurations or queues from an earlier test would change listings and
        ' retrievals.
        If Directory.Exists(SharedDir) Then Directory.Delete(SharedDir, True)
        For Each d As String In {"CONFIGURATIONS", "MESSAGES", "QUEUES", "HOLDING"}
            Directory.CreateDirectory(Path.Combine(SharedDir, d))
        Next
        ' SUB gives the directory and NLST tests a subfolder holding a second program.
        Directory.CreateDirectory(Path.Combine(SendDir, "SUB"))
        Directory.CreateDirectory(RecvDir)
        File.WriteAllText(Path.Combine(SendDir, "O1000.NC"), Program)
        File.WriteAllText(Path.Combine(SendDir, "SUB", "O2000.NC"), "O2000" & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Null-conditional calls cover a test that failed before Start created the control and
        ' processor.
        Ax?.Stop()
        Dp?.CloseApp()
        ' Only Root is removed here; SharedDir is wiped by the next test's constructor.
        Directory.Delete(Root, True)
    End Sub

    Private Sub Start(Optional setup As Action(Of Cfg) = Nothing)
        ' 512 blank strings give a machine with empty settings, which the setup action can then
        ' adjust before Save.
        Dim c As New Cfg(Path.Combine(SharedDir, "CONFIGURATIONS"), "M1", Enumerable.Repeat("", 512).ToArray)
        c.PortType = Cfg.PortTypes.FTP_Server
        c.IpAddress = "127.0.0.2"
        c.SendDirectories = {SendDir}
        c.ReceiveDirectories = {RecvDir}
        c.ProgramIdString1 = "O"
        c.ReceiveFilenamePrefix = "O"
        c.ReceiveFilenameSuffix = ".NC"
        setup?.Invoke(c)
        c.Save()
        ' Listening on port 0 makes the system pick a free port, which is read back and released.
        ' The chosen port is passed on through SOLRIVEL_FTP_PORT, which is set before the control
        ' is created.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Environment.SetEnvironmentVariable("SOLRIVEL_FTP_PORT", Port.ToString)

        ' As frmMain: its handlers, then Load.
        Ax = New AxSolriVel.AxFtpServer
        Dp = New FtpProcessor
        ' Each control event is forwarded to the FtpProcessor method of the same name with the
        ' event's request and response; List and NameList also get an empty third argument.
        AddHandler Ax.Login, Sub(s, e) Dp.Login(e.request, e.response)
        AddHandler Ax.Logout, Sub(s, e) Dp.Logout(e.request, e.response)
        AddHandler Ax.List, Sub(s, e) Dp.List(e.request, e.response, "")
        AddHandler Ax.NameList, Sub(s, e) Dp.NameList(e.request, e.response, "")
        AddHandler Ax.Retrieve, Sub(s, e) Dp.Retrieve(e.request, e.response)
        AddHandler Ax.Store, Sub(s, e) Dp.Store(e.request, e.response)
        AddHandler Ax.ChangeWorkingDirectory, Sub(s, e) Dp.ChangeWorkingDirectory(e.request, e.response)
        AddHandler Ax.ChangeDirectoryUp, Sub(s, e) Dp.ChangeDirectoryUp(e.request, e.response)
        AddHandler Ax.Delete, Sub(s, e) Dp.Delete(e.request, e.response)
        AddHandler Ax.MakeDirectory, Sub(s, e) Dp.MakeDirectory(e.request, e.response)
        AddHandler Ax.RemoveDirectory, Sub(s, e) Dp.RemoveDirectory(e.request, e.response)
        AddHandler Ax.Rename, Sub(s, e) Dp.Rename(e.request, e.response)
        Dim ftpRoot As String = ""
        ' The processor is started with the control's settings before the control itself starts
        ' listening, the same order frmMain uses.
        Dp.StartApp(ftpRoot, Ax.LogDirectory, Ax.SystemName, Ax.WelcomeMessage, Ax.MaxIdleTime, Ax.QuitMessage)
        Ax.EndEvent = True
        Ax.UseControlAddressForPassive = True
        Ax.Start(ftpRoot)
    End Sub

    Private Function Machine() As Client
        Dim m As New Client(Port, "127.0.0.2")
        Assert.StartsWith("230", m.Login("anyone", ""))
        Return m
    End Function

    Private Function Queue() As QueueFunctions
        ' A fresh QueueFunctions on each call reads what the server has written since the last
        ' call.
        Return New QueueFunctions(SharedDir, "M1")
    End Function

    Private Sub Enqueue(ParamArray files As String())
        For Each f As String In files
            ' Entries are full paths under SendDir, so "SUB/O2000.NC" queues the file in the
            ' subfolder.
            Queue.Add(New Item(Path.Combine(SendDir, f)), Item.QueueLocationTypes.Back)
        Next
    End Sub

    <Fact>
    Public Sub LoginByMachineAddress()
        Start()
        Using m As New Client(Port, "127.0.0.2")
            Assert.StartsWith("230", m.Login("anyone", "any"))
        End Using
    End Sub

    <Fact>
    Public Sub LoginRefusedForUnknownAddressOrWrongLocalPassword()
        Start()
        Using other As New Client(Port, "127.0.0.3")
            ' From an address that is not a machine's, even the machine's address as user name is
            ' refused, and later commands get 530 as well.
            Assert.StartsWith("530", other.Login("127.0.0.2", "ValnoNia"))
            Assert.StartsWith("530", other.Send("NLST"))
        End Using
        Using local As New Client(Port, "127.0.0.1")
            Assert.StartsWith("530", local.Login("M1", "wrong"))
            Assert.StartsWith("230", local.Login("m1", "valnonia"))
        End Using
        Using local As New Client(Port, "127.0.0.1")
            Assert.StartsWith("230", local.Login("127.0.0.2", "ValnoNia"))
        End Using
    End Sub

    <Fact>
    Public Sub ListShowsQueueElseFolder()
        Start()
        Enqueue("O1000.NC")
        Using m = Machine()
            ' While the queue holds files, LIST shows the queue with a zero size and a numbered
            ' prefix, 000- for the head.
            Assert.Contains("-rw-r--r--   1 owner    group        0 ", m.Data("LIST"))
            Assert.EndsWith(" 000-O1000.NC" & vbCrLf, m.Data("LIST"))
            Queue.Clear()
            ' With the queue empty, NLST lists the send folder, including . and ..; the result is
            ' sorted here because the server's order is not asserted.
            Assert.Equal({".", "..", "O1000.NC", "SUB"}, m.Data("NLST").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(n) n, StringComparer.Ordinal))
        End Using
    End Sub

    <Fact>
    Public Sub RetrieveSendsQueueHeadPreprocessedThenNamedFile()
        ' The program launched after each send, from the server's folder, writes down the file it is given.
        Dim sent As String = Path.Combine(Root, "sent.txt")
        ' The script appends its second argument, the path of the sent file, to sent.txt; chmod
        ' makes it runnable on a Unix host.
        File.WriteAllText(Path.Combine(My.Application.Info.DirectoryPath, "sent.sh"), "#!/bin/sh" & vbLf & "echo ""$2"" >> " & sent & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(My.Application.Info.DirectoryPath, "sent.sh")).WaitForExit()
        Start(Sub(c)
                  c.SendBlankLines = False
                  c.LaunchProgramAfterSend = "sent.sh"
              End Sub)
        Enqueue("O1000.NC", "SUB/O2000.NC")
        Using m = Machine()
            ' RETR sends the queue head whatever name is asked for, with the blank line removed
            ' because SendBlankLines is False. The sent head then leaves the queue, so O2000.NC
            ' remains.
            Assert.Equal(Program.Replace(vbCrLf & vbCrLf, vbCrLf), m.Data("RETR ANYTHING.NC"))
            Assert.StartsWith("226", m.Reply)
            Assert.Equal("O2000.NC", Queue.Items.Single.FileName)
            Queue.Clear()
            ' Once the queue is empty, RETR uses the requested name, and O2000.NC is found
            ' although it lies in SUB.
            Assert.Equal("O2000" & vbCrLf, m.Data("RETR O2000.NC"))
            ' A missing file yields 550, which Data returns in place of file content.
            Assert.StartsWith("550", m.Data("RETR NONE.NC"))
        End Using
        ' The separator replacement lets GetFileName take the name from either Windows-style or
        ' Unix-style paths.
        Assert.Equal({"O1000.NC", "O2000.NC"}, File.ReadAllLines(sent).Select(Function(f) Path.GetFileName(f.Replace("\", "/"))))
        ' After the transfers, the status file reads Idle and the machine log records the
        ' transmission.
        Assert.StartsWith("Idle", File.ReadAllText(Path.Combine(SharedDir, "MESSAGES", "M1.FWDNCStatus")))
        Assert.Contains("File transmitted", File.ReadAllText(Path.Combine(SharedDir, "CONFIGURATIONS", "M1.FWDNCLog")))
    End Sub

    <Fact>
    Public Sub ChangeDirectoryWithinSendFolders()
        Start()
        Using m = Machine()
            Assert.StartsWith("250", m.Send("CWD SUB"))
            Assert.Contains("""/SUB""", m.Send("PWD"))
            Assert.Contains("O2000.NC", m.Data("NLST"))
            Assert.StartsWith("250", m.Send("CDUP"))
            Assert.Contains("SUB", m.Data("NLST"))
            Assert.StartsWith("550", m.Send("CWD NOSUCH"))
            ' Climbing above the send folder is refused with slash, backslash and absolute forms
            ' alike.
            Assert.StartsWith("550", m.Send("CWD SUB/../.."))
            Assert.StartsWith("550", m.Send("CWD SUB\..\.."))
            Assert.StartsWith("550", m.Send("CWD /SUB/../.."))
        End Using
    End Sub

    <Fact>
    Public Sub StoreSavesByProgramIdWithAutoRename()
        ' With Increasing_REV, a second program carrying the same O3000 number is saved as
        ' "O3000(REV 1).NC" instead of replacing the first.
        Start(Sub(c) c.AutoRenameType = Cfg.AutoRenameTypes.Increasing_REV)
        Using m = Machine()
            ' The file is named from the program's O3000 line plus the receive suffix, not from
            ' the STOR name CNC.NC.
            m.Data("STOR CNC.NC", "%" & vbCrLf & "O3000" & vbCrLf & "G1" & vbCrLf & "%" & vbCrLf)
            m.Data("STOR CNC.NC", "%" & vbCrLf & "O3000" & vbCrLf & "G2" & vbCrLf & "%" & vbCrLf)
            Assert.StartsWith("226", m.Reply)
        End Using
        Assert.Contains("G1", File.ReadAllText(Path.Combine(RecvDir, "O3000.NC")))
        Assert.Contains("G2", File.ReadAllText(Path.Combine(RecvDir, "O3000(REV 1).NC")))
        ' A receive folder that is gone is logged.
        Directory.Delete(RecvDir, True)
        Using m = Machine()
            m.Data("STOR CNC.NC", "%" & vbCrLf & "O3000" & vbCrLf & "%" & vbCrLf)
        End Using
        Assert.Contains("Unable to save received file", File.ReadAllText(Path.Combine(SharedDir, "CONFIGURATIONS", "M1.FWDNCLog")))
    End Sub

    <Fact>
    Public Sub StoreAppendsDprntFile()
        Start(Sub(c)
                  ' Uploads whose names match DPRNT* go to DprntSaveDirectory, and the Append
                  ' setting joins successive uploads of the same name.
                  c.DprntFileName = "DPRNT*"
                  c.DprntSaveType = Cfg.DprntSaveTypes.Append
                  c.DprntSaveDirectory = RecvDir
              End Sub)
        Using m = Machine()
            m.Data("STOR DPRNT1.TXT", "X1" & vbCrLf)
            m.Data("STOR DPRNT1.TXT", "X2" & vbCrLf)
        End Using
        Assert.Equal("X1" & vbCrLf & "X2" & vbCrLf, File.ReadAllText(Path.Combine(RecvDir, "DPRNT1.TXT")))
    End Sub

    <Fact>
    Public Sub StoredGetCommandQueuesFile()
        Start()
        Using m = Machine()
            ' A stored GET- command queues the named send file instead of being saved, with or
            ' without a trailing line break, so the queue ends up holding O1000.NC twice.
            m.Data("STOR REQUEST.NC", "GET-O1000.NC" & vbCrLf)
            m.Data("STOR REQUEST.NC", "GET-O1000.NC")
        End Using
        Assert.Equal({Path.Combine(SendDir, "O1000.NC"), Path.Combine(SendDir, "O1000.NC")}, Queue.Items.Select(Function(i) i.FullPath))
        Assert.Empty(Directory.GetFiles(RecvDir))
    End Sub

    <Fact>
    Public Sub CommandFileFormsAndReceivedNames()
        Start(Sub(c) c.ReceiveUseCncFilename = True)
        Using m = Machine()
            ' The (GET)(name) form queues O1000.NC too. The three later uploads leave only
            ' O7777.NC and OESCAPE.NC: the PUT name is used, and the ../../ name is reduced to
            ' ESCAPE with the O prefix and kept inside RecvDir.
            m.Data("STOR REQUEST.NC", "(GET)(O1000.NC)" & vbCrLf)
            m.Data("STOR REQUEST.NC", "PUT-O7777.NC" & vbCrLf)
            m.Data("STOR ANY.NC", "%" & vbCrLf & "O3000" & vbCrLf & "%" & vbCrLf)
            m.Data("STOR ../../ESCAPE.NC", "%" & vbCrLf & "O3001" & vbCrLf & "%" & vbCrLf)
        End Using
        Assert.Equal("O1000.NC", Queue.Items.Single.FileName)
        Assert.Equal({"O7777.NC", "OESCAPE.NC"}, Directory.GetFiles(RecvDir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub DeleteMakeRemoveRenameRefused()
        Start()
        Using m = Machine()
            ' The DELE reply is not checked; the final folder listing shows that nothing was
            ' deleted.
            m.Send("DELE O1000.NC")
            Assert.StartsWith("550", m.Send("MKD NEW"))
            Assert.StartsWith("550", m.Send("RMD SUB"))
            ' The RNFR reply is not checked; the refusal is asserted on RNTO, and O1000.NC must
            ' keep its name.
            m.Send("RNFR O1000.NC")
            Assert.StartsWith("550", m.Send("RNTO O9.NC"))
        End Using
        Assert.Equal({"O1000.NC"}, Directory.GetFiles(SendDir).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({"SUB"}, Directory.GetDirectories(SendDir).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub CommandMessageReloadsConfiguration()
        Start()
        Using m = Machine()
            ' The default LIST format shows no <DIR> entries.
            Assert.DoesNotContain("<DIR>", m.Data("LIST"))
            Dim c As New Cfg(Path.Combine(SharedDir, "CONFIGURATIONS"), "M1")
            c.FtpAlternateDirectoryFormat = True
            c.Save()
            Dim message As String = Path.Combine(SharedDir, "MESSAGES", "M1.FWDNCCommandFTP")
            ' An empty M1.FWDNCCommandFTP file in MESSAGES makes the processor reload M1's
            ' configuration. The loop waits up to 10 seconds for the file to disappear before LIST
            ' is checked for the alternate format.
            File.WriteAllText(message, "")
            Dim wait As Date = Now.AddSeconds(10)
            Do While File.Exists(message) And Now < wait
                Threading.Thread.Sleep(100)
            Loop
            Assert.Contains("<DIR>          SUB", m.Data("LIST"))
        End Using
    End Sub

    ''' <summary>A plain FTP client: control commands and passive data transfers.</summary>
    Private Class Client
        Implements IDisposable
        Private ReadOnly Tcp As TcpClient
        Private ReadOnly Reader As StreamReader
        Public Reply As String

        Public Sub New(port As Integer, fromAddress As String)
            ' Binding the local end to fromAddress makes the server see that source address; port
            ' 0 lets the system choose the local port.
            Tcp = New TcpClient(New IPEndPoint(IPAddress.Parse(fromAddress), 0))
            Tcp.Connect(IPAddress.Loopback, port)
            Reader = New StreamReader(Tcp.GetStream)
            ' This ReadLine consumes the server's greeting line, so the first Send reads its own
            ' reply.
            Reader.ReadLine()
        End Sub

        Public Function Send(line As String) As String
            Dim b As Byte() = Text.Encoding.ASCII.GetBytes(line & vbCrLf)
            Tcp.GetStream.Write(b, 0, b.Length)
            ' Only one reply line is read for each command.
            Return Reader.ReadLine()
        End Function

        Public Function Login(user As String, password As String) As String
            Send("USER " & user)
            Return Send("PASS " & password)
        End Function

        ''' <summary>Runs a command over a PASV connection: returns the data received, or the refusal.</summary>
        Public Function Data(line As String, Optional upload As String = Nothing) As String
            ' The PASV reply carries six numbers in parentheses, and the port is the fifth times
            ' 256 plus the sixth: for example, 19,137 gives 19*256+137 = 5001. The host numbers
            ' are ignored, and the connection always goes to 127.0.0.1.
            Dim pasv As String() = Send("PASV").Split("("c, ")"c)(1).Split(","c)
            ' The data connection is opened before the command is sent, as passive mode requires.
            Using dc As New TcpClient("127.0.0.1", CInt(pasv(4)) * 256 + CInt(pasv(5)))
                Reply = Send(line)
                ' Any reply other than 150 is a refusal, such as 550, and is returned in place of
                ' data.
                If Not Reply.StartsWith("150") Then Return Reply
                Dim received As String = ""
                If upload Is Nothing Then
                    received = New StreamReader(dc.GetStream).ReadToEnd
                Else
                    ' Each ASCII character is one byte, so upload.Length equals the byte count
                    ' written.
                    dc.GetStream.Write(Text.Encoding.ASCII.GetBytes(upload), 0, upload.Length)
                End If
                ' Closing the data connection ends the transfer; the server then sends the final
                ' reply, such as 226, which is kept in Reply.
                dc.Close()
                Reply = Reader.ReadLine()
                Return received
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Closing the control connection also ends the session on the server side.
            Tcp.Close()
        End Sub
    End Class
End Class
