' Runs an FTP server as a port. The constructor starts a background thread that keeps the port's
' status file current, and Open makes sure a server process is running and then starts the
' automatic queue. The worker loops once a second to handle barcode requests. Every fifteen
' seconds it also pings the configured address and writes Idle or Closed. Close only stops the
' automatic queue; the worker loop ends only when stAborting is set.
Imports System.Net
Imports System.Net.Sockets

Friend Class PortFtpServer
    Inherits Port

    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, _
                   ByVal inCncName As String, ByVal inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        ' The thread starts here, so status updates begin before Open is ever called.
        WorkThread = New Threading.Thread(AddressOf WorkSub)
        WorkThread.Start()
    End Sub

    Public Overrides Sub Open()
        If stPortEnabled = False Then
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
        Else
            Try
                'check if ftp server is already running
                Dim p As Process() = Process.GetProcesses()
                For i As Integer = 0 To p.Length - 1
                    If Main.IsFtpServerProcess(p(i)) Then
                        ' When a server is already running, Open returns early after initializing
                        ' the queue, so AutoQueueInitialize runs once per Open.
                        If My.Computer.Network.Ping(Config.IpAddress) And stPortEnabled = True Then
                            UpdateStatusFile(PortStates.Idle, "", 0, 0)
                        End If
                        AutoQueueInitialize()
                        Return
                    End If
                Next
                'start the ftp server if it is not running
                Main.LaunchFtpServer()
            Catch
            End Try
            ' This is reached after a launch or after any swallowed exception, so the queue starts
            ' even if the launch failed.
            AutoQueueInitialize()
        End If
    End Sub

    Protected Overrides Sub QueueChanged2()
        'There is no trigger necessary for ftp
    End Sub

    Public Overrides ReadOnly Property Type() As ConfigFunctions.PortTypes
        Get
            Return ConfigFunctions.PortTypes.FTP_Server
        End Get
    End Property
    Public Overrides Sub Close()
        AutoQueueDecomission()
    End Sub
    Public Overrides Sub Reset()


    End Sub
    Public Overrides Sub ReloadConfig()
    End Sub

    Public Overrides Function Terminal() As Boolean
        Return False
    End Function

    Public Overrides Sub TerminalEnd()
    End Sub

    Private Sub WorkSub()
        Threading.Thread.CurrentThread.Name = "Port_" & Config.Name
        ' MinValue makes the first pass run the check at once.
        Dim checkFtpConfig As Date = Date.MinValue

        Do While stAborting = False
            Try
                ' Example: a check at 10:00:00 allows the next one once Now passes 10:00:15. With
                ' the one-second sleep, the check runs roughly every 15 to 16 seconds.
                If checkFtpConfig.AddSeconds(15) < Now Then
                    checkFtpConfig = Now
                    If Config.IpAddress = "" Or stPortEnabled = False Then
                        UpdateStatusFile(PortStates.Closed, "", 0, 0)
                    Else
                        ' The address counts as offline only when all three pings, 50 ms apart,
                        ' fail.
                        Dim online As Boolean = True
                        If My.Computer.Network.Ping(Config.IpAddress) = False Then
                            Threading.Thread.Sleep(50)
                            If My.Computer.Network.Ping(Config.IpAddress) = False Then
                                Threading.Thread.Sleep(50)
                                If My.Computer.Network.Ping(Config.IpAddress) = False Then
                                    online = False
                                End If
                            End If
                        End If
                        If online = True And stPortEnabled = True Then
                            UpdateStatusFile(PortStates.Idle, "", 0, 0)
                        Else
                            UpdateStatusFile(PortStates.Closed, "", 0, 0)
                        End If
                    End If
                End If
            Catch
                ' The inner Try keeps a failing status write from ending the worker thread.
                Try
                    UpdateStatusFile(PortStates.Closed, "", 0, 0)
                Catch
                End Try
            End Try
            'handle barcode request
            WorkBarcode()

            Threading.Thread.Sleep(1000)
        Loop
    End Sub
End Class
