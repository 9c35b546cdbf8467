Imports System.Net
Imports System.Net.Sockets

' Main starts the FTP server program beside it for an FTP SERVER port and Halt ends it. The program
' reads the SHARED tree of its own folder, so the server's root here is that folder, as for the service.
Public Class FtpServerLaunchTests
    Implements IDisposable

    Private ReadOnly Root As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly SendDir As String = Path.Combine(Path.GetTempPath(), "ftpsend" & Guid.NewGuid.ToString("N"))
    Private Server As Main

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Halt comes before the folder deletes so the launched program is asked to stop before its
        ' folders go; the test sets Server to Nothing after its own Halt, so a passing run does
        ' not halt twice.
        If Server IsNot Nothing Then Server.Halt()
        ' Root is the shared build output folder, so only the subfolders a run may create are
        ' removed, never Root itself; SendDir is a full temp path, and Path.Combine returns it
        ' unchanged.
        For Each d As String In {"SHARED/CONFIGURATIONS", "SHARED/QUEUES", "SHARED/MESSAGES", "SHARED/HOLDING", "FTP_ROOT", "FTP_TEMP", SendDir}
            If Directory.Exists(Path.Combine(Root, d)) Then Directory.Delete(Path.Combine(Root, d), True)
        Next
    End Sub

    <Fact>
    Public Sub MainLaunchesTheFtpServerThatSendsTheQueuedProgramAndHaltEndsIt()
        ' The launcher can only start the FTP program if the build copied it next to the test
        ' assembly, so a failure here points at the build output rather than at the launch logic.
        Assert.True(File.Exists(Path.Combine(Root, "ValnoNia FTP Server.exe")))
        Directory.CreateDirectory(SendDir)
        File.WriteAllText(Path.Combine(SendDir, "O1000.NC"), "%" & vbCrLf & "O1000" & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf)
        Dim sharedDir As String = Path.Combine(Root, "SHARED")
        Directory.CreateDirectory(Path.Combine(sharedDir, "CONFIGURATIONS"))
        ' The configuration starts from 512 empty entries; only the fields set below are given
        ' values before Save writes M1's file into SHARED/CONFIGURATIONS.
        Dim cfg As New ConfigFunctions(Path.Combine(sharedDir, "CONFIGURATIONS"), "M1", Enumerable.Repeat("", 512).ToArray)
        cfg.PortType = ConfigFunctions.PortTypes.FTP_Server
        cfg.IpAddress = "127.0.0.1"
        ' The same folder serves as send and receive directory, so the queued program and anything
        ' the server writes stay inside SendDir, which Dispose deletes.
        cfg.SendDirectories = {SendDir}
        cfg.ReceiveDirectories = {SendDir}
        cfg.Save()
        Directory.CreateDirectory(Path.Combine(sharedDir, "QUEUES"))
        ' The item goes to the back of M1's queue; since the queue was empty it becomes the head,
        ' which the FTP download below expects to receive.
        Call New QueueFunctions(sharedDir, "M1").Add(New QueueFunctions.QueueListItem(Path.Combine(SendDir, "O1000.NC"), QueueFunctions.QueueListItem.QueueTypes.Send_Once), QueueFunctions.QueueListItem.QueueLocationTypes.Back)
        ' Binding port 0 lets the OS choose a free loopback port; the listener is stopped at once
        ' so the launched program can bind that number, which the environment variable hands on.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Environment.SetEnvironmentVariable("SOLRIVEL_FTP_PORT", port.ToString)

        Server = TestServer.Start(Root)
        Dim launched As Process = Nothing
        Assert.True(WaitFor(Function()
                                For Each p As Process In Process.GetProcesses()
                                    Try
                                        ' A process counts only if it is the FTP program and its
                                        ' command line contains this Root, so copies started by
                                        ' other test folders are ignored; an IOException from a
                                        ' process that exits between listing and reading /proc is
                                        ' skipped.
                                        If Main.IsFtpServerProcess(p) AndAlso File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(Root) Then launched = p
                                    Catch ex As IOException
                                    End Try
                                Next
                                Return launched IsNot Nothing
                            End Function), "FTP server not launched")
        Dim text As String = Nothing
        Assert.True(WaitFor(Function()
                                Try
                                    ' WebException means the server is not answering yet, so the
                                    ' lambda returns False and WaitFor tries again until the
                                    ' server replies.
                                    Dim req As FtpWebRequest = CType(WebRequest.Create("ftp://127.0.0.1:" & port & "/ANY.NC"), FtpWebRequest)
                                    req.Credentials = New NetworkCredential("127.0.0.1", "valnonia")
                                    Using resp As WebResponse = req.GetResponse(), r As New StreamReader(resp.GetResponseStream())
                                        text = r.ReadToEnd()
                                    End Using
                                    Return True
                                Catch ex As WebException
                                    Return False
                                End Try
                            End Function), "no FTP answer")
        ' The head of the queue is sent whatever name is asked for.
        Assert.Contains("O1000", text)

        Server.Halt()
        Server = Nothing
        ' The second argument allows 10 for the check; either HasExited or the disappearance of
        ' the /proc entry counts as the program having ended.
        Assert.True(WaitFor(Function() launched.HasExited OrElse Not Directory.Exists("/proc/" & launched.Id), 10), "FTP server still running")
    End Sub
End Class
