' Hosts a BraveBex.Main server, created from the application directory, as a Windows service and
' rebuilds it on request. The MasterRestart event only sets a flag. A one-second timer picks that
' flag up, calls MasterRestart, and re-arms itself unless the service is halting. OnStop sets
' stHalting under stLock, and MasterRestart checks it while waiting and again under the lock, so a
' stop wins over a pending rebuild.
Imports System.Threading

Public Class Server
    Private WithEvents FWDNC1 As BraveBex.Main
    Private stServerRoot As String
    Private stHalting As Boolean = False
    Private stRestartRequested As Boolean = False
    Private ReadOnly stLock As New Object

    Private WithEvents Timer1 As New System.Timers.Timer(1000)

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Start server daemon
        stServerRoot = My.Application.Info.DirectoryPath
        FWDNC1 = New BraveBex.Main(stServerRoot)
        ' Note that this doesn't actually start the daemon. It just creates it.

        ' Enable the timer
        Timer1.Enabled = True
    End Sub

    Protected Overrides Sub OnStop()
        ' Signal server daemon to end.
        SyncLock stLock
            stHalting = True
            Timer1.Enabled = False
            If FWDNC1 IsNot Nothing Then FWDNC1.Halt()
        End SyncLock
        ' Polls up to 50 times at 250 ms, about 12.5 s, for Stopped status. A failing Status read
        ' counts as not stopped, and the last pass drops the reference.
        For I = 0 To 49
            If FWDNC1 Is Nothing Then Exit For
            Try
                If FWDNC1.Status = BraveBex.Main.ServerStatusEnum.Stopped Then Exit For
            Catch ex As Exception
            End Try
            Thread.Sleep(250)
            If I = 49 Then FWDNC1 = Nothing
        Next
    End Sub

    Private Sub MasterRestart()

        Timer1.Enabled = False
        stRestartRequested = False

        Try
            FWDNC1.Halt()
        Catch ex As Exception
        End Try

        ' Waits 50 × 500 ms, about 25 s, for the old server to wind down, and abandons the restart
        ' as soon as a stop begins.
        For I = 0 To 49
            Thread.Sleep(500)
            If stHalting Then GoTo Exit_Go
        Next I

        SyncLock stLock
            If stHalting Then GoTo Exit_Go
            Try
                FWDNC1 = Nothing
            Catch ex As Exception
            End Try

            Try
                FWDNC1 = New BraveBex.Main(stServerRoot)
            Catch ex As Exception
                Me.EventLog.WriteEntry(ex.ToString(), EventLogEntryType.Error)
                ' Sets the flag again so the next timer tick retries the rebuild.
                stRestartRequested = True
            End Try

            Timer1.Enabled = True
        End SyncLock

Exit_Go:

    End Sub

    Private Sub FWDNC1_MasterRestart() Handles FWDNC1.MasterRestart
        stRestartRequested = True
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        ' Disable timer this time
        Timer1.Enabled = False
        ' (1) When timer expires, handle any pending requests from server.
        If stRestartRequested Then MasterRestart()
        ' (2) Set the next timer action as appropriate.
        If stHalting = False Then Timer1.Enabled = True
    End Sub
End Class
