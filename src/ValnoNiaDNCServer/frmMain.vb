''' <summary>
''' A Windows Forms window that hosts the DNC server object in-process, shows its state and runs
''' mostly from a tray icon. On load it refuses to start if the matching Windows service is active,
''' then creates FWDNC1 from a root folder and starts Timer1. The timer polls FWDNC1.Status into a
''' label and carries out restarts that FWDNC1 asks for through its MasterRestart event. Closing the
''' form and the tray menu's Stop item share one shutdown sequence: set stHalting, call Halt, wait,
''' then drop the reference.
''' </summary>
Public Class frmMain

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

    End Sub

    Private WithEvents FWDNC1 As BraveBex.Main

    ''' <summary>
    ''' Set by the MasterRestart event handler and cleared by Timer1_Tick or MasterRestart, so a
    ''' restart happens at most once per tick.
    ''' </summary>
    Dim stRestartRequested As Boolean = False

    Dim stServerRoot As String
    ''' <summary>
    ''' Set once shutdown begins, so the close that the Stop item triggers does not ask the user a
    ''' second time.
    ''' </summary>
    Dim stHalting As Boolean = False
    ''' <summary>
    ''' Stays False when Load exits early because the service is running, which lets that close skip
    ''' the warning prompt.
    ''' </summary>
    Dim stInitialized As Boolean = False
    Dim stContextMenu As New ContextMenu
    Friend WithEvents stMenuItem1 As New MenuItem

  Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The prompt appears only for a visible, fully started form not already shutting down. For
        ' example, after Stop sets stHalting, Me.Close lands in the Else branch and shows the
        ' closing balloon instead.
        If Me.Visible And stInitialized And Not stHalting Then
            If MsgBox("Closing this window will halt all communication and disconnect all clients. To run in the background, you should minimize - not close - this application. Do you still wish to close this application?", MsgBoxStyle.OkCancel, "Warning") = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        Else
            NotifyIcon1.BalloonTipText = "ValnoNia DNC Server Closing"
            NotifyIcon1.ShowBalloonTip(500)
        End If

        stHalting = True

        Try
            If FWDNC1 IsNot Nothing Then FWDNC1.Halt()
        Catch ex As Exception

        End Try

        ' Gives Halt a second to finish before the reference is released.
        Threading.Thread.Sleep(1000)

        Try
            FWDNC1 = Nothing
        Catch ex As Exception
        End Try

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' On machines whose name starts with this prefix, the server runs from a fixed folder.
        ' Everywhere else it runs from the executable's folder.
        If My.Computer.Name.ToUpper.StartsWith("DEVPC-") Then
            stServerRoot = "C:\ZENDERIA\ValnoNia DNC Server"
        Else
            stServerRoot = Application.StartupPath
        End If

        lblPath.Text = stServerRoot
        labelVersion.Text = BraveBex.Main.Version
        lblClientApiVersion.Text = BraveBex.Main.ClientVersion

        ' Stopped and Uninstalled fall through and the server starts in this process. Any active
        ' or pending service state closes the form before FWDNC1 is created.
        Select Case DetermineServiceState()
            Case ServiceStates.Started, ServiceStates.Starting, ServiceStates.Stopping
                If MsgBox("ValnoNia DNC Server is already running as a service. Do not start ValnoNia DNC Server as an application unless you have stopped the ValnoNia DNC Server Service. Would you like to go to the ValnoNia Service Manager?", MsgBoxStyle.YesNo, "Unable to start ValnoNia DNC Server") = MsgBoxResult.Yes Then
                    Try
                        Dim executable As String = My.Application.Info.DirectoryPath & "\ValnoNia DNC Service Manager.exe"
                        ' Falls back to the standard services console when the manager executable
                        ' is not beside this program.
                        If Not My.Computer.FileSystem.FileExists(executable) Then executable = "services.msc"
                        Dim psI As New ProcessStartInfo(executable)
                        psI.WindowStyle = ProcessWindowStyle.Normal

                        System.Diagnostics.Process.Start(psI)
                    Catch ex As Exception
                        MsgBox("The following error was returned:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Unable to start the ValnoNia DNC Services Manager")
                    End Try
                End If
                Me.Close()
                Exit Sub
        End Select

        FWDNC1 = New BraveBex.Main(stServerRoot)

        stInitialized = True
        Timer1.Enabled = True

        stContextMenu.MenuItems.AddRange(New MenuItem() {stMenuItem1})
        stMenuItem1.Index = 0
        stMenuItem1.Text = "&Stop"
        NotifyIcon1.ContextMenu = stContextMenu
        NotifyIcon1.Visible = True
        ' The form starts hidden, with only the tray icon showing. The icon's Stop item is the way
        ' to end the server.
        Me.Hide()
        NotifyIcon1.BalloonTipText = "ValnoNia DNC Server Started"
        NotifyIcon1.ShowBalloonTip(500)

    End Sub

    ''' <summary>
    ''' Uninstalled also covers a failed service query and any status that DetermineServiceState
    ''' does not map.
    ''' </summary>
    Private Enum ServiceStates As Short
        Started = 1
        Stopped = 2
        Stopping = 3
        Starting = 4
        Uninstalled = -1
    End Enum


    Private Sub stMenuItem1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles stMenuItem1.Click
        If stInitialized Then
            If MsgBox("Closing this window will halt all communication and disconnect all clients. To run in the background, you should minimize - not close - this application. Do you still wish to close this application?", MsgBoxStyle.OkCancel, "Warning") = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        Else
            NotifyIcon1.BalloonTipText = "ValnoNia DNC Server Closing"
            NotifyIcon1.ShowBalloonTip(500)
        End If

        ' Same sequence as FormClosing. The Me.Close below then finds stHalting True and FWDNC1
        ' Nothing, so it neither prompts nor halts again.
        stHalting = True

        Try
            If FWDNC1 IsNot Nothing Then FWDNC1.Halt()
        Catch ex As Exception

        End Try

        Threading.Thread.Sleep(1000)

        Try
            Me.FWDNC1 = Nothing
        Catch ex As Exception

        End Try

        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Any status outside the three known values shows as "Unknown". The label is left unchanged
    ''' while FWDNC1 is Nothing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If FWDNC1 IsNot Nothing Then
            Select Case FWDNC1.Status
                Case BraveBex.Main.ServerStatusEnum.Stopped
                    lblStatus.Text = "Stopped"
                Case BraveBex.Main.ServerStatusEnum.Running
                    lblStatus.Text = "Running"
                Case BraveBex.Main.ServerStatusEnum.Loading
                    lblStatus.Text = "Loading"
                Case Else : lblStatus.Text = "Unknown"
            End Select
        End If

        ' The restart runs here on the timer rather than inside FWDNC1's own event, so the
        ' instance is not halted and replaced from within its callback.
        If stRestartRequested Then
            stRestartRequested = False
            Me.MasterRestart()
        End If

    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If WindowState = FormWindowState.Minimized Then
            Me.Hide()
            NotifyIcon1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer so no tick can start a second restart or poll a half-replaced instance. It
    ''' then halts, waits and builds a new FWDNC1 from the same root folder.
    ''' </summary>
    Private Sub MasterRestart()

        Timer1.Enabled = False

        stRestartRequested = False

        Try
            FWDNC1.Halt()
        Catch ex As Exception

        End Try

        ' Blocks the form's thread for 20 seconds so the old instance can wind down before a new
        ' one opens the same root folder.
        Threading.Thread.Sleep(20000)

        Try
            FWDNC1 = Nothing
        Catch ex As Exception
        End Try

        ' If the constructor throws, FWDNC1 stays Nothing, the label reads "Stopped" and the timer
        ' still restarts but only checks the restart flag.
        Try
            FWDNC1 = New BraveBex.Main(stServerRoot)
        Catch ex As Exception
            lblStatus.Text = "Stopped"
            MsgBox("The following error was returned:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Unable to restart ValnoNia DNC Server")
        End Try

        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Only records the request. Timer1_Tick performs the restart on its next tick.
    ''' </summary>
    Private Sub FWDNC1_MasterRestart() Handles FWDNC1.MasterRestart
        stRestartRequested = True
    End Sub

    ''' <summary>
    ''' Maps the controller status onto ServiceStates. Paused and any status not listed reach the
    ''' final Uninstalled, as does any exception, such as the service not being installed.
    ''' </summary>
    Private Function DetermineServiceState() As ServiceStates

        Try
            Using sc As New ServiceProcess.ServiceController("ValnoNia DNC Server")
                Dim displayName As String
                If sc.DisplayName IsNot Nothing Then displayName = sc.DisplayName
                If displayName IsNot Nothing Then
                    Select Case sc.Status
                        Case ServiceProcess.ServiceControllerStatus.Running
                            Return ServiceStates.Started
                        Case ServiceProcess.ServiceControllerStatus.StartPending, ServiceProcess.ServiceControllerStatus.ContinuePending
                            Return ServiceStates.Starting
                        Case ServiceProcess.ServiceControllerStatus.StopPending, ServiceProcess.ServiceControllerStatus.PausePending
                            Return ServiceStates.Stopping
                        Case ServiceProcess.ServiceControllerStatus.Stopped
                            Return ServiceStates.Stopped
                    End Select
                End If
            End Using
        Catch

        End Try

        Return ServiceStates.Uninstalled

    End Function

    ''' <summary>
    ''' Restores the hidden form to normal size at screen centre and hides the tray icon until the
    ''' next minimize.
    ''' </summary>
    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        Me.CenterToScreen()
        NotifyIcon1.Visible = False
    End Sub


End Class
