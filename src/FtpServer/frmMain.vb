' Hosts the FTP server control on a hidden form and hands each of its events to DP1, an
' FtpProcessor, which fills in the event's request and response. On load the form checks that it
' is the only running copy and reads a debug flag. It then has DP1.StartApp supply the log
' directory, system name, messages and idle limit before the server is started on the user
' directory. A half-second timer redraws the session list and calls DP1.CheckStates. When DP1
' raises UnloadRequested, the server is stopped, the form closed and the process ended.
Imports SolriVel
Friend Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Declared WithEvents so DP1_UnloadRequested can handle its event; it is created with the
    ''' form, before Load runs.
    ''' </summary>
    Private WithEvents DP1 As FtpProcessor = New FtpProcessor

    ''' <summary>
    ''' Set only while loading; it decides whether LIST and NLST results are appended to the debug
    ''' text file.
    ''' </summary>
    Dim cfgDebug As Boolean = False
    ''' <summary>
    ''' Holds the root passed to FtpServer1.Start, assigned only after Start returns without an
    ''' exception.
    ''' </summary>
    Dim cfgRoot As String = ""
    ''' <summary>
    ''' Runs the message loop on the default frmMain instance, so Load fires once the form is first
    ''' shown.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(frmMain)
    End Sub
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The form is only a host for the FTP control and the session list, so it is hidden again
        ' as soon as the message loop has shown it.
        Me.Visible = False
        Me.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf Me.Hide))
        Me.Hide()
        Me.SendToBack()
        ' The single-instance check runs before Timer1 or the server is started, so a duplicate
        ' copy ends without starting either.
        VerifyOneInstance()

        Try
            ' The flag is on only when the marker file exists; if the check throws, it stays
            ' False.
            If My.Computer.FileSystem.FileExists("C:\ZENDERIA\ENABLEDEBUG.TXT") Then
                cfgDebug = True
            End If
        Catch ex As Exception

        End Try

        Dim UserDirectory As String

        Try
            ' Every 500 ms Timer1_Tick rebuilds the session list and calls DP1.CheckStates.
            Timer1.Enabled = True
            Timer1.Interval = 500
            UserDirectory = ""
            Dim StartupPath As String = Application.StartupPath()
            If StartupPath.ToLower.Contains("debug") Or StartupPath.ToLower.Contains("release") And (My.Computer.Name.ToUpper.StartsWith("DEVBOX-A")) Then
                StartupPath = "C:\ZENDERIA\ValnoNia DNC Server\SHARED\Configurations"
            End If

            ' The existence check and FtpServer1.Start below use UserDirectory as it stands after
            ' this call.
            DP1.StartApp(UserDirectory, FtpServer1.LogDirectory, FtpServer1.SystemName, _
            FtpServer1.WelcomeMessage, FtpServer1.MaxIdleTime, FtpServer1.QuitMessage)

            FtpServer1.EndEvent = True

            If My.Computer.FileSystem.DirectoryExists(UserDirectory) = False Then
                ' The error file is appended to in ASCII, and the process then ends at once
                ' without starting the server.
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\FTP_SERVER_ERRORS", "Error on loading FTP: Startup Path Doesn't Exist. " & UserDirectory & vbCrLf, True, System.Text.Encoding.ASCII)
                End
            End If

            FtpServer1.UseControlAddressForPassive = True
            FtpServer1.Start(UserDirectory)
            cfgRoot = UserDirectory

        Catch e As Exception
            ' A failure while writing the error file is discarded too, so End is still reached and
            ' a failed start never leaves a running but idle process.
            Try
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\FTP_SERVER_ERRORS", "Error on loading FTP: " & e.Message & vbCrLf, True, System.Text.Encoding.ASCII)
            Catch e1 As Exception

            End Try
            End
        End Try
    End Sub
    ''' <summary>
    ''' Ends the process when another copy of this server is already running.
    ''' </summary>
    Private Sub VerifyOneInstance()
        Dim proc As System.Diagnostics.Process = Nothing
        Dim processes() As System.Diagnostics.Process

        processes = System.Diagnostics.Process.GetProcesses


        Dim ProcessCount As Integer = 0
        For Each proc In processes
            ' ProcessName has no ".exe" and is compared case-sensitively, so this only counts
            ' processes whose executable has exactly this name. Under Mono the name is mono's, so its
            ' command line tells.
            If proc.ProcessName = "ValnoNia FTP Server" Or (proc.ProcessName.StartsWith("mono") AndAlso IO.File.Exists("/proc/" & proc.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & proc.Id & "/cmdline").Contains("ValnoNia FTP Server.exe")) Then
                ProcessCount += 1
            End If
        Next
        ' The loop also counts this process when its name matches, so one other running copy gives
        ' a count of 2 and this copy ends.
        If ProcessCount > 1 Then
            End
        End If

    End Sub

    Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' DP1_UnloadRequested calls Me.Close before End, so this handler also runs on that path.
        DP1.CloseApp()
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim i As Integer
        Dim tmp As String
        Try
            ' The list is rebuilt from scratch on each tick, so sessions that have ended drop out
            ' within half a second.
            listSessions.Items.Clear()
            ' Sessions is indexed from 1 to Count here, not from 0.
            For i = 1 To FtpServer1.Sessions.Count
                tmp = FtpServer1.Sessions.Item(i).Id & "    Idle time: " & FtpServer1.Sessions.Item(i).IdleTime
                listSessions.Items.Add(tmp)
            Next
            ' CheckStates shares the Try with the list rebuild, so an exception while listing
            ' sessions skips it for that tick.
            DP1.CheckStates()
        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each server event handler follows the same pattern: log its name, then pass the event's
    ''' request and response to the DP1 method of the same name.
    ''' </summary>
    Private Sub FtpServer1_Append(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_AppendEvent) Handles FtpServer1.Append
        FtpLog("FtpServer1_Append", "Initiate", "")
        DP1.Append(e.request, e.response)
    End Sub

    Private Sub FtpServer1_ChangeDirectoryUp(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_ChangeDirectoryUpEvent) Handles FtpServer1.ChangeDirectoryUp
        FtpLog("FtpServer1_ChangeDirectoryUp", "Initiate", "")
        DP1.ChangeDirectoryUp(e.request, e.response)
    End Sub

    Private Sub FtpServer1_ChangeWorkingDirectory(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_ChangeWorkingDirectoryEvent) Handles FtpServer1.ChangeWorkingDirectory
        FtpLog("FtpServer1_ChangeWorkingDirectory", "Initiate", "")
        DP1.ChangeWorkingDirectory(e.request, e.response)
    End Sub

    Private Sub FtpServer1_Delete(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_DeleteEvent) Handles FtpServer1.Delete
        FtpLog("FtpServer1_Delete", "Initiate", "")
        DP1.Delete(e.request, e.response)
    End Sub

    Private Sub FtpServer1_Error(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_ErrorEvent) Handles FtpServer1.Error
        FtpLog("FtpServer1_Error", "Initiate", "")
        ' Unlike most handlers, this one passes session fields and the error text instead of
        ' request and response, and has no Try, so an exception reading them propagates.
        DP1.OnError(e.session.Id, e.session.RemoteAddress, e.session.User.Name, e.description)
    End Sub

    Private Sub FtpServer1_Help(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_HelpEvent) Handles FtpServer1.Help
        FtpLog("FtpServer1_Help", "Initiate", "")
        DP1.Help(e.request, e.response)
    End Sub

    Private Sub FtpServer1_List(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_ListEvent) Handles FtpServer1.List
        FtpLog("FtpServer1_List", "Initiate", "")
        Dim Debug As String = ""
        DP1.List(e.request, e.response, Debug)
        ' And does not short-circuit, so request.Completed is read even when debugging is off.
        If cfgDebug And e.request.Completed Then
            Try
                ' Each line is appended as "LIST @ " plus a 24-hour yyyy-MM-dd HH:mm:ss timestamp,
                ' then whatever text DP1.List returned in Debug.
                My.Computer.FileSystem.WriteAllText("C:\ZENDERIA\FTPDEBUG.TXT", "LIST @ " & DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & Debug & vbCrLf, True)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub FtpServer1_Login(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_LoginEvent) Handles FtpServer1.Login
        FtpLog("FtpServer1_Login", "Initiate", "")
        DP1.Login(e.request, e.response)
    End Sub

    Private Sub FtpServer1_Logout(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_LogoutEvent) Handles FtpServer1.Logout
        FtpLog("FtpServer1_Logout", "Initiate", "")
        DP1.Logout(e.request, e.response)
    End Sub

    Private Sub FtpServer1_MakeDirectory(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_MakeDirectoryEvent) Handles FtpServer1.MakeDirectory
        FtpLog("FtpServer1_MakeDirectory", "Initiate", "")
        DP1.MakeDirectory(e.request, e.response)
    End Sub

    Private Sub FtpServer1_NameList(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_NameListEvent) Handles FtpServer1.NameList
        FtpLog("FtpServer1_NameList", "Initiate", "")
        Dim Debug As String = ""
        DP1.NameList(e.request, e.response, Debug)
        ' Same as the LIST case, but with the NAMELIST prefix and the text from DP1.NameList.
        If cfgDebug And e.request.Completed Then
            Try
                My.Computer.FileSystem.WriteAllText("C:\ZENDERIA\FTPDEBUG.TXT", "NAMELIST @ " & DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & Debug & vbCrLf, True)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub FtpServer1_RemoveDirectory(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_RemoveDirectoryEvent) Handles FtpServer1.RemoveDirectory
        FtpLog("FtpServer1_RemoveDirectory", "Initiate", "")
        DP1.RemoveDirectory(e.request, e.response)
    End Sub

    Private Sub FtpServer1_Rename(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_RenameEvent) Handles FtpServer1.Rename
        FtpLog("FtpServer1_Rename", "Initiate", "")
        DP1.Rename(e.request, e.response)
    End Sub

    Private Sub FtpServer1_Retrieve(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_RetrieveEvent) Handles FtpServer1.Retrieve
        FtpLog("FtpServer1_Retrieve", "Initiate", "")
        DP1.Retrieve(e.request, e.response)
    End Sub

    Private Sub FtpServer1_SessionEnd(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_SessionEndEvent) Handles FtpServer1.SessionEnd
        FtpLog("FtpServer1_SessionEnd", "Initiate", "")
        ' Any exception from reading the session, its user or from DP1.SessionEnd is discarded, so
        ' the event returns to the server normally.
        Try
            DP1.SessionEnd(e.session.Id, e.session.RemoteAddress, e.session.User.Name, e.session.User.Password)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FtpServer1_SessionInit(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_SessionInitEvent) Handles FtpServer1.SessionInit
        FtpLog("FtpServer1_SessionInit", "Initiate", "")
        ' Only the session id and remote address are known at this point; user fields are first
        ' passed at SessionEnd.
        DP1.SessionInit(e.session.Id, e.session.RemoteAddress)
    End Sub

    Private Sub FtpServer1_SiteEvent(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_SiteEvent) Handles FtpServer1.SiteEvent
        FtpLog("FtpServer1_SiteEvent", "Initiate", "")
        DP1.SiteEvent(e.request, e.response)
    End Sub

    Private Sub FtpServer1_StatusEvent(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_StatusEvent) Handles FtpServer1.StatusEvent
        FtpLog("FtpServer1_Statusevent", "Initiate", "")
        DP1.StatusEvent(e.request, e.response)
    End Sub

    Private Sub FtpServer1_Store(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_StoreEvent) Handles FtpServer1.Store
        FtpLog("FtpServer1_Store", "Initiate", "")
        DP1.Store(e.request, e.response)
    End Sub

    Private Sub FtpServer1_StructureMount(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_StructureMountEvent) Handles FtpServer1.StructureMount
        FtpLog("FtpServer1_StructureMount", "Initiate", "")
        DP1.StructureMount(e.request, e.response)
    End Sub

    ''' <summary>
    ''' Stops the server before closing the form, then ends the process even if either step threw.
    ''' </summary>
    Private Sub DP1_UnloadRequested() Handles DP1.UnloadRequested
        FtpLog("DP1_UnloadRequested", "Initiate", "")
        Try
            ' Stopping first keeps server events from reaching DP1 while the form is being closed.
            FtpServer1.Stop()
        Catch e As Exception

        End Try
        Try
            ' Closing raises frmMain_Closed, which calls DP1.CloseApp before End terminates the
            ' process.
            Me.Close()
        Catch e As Exception

        End Try
        End

    End Sub


    Private Sub FtpServer1_Command(ByVal sender As Object, ByVal e As AxSolriVel._IFtpServerEvents_CommandEvent) Handles FtpServer1.Command
        FtpLog("FtpServer1_Command", "Initiate", "")
        ' Passes the request and response from the server's Command event to DP1.Command.
        DP1.Command(e.request, e.response)
    End Sub


    ''' <summary>
    ''' Every handler calls this first with its own name, the step "Initiate" and empty data.
    ''' </summary>
    Friend Shared Sub FtpLog(ByVal inMethod As String, ByVal inStep As String, ByVal inData As String)

    End Sub
End Class
