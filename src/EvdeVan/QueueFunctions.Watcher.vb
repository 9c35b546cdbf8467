Imports System.IO

Partial Public Class QueueFunctions

    ''' <summary>
    ''' Raised when the queue file is written, created, renamed or deleted by any process. Items
    ''' are re-read before the event is raised.
    ''' </summary>
    Public Event QueueChanged()
    ''' <summary>
    ''' Raised by Advance(True) with the path of the item that was sent, before it leaves the queue.
    ''' </summary>
    Public Event PostSendLaunch(ByVal outFullPath As String)
    Public Event FSWInitialized()
    Public Event FSWReinitialized()

    Private WithEvents stWatcher As FileSystemWatcher

    ''' <summary>
    ''' Starts watching this machine's queue file. The folder is given with the platform's own
    ''' separator, since a watcher on a '\' path never fires under Mono.
    ''' </summary>
    Public Sub FSWInitialize()
        Dim reinitialized As Boolean = Me.stWatcher IsNot Nothing
        Me.Halt()
        Dim tempFile As String = Me.cfgQueueFile.Replace("\"c, Path.DirectorySeparatorChar)
        Dim tempWatcher As New FileSystemWatcher(Path.GetDirectoryName(tempFile), Path.GetFileName(tempFile))
        tempWatcher.NotifyFilter = NotifyFilters.LastWrite Or NotifyFilters.FileName Or NotifyFilters.Size
        tempWatcher.EnableRaisingEvents = True
        Me.stWatcher = tempWatcher
        Me.Refresh()
        If reinitialized Then
            RaiseEvent FSWReinitialized()
        Else
            RaiseEvent FSWInitialized()
        End If
    End Sub

    Public Sub Halt()
        If Me.stWatcher Is Nothing Then Exit Sub
        Me.stWatcher.EnableRaisingEvents = False
        Me.stWatcher.Dispose()
        Me.stWatcher = Nothing
    End Sub

    Private Sub stWatcher_Changed(sender As Object, e As FileSystemEventArgs) Handles stWatcher.Changed, stWatcher.Created, stWatcher.Deleted, stWatcher.Renamed
        Me.Refresh()
        RaiseEvent QueueChanged()
    End Sub

    ''' <summary>
    ''' The watcher's buffer overflowed or its folder went away: start it again.
    ''' </summary>
    Private Sub stWatcher_Error(sender As Object, e As ErrorEventArgs) Handles stWatcher.Error
        Try
            Me.FSWInitialize()
        Catch ex As Exception
        End Try
        RaiseEvent QueueChanged()
    End Sub

    ''' <summary>
    ''' Removes the first item. inSent tells that it was sent, which raises PostSendLaunch for it.
    ''' </summary>
    Public Sub Advance(ByVal inSent As Boolean)
        Dim tempItems As QueueListItem() = Me.Items
        If tempItems Is Nothing Then Exit Sub
        If inSent Then RaiseEvent PostSendLaunch(tempItems(0).FullPath)
        Me.Advance()
    End Sub

End Class
