' Shows and controls one Windows service. DetermineState maps the service controller's status onto
' a small enum, and RefreshState turns that enum into the status label text and the caption,
' enabled flag and color of two buttons. A one-second timer repeats RefreshState on the UI thread
' while the window is open. The click handlers read the captions RefreshState wrote to choose
' between start and stop, or install and remove, so those strings must match exactly in both
' places. Install and removal run InstallUtil against the service executable in this program's
' directory, and a successful install then sets recovery options with sc.exe.
Imports System.Windows
Imports System.Windows.Media
Imports System.ServiceProcess

''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
Partial Public Class MainWindow

  ''' <summary>
  ''' Started through Starting are positive values, and Uninstalled is -1 to keep it apart from
  ''' them. DetermineState falls back to Uninstalled whenever it cannot identify another state.
  ''' </summary>
  Private Enum ServiceStates As Short
    Started = 1
    Stopped = 2
    Stopping = 3
    Starting = 4
    Uninstalled = -1
  End Enum

  Private stBlueBrush2 As Windows.Media.Brush = New SolidColorBrush(Color.FromArgb(255, 0, 130, 255))

  ''' <summary>
  ''' Timers.Timer raises Elapsed on a thread-pool thread every 1000 ms. It stays disabled until the
  ''' window's Loaded handler turns it on.
  ''' </summary>
  Private WithEvents stTimer As New Timers.Timer(1000.0)

  ''' <summary>
  ''' Opens a controller for the service by name and reads Status, and Using disposes the controller
  ''' on every Return. If the service is not installed, reading Status throws, and the empty Catch
  ''' falls through to Uninstalled. A Paused status matches no Case, so it is also reported as
  ''' Uninstalled.
  ''' </summary>
  Private Function DetermineState() As ServiceStates
    Try
      Using sc As New ServiceController("ValnoNia DNC Server")
        Select Case sc.Status
          Case ServiceControllerStatus.Running
            Return ServiceStates.Started
          ' A pause or a stop in progress both count as Stopping, which disables both buttons
          ' until the service settles.
          Case ServiceControllerStatus.PausePending, _
               ServiceControllerStatus.StopPending
            Return ServiceStates.Stopping
          ' A continue or a start in progress both count as Starting, which RefreshState shows
          ' with the same buttons as Running.
          Case ServiceControllerStatus.ContinuePending, _
               ServiceControllerStatus.StartPending
            Return ServiceStates.Starting
          Case ServiceControllerStatus.Stopped
            Return ServiceStates.Stopped
        End Select
      End Using
    Catch ex As Exception

    End Try
    Return ServiceStates.Uninstalled
  End Function

  Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

    '' set form title
    Title = "ValnoNia DNC Service Manager - Version " & _
            My.Application.Info.Version.Major.ToString.Trim & "." & _
            My.Application.Info.Version.Minor.ToString.Trim & "." & _
            My.Application.Info.Version.Build.ToString.Trim & "." & _
            My.Application.Info.Version.Revision.ToString.Trim

    '' set current status and options
    RefreshState()

    '' start timer for current status refresh
    stTimer.Enabled = True

  End Sub

  ''' <summary>
  ''' Turning the timer off here keeps Elapsed from invoking RefreshState on a window that is
  ''' closing.
  ''' </summary>
  Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    '' disable timer for current status refresh
    stTimer.Enabled = False
  End Sub

  Private Sub stTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles stTimer.Elapsed
    ' Marshalling is required because the label and buttons belong to the UI thread. Invoke blocks
    ' the timer thread until RefreshState returns.
    Dispatcher.Invoke( _
      Sub()
        RefreshState()
      End Sub)
  End Sub

  ''' <summary>
  ''' Each branch sets the label and both buttons' caption, enabled flag and background, so nothing
  ''' carries over from the previous tick. The click handlers compare against the captions written
  ''' here.
  ''' </summary>
  Private Sub RefreshState()
    Select Case DetermineState()
      Case ServiceStates.Started
        '' service is up and running
        lblCurrentState.Content = "Running"
        buttonStart.Content = "Stop Service"
        buttonStart.IsEnabled = True
        buttonStart.Background = Windows.Media.Brushes.Lime
        ' Removal stays disabled while the service runs, so it must be stopped before it can be
        ' removed.
        buttonInstall.IsEnabled = False
        buttonInstall.Content = "Remove Service"
        buttonInstall.Background = Windows.Media.Brushes.Gray
      Case ServiceStates.Starting
        '' service is starting
        lblCurrentState.Content = "Starting"
        buttonStart.Content = "Stop Service"
        buttonStart.IsEnabled = True
        buttonStart.Background = Windows.Media.Brushes.Lime
        buttonInstall.IsEnabled = False
        buttonInstall.Content = "Remove Service"
        buttonInstall.Background = Windows.Media.Brushes.Gray
      Case ServiceStates.Stopped
        '' service is installed but stopped
        lblCurrentState.Content = "Stopped"
        buttonStart.Content = "Start Service"
        buttonStart.IsEnabled = True
        buttonStart.Background = Windows.Media.Brushes.Lime
        buttonInstall.Content = "Remove Service"
        ' Removal is offered only if the service executable sits in this program's directory,
        ' because InstallUtil is pointed at that path.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ValnoNia DNC Server Service.exe") Then
          buttonInstall.IsEnabled = True
          buttonInstall.Background = Windows.Media.Brushes.Orange
        Else
          buttonInstall.IsEnabled = False
          buttonInstall.Background = Windows.Media.Brushes.Gray
        End If
      Case ServiceStates.Stopping
        '' service is stopping
        lblCurrentState.Content = "Stopping"
        buttonStart.Content = "Stop Service"
        ' Stop is disabled because a stop is already under way.
        buttonStart.IsEnabled = False
        buttonStart.Background = Windows.Media.Brushes.Gray
        buttonInstall.IsEnabled = False
        buttonInstall.Content = "Remove Service"
        buttonInstall.Background = Windows.Media.Brushes.Gray
      Case ServiceStates.Uninstalled
        '' service NOT found installed in this system
        lblCurrentState.Content = "Uninstalled"
        buttonStart.Content = "Start Service"
        buttonStart.IsEnabled = False
        buttonStart.Background = Windows.Media.Brushes.Gray
        buttonInstall.Content = "Install Service"
        ' The same file check applies to installing. Without the executable beside this program,
        ' neither button can be used in this state.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ValnoNia DNC Server Service.exe") Then
          buttonInstall.IsEnabled = True
          buttonInstall.Background = Windows.Media.Brushes.Lime
        Else
          buttonInstall.IsEnabled = False
          buttonInstall.Background = Windows.Media.Brushes.Gray
        End If
    End Select
  End Sub

  Private Sub buttonInstall_Click(sender As Object, e As RoutedEventArgs) Handles buttonInstall.Click
    Try

      ' With windir set to C:\Windows, this resolves to
      ' C:\Windows\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe.
      Dim ServiceInstallerPath As String = Environment.GetEnvironmentVariable("windir") & _
                                           "\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe"

      '' verify InstallUtil.exe is present, if not, .Net 4.0 may not be installed
      If Not My.Computer.FileSystem.FileExists(ServiceInstallerPath) Then
        MsgBox("Unable to find Microsoft .NET 4.0 service installer exe at:" & vbCrLf & ServiceInstallerPath, MsgBoxStyle.Critical, "Error installing service")
        ' This check runs before either branch, so a missing InstallUtil blocks removal as well as
        ' installation.
        Exit Sub
      End If

      ' The caption comes from RefreshState. The executable path is quoted so that a directory
      ' with spaces stays one argument. WaitForExit has no timeout, so the UI thread blocks until
      ' InstallUtil ends, and timer refreshes wait with it.
      If buttonInstall.Content.ToString = "Install Service" Then
        '' install service pressed
        If MsgBox("Installing as a service requires entering a username and password for the service to use. " & _
                  "It is recommended that this username/password combination be dedicated to the service " & _
                  "and not be an account shared with a user, and it is recommended that this username/password " & _
                  "does not expire so the software does not stop functioning. If your program directories are " & _
                  "on a network server, it is recommended that you use a domain username & password. If the files " & _
                  "are located on a local drive, you may use a local username & password." & vbCrLf & vbCrLf & _
                  "Enter local users as:" & vbCrLf & ".\username" & vbCrLf & vbCrLf & _
                  "Enter domain users as:" & vbCrLf & "domain\username" & vbCrLf & vbCrLf & _
                  "If you do not have a username/password combination to use or do not understand these requirements, " & _
                  "cancel now and consult with your network administrator for assistance.", MsgBoxStyle.OkCancel, _
                  "Before continuing") <> MsgBoxResult.Ok Then Exit Sub

        '' will attempt to install
        Dim prmString As String = """" & My.Application.Info.DirectoryPath & "\ValnoNia DNC Server Service.exe" & """"

        '' create process and assign properties
        Dim m_Process As Process = Process.Start(New ProcessStartInfo(ServiceInstallerPath, prmString) With {.WindowStyle = ProcessWindowStyle.Minimized, _
                                                                                                             .WorkingDirectory = My.Application.Info.DirectoryPath})
        '' wait for InstallUtil to complete
        m_Process.WaitForExit()

        '' now that it has installed, set the options to automatically restart the service on service failure
        '' http://support.microsoft.com/kb/838932
        '' first, reset the service in 60 seconds and have it restart, for first, second, and subsequent errors
        '' this will automatically place recovery in place for the service.
        If DetermineState() <> ServiceStates.Uninstalled Then
          '' installed, apply default recovery
          Try
            ' reset= 60 returns the failure count to zero after 60 seconds without failures. Each
            ' restart/60000 restarts the service after 60000 ms, and the three pairs cover the
            ' first, second and later failures.
            prmString = "failure ""ValnoNia DNC Server"" reset= 60 actions= restart/60000/restart/60000/restart/60000"
            ' Each sc.exe call gets up to 10 seconds, and the second call starts only after the
            ' first has exited.
            m_Process = Process.Start(New ProcessStartInfo("sc.exe", prmString) With {.WindowStyle = ProcessWindowStyle.Minimized, _
                                                                                      .WorkingDirectory = My.Application.Info.DirectoryPath})
            '' wait for sc to complete
            m_Process.WaitForExit(10000) '' for up to 10 seconds
            ' WaitForExit(10000) returns on timeout without throwing, so HasExited tells a
            ' finished sc.exe from one still running. A running one is killed, and the throw sends
            ' control to the recovery-advice message below.
            If Not m_Process.HasExited Then
              '' still running
              m_Process.Kill()
              Throw New ArgumentException("Exception Occured: first process incomplete")
            End If

            '' second, enable service to restart automatically on stops with errors. this is
            '' part of the service recovery settings, will reset after server is restarted
            prmString = "failureflag ""ValnoNia DNC Server"" 1"
            ' Flag 1 makes the recovery actions also apply when the service stops itself with an
            ' error, not only when its process ends unexpectedly.
            m_Process = Process.Start(New ProcessStartInfo("sc.exe", prmString) With {.WindowStyle = ProcessWindowStyle.Minimized, _
                                                                                      .WorkingDirectory = My.Application.Info.DirectoryPath})
            '' wait for sc to complete
            m_Process.WaitForExit(10000) '' for up to 10 seconds
            If Not m_Process.HasExited Then
              '' still running
              m_Process.Kill()
              Throw New ArgumentException("Exception Occured: second process incomplete")
            End If
          Catch ex As Exception
            ' This inner Catch reports the recovery-setting failure but leaves the completed
            ' install in place. The outer handler is never reached from here.
            MsgBox("It is recommended that you open the service control panel and set the service to restart " & _
                      "any time there is an error (first, second, and subsequent), and to restart automatically for stops " & _
                      "with errors. The service manager was unable to automatically update these settings." & vbCrLf & vbCrLf & ex.Message, _
                      MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Unable to set service recovery options")
          End Try
        End If

      ElseIf buttonInstall.Content.ToString = "Remove Service" Then
        '' remove service pressed
        If MsgBox("This will remove your ValnoNia DNC Server Service from this computer so you can run as an application. " & _
        "If you wish to re-install as a service at a later time, you will need a username and password to be used by the service " & _
        "in order to re-install. Click OK to continue.", MsgBoxStyle.OkCancel, "Uninstall Service") <> MsgBoxResult.Ok Then Exit Sub

        '' will attempt to uninstall
        Dim prmString As String = """" & My.Application.Info.DirectoryPath & "\ValnoNia DNC Server Service.exe"" -uninstall"

        '' create process and assign properties
        Dim m_Process As Process = Process.Start(New ProcessStartInfo(ServiceInstallerPath, prmString) With {.WindowStyle = ProcessWindowStyle.Minimized, _
                                                                                                             .WorkingDirectory = My.Application.Info.DirectoryPath})
        '' wait for InstallUtil to complete
        m_Process.WaitForExit()

      End If
    Catch ex As Exception
      ' Catches failures in either branch, such as InstallUtil failing to start, and reports them
      ' without changing the buttons. The next timer tick shows the real state.
      MsgBox("Unable to perform action:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Unable to install/uninstall service")
    End Try
  End Sub

  ''' <summary>
  ''' Start and Stop only send the request and return. The label reaches Running or Stopped on a
  ''' later timer refresh.
  ''' </summary>
  Private Sub buttonStart_Click(sender As Object, e As RoutedEventArgs) Handles buttonStart.Click
    Try
      Dim sc As New ServiceController("ValnoNia DNC Server")
      If buttonStart.Content.ToString = "Start Service" Then
        '' start service pressed
        sc.Start()
      ElseIf buttonStart.Content.ToString = "Stop Service" Then
        ' Stop is also used while the service is Starting, because RefreshState shows "Stop
        ' Service" in that state too.
        sc.Stop()
      End If
    Catch ex As Exception
      ' Errors from the controller, such as a service that is not installed or cannot accept the
      ' request, end up in this message.
      MsgBox("Unable to perform action:" & vbCrLf & ex.Message)
    End Try
  End Sub

  Private Sub buttonCompMgmt_Click(sender As Object, e As RoutedEventArgs) Handles buttonCompMgmt.Click
    Try
      ' compmgmt.msc is a console file rather than an executable, so it opens through the shell's
      ' file association.
      Dim procStartInfo As New ProcessStartInfo("compmgmt.msc") With {.WindowStyle = ProcessWindowStyle.Normal}
      Process.Start(procStartInfo)
    Catch ex As Exception
      MsgBox("The following error was returned:" & vbCrLf & vbCrLf & _
                    ex.Message, _
                    MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, _
                    "Unable to start Computer Management")
    End Try
  End Sub

End Class
