' Links a CNC port to a shared network folder that both sides use as a drop point. Queued files
' are copied into the folder, and files the machine writes there are moved into the local receive
' area and announced. A background thread started by the constructor checks the folder every 30
' seconds and opens or closes the port. It also purges old files when idle and calls WorkBarcode
' once a second. Open maps the share and builds a FileSystemWatcher whose Created and Changed
' events run ProcessChangedFile under one lock. Paths this port has just written are remembered
' for a minute so the watcher does not take them as received files.
Imports ClassLibrarySuperCom.STRings
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text

Class PortUncIntermediateObsolete
    Inherits Port

    ''' <summary>
    ''' Handlers are attached with AddHandler in ReinitializeFolderWatch rather than through Handles
    ''' clauses. The field is Nothing after Close or when the folder could not be found.
    ''' </summary>
    Protected WithEvents IntermediateFolderWatcher As FileSystemWatcher
    ''' <summary>
    ''' Serialises ProcessChangedFile, so watcher events arriving on different threads handle one
    ''' file at a time and share its static grouping state safely.
    ''' </summary>
    Private SimulRxSL As New Object
    ''' <summary>
    ''' Guards every read and write of stLastSentFiles.
    ''' </summary>
    Private LastSentSL As New Object

    Private cfgUncAllowSubDirs As Boolean
    ''' <summary>
    ''' Holds the paths written by QueueChanged2, each with the time it was added. The field is
    ''' Nothing when empty, because removing the last entry sets it to Nothing rather than leaving a
    ''' zero-length array.
    ''' </summary>
    Private stLastSentFiles() As LastSentFileStruct = Nothing
    Private Structure LastSentFileStruct
        Public Filename As String
        Public Time As Date
        ''' <summary>
        ''' Stamps the entry with the current local time, which CleanupLastSentFiles uses to expire
        ''' it after one minute.
        ''' </summary>
        Public Sub New(inFilename As String)
            Filename = inFilename
            Time = Now
        End Sub
    End Structure
    ''' <summary>
    ''' Appends a path to the list after first expiring old entries, which keeps the list short.
    ''' Null or empty paths are ignored, and duplicates are allowed.
    ''' </summary>
    Private Sub AddToLastSentFiles(inFilePath As String)
        If inFilePath Is Nothing Then Exit Sub
        If inFilePath = "" Then Exit Sub
        SyncLock LastSentSL
            CleanupLastSentFiles()

            If stLastSentFiles Is Nothing Then
                ReDim stLastSentFiles(0)
                stLastSentFiles(0) = New LastSentFileStruct(inFilePath)
            Else
                If stLastSentFiles.Length < 1 Then
                    ReDim stLastSentFiles(0)
                    stLastSentFiles(0) = New LastSentFileStruct(inFilePath)
                Else
                    ' Using the old Length as the new upper bound grows the array by one. For
                    ' example, length 2 becomes bounds 0 to 2, and the new entry lands at index 2.
                    ReDim Preserve stLastSentFiles(stLastSentFiles.Length)
                    stLastSentFiles(stLastSentFiles.Length - 1) = New LastSentFileStruct(inFilePath)
                End If
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Compares the path against unexpired entries, ignoring case and surrounding spaces. The full
    ''' path must match exactly as the sender built it. Any exception, such as a null argument, ends
    ''' up returning False.
    ''' </summary>
    Private Function IsInLastSentFiles(inFilePath As String) As Boolean
        SyncLock LastSentSL
            CleanupLastSentFiles()

            Try
                If stLastSentFiles Is Nothing Then Return False
                For ixFiles = 0 To stLastSentFiles.Length - 1
                    If stLastSentFiles(ixFiles).Filename.ToUpper.Trim = inFilePath.ToUpper.Trim Then
                        Return True
                    End If
                Next
            Catch ex As Exception
            End Try

            Return False
        End SyncLock
    End Function
    ''' <summary>
    ''' The caller must already hold LastSentSL. Walking backwards means removals never shift an
    ''' entry that has not been checked yet. An entry added at time T is dropped on the first call
    ''' after T plus 60 seconds.
    ''' </summary>
    Private Sub CleanupLastSentFiles()
        If stLastSentFiles Is Nothing = False Then
            For ix = stLastSentFiles.Length - 1 To 0 Step -1
                If stLastSentFiles(ix).Time.AddMinutes(1) < Now Then
                    RemoveFromLastSentFiles(ix)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shifts later entries down one slot and then shrinks the array by one. An index at or beyond
    ''' the end is ignored.
    ''' </summary>
    Private Sub RemoveFromLastSentFiles(inIndex As Integer)
        If stLastSentFiles Is Nothing = False AndAlso inIndex < stLastSentFiles.Length Then
            ' Removing the only entry resets the field to Nothing, which the other list methods
            ' treat as empty.
            If inIndex = 0 And stLastSentFiles.Length = 1 Then
                stLastSentFiles = Nothing
            Else
                If inIndex = stLastSentFiles.Length - 1 Then
                    ReDim Preserve stLastSentFiles(stLastSentFiles.Length - 2)
                Else
                    For ix = inIndex To stLastSentFiles.Length - 2
                        stLastSentFiles(ix) = stLastSentFiles(ix + 1)
                    Next
                    ReDim Preserve stLastSentFiles(stLastSentFiles.Length - 2)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base constructor loads the configuration. The worker thread then starts at once and
    ''' keeps running until stAborting is set.
    ''' </summary>
    <Obsolete("Use PortUncIntermediateThreaded class instead.")>
    Public Sub New(
      inServerInfo As Main.ServerInfoStruct,
      inCncName As String,
      inConfigArray() As String
    )
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        WorkThread = New Threading.Thread(AddressOf WorkSub)
        WorkThread.Start()
    End Sub
    ''' <summary>
    ''' WorkSub calls this every 30 seconds while the folder is missing or the port is disabled, so
    ''' it must tolerate repeated calls. The Nothing check on the watcher covers that.
    ''' </summary>
    Public Overrides Sub Close()
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        If IntermediateFolderWatcher Is Nothing = False Then
            IntermediateFolderWatcher.EnableRaisingEvents = False
            IntermediateFolderWatcher.Dispose()
            IntermediateFolderWatcher = Nothing
        End If
        Me.AutoQueueDecomission()
    End Sub
    Private Sub WorkSub()
        System.Threading.Thread.CurrentThread.Name = "Port_" & Config.Name

        ' Nothing is Date.MinValue, so the first pass of the loop checks the connection
        ' immediately.
        Dim TmrConnection As Date = Nothing

        Do Until stAborting
            Try
                If TmrConnection.AddSeconds(30) < Now Then
                    TmrConnection = Now
                    ' Both conditions are always evaluated, so the folder is probed even while the
                    ' port is disabled.
                    If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) And stPortEnabled Then
                        Open()
                    Else
                        Close()
                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                ' Purging happens only while the port reports Idle. FlushFiles itself limits how
                ' often the purge actually runs.
                If stPortState = PortStates.Idle Then FlushFiles()
            Catch ex As Exception
            End Try
            ' Sits outside the Try blocks, so an exception from WorkBarcode leaves the loop.
            WorkBarcode()

            System.Threading.Thread.Sleep(1000)

        Loop

        ' Cleanup runs after stAborting ends the loop, and each step swallows its own failure.
        Try
            Close()
        Catch ex As Exception
        End Try
        Try
            IntermediateFolderWatcher.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies one file out of the shared folder into the receive area. Only the file name in
    ''' inParams is kept. The base Receive is always given empty destination, metadata and name,
    ''' whatever arguments were passed. Failures are logged with the original request.
    ''' </summary>
    <Obsolete("Use PortUncIntermediateThreaded class instead.")>
    Protected Overrides Sub Receive(
      inParams As String,
      Optional inDestination As String = "",
      Optional inMetaData As String = "",
      Optional inNewFilename As String = ""
    )
        MyBase.Receive(inParams, "", "", "")

        Try
            Dim strFileToReceive As String = inParams
            ' Dropping one leading character at a time until no backslash remains leaves the text
            ' after the last backslash. For example, "\\srv\share\O1234.NC" becomes "O1234.NC".
            Do Until strFileToReceive.Contains("\") = False
                strFileToReceive = strFileToReceive.Substring(1)
            Loop
            Dim strFullPath As String = Config.UncTarget
            If strFullPath.EndsWith("\") = False Then strFullPath &= "\"
            strFullPath &= strFileToReceive

            Dim strDestPath As String = strFileToReceive
            ' The copy goes to strDestPath as it stands after ValidateRxFilename has run on it.
            ValidateRxFilename(strDestPath, True, True, inDestination)

            My.Computer.FileSystem.CopyFile(strFullPath, strDestPath)
            Me.AddLogEntry("UNC Intermediate file received: " & strDestPath)

            ' May rename the received file, and updates strDestPath before the event is raised.
            ApplyCmtFilename(strDestPath)
            RaiseRxEvent(strDestPath)
        Catch ex As Exception
            Me.AddLogEntry("UNC Intermediate file not received (""" & inParams & """): " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Renames a received file to the name stored inside its content, keeping the original
    ''' extension. It acts only when CmtUseNameUNC is set and the two characters before the last one
    ''' are "PB", as in "PROG.PBG". Any failure, including a path shorter than three characters, is
    ''' logged and leaves the path unchanged.
    ''' </summary>
    Private Sub ApplyCmtFilename(ByRef inFullFilePath As String)
        Try
            If Config.CmtUseNameUNC = False Then Exit Sub
            If inFullFilePath.Substring(inFullFilePath.Length - 3, 2).ToUpper <> "PB" Then Exit Sub


            ' Takes the extension of the last path segment, including its dot. It is empty when
            ' the path has no backslash or the last segment has no dot.
            Dim strExt As String = inFullFilePath
            If strExt.Contains("\") Then
                strExt = strExt.Substring(strExt.LastIndexOf("\") + 1)
            Else
                strExt = ""
            End If
            If strExt.Contains(".") Then
                strExt = strExt.Substring(strExt.LastIndexOf("."))
            Else
                strExt = ""
            End If


            'Must find name in file
            Dim fileContents() As Byte = My.Computer.FileSystem.ReadAllBytes(inFullFilePath)

            ' The name is read as a zero-terminated ASCII run that starts at byte 80. The count
            ' starts at 1 to include byte 80. For example, bytes 80 to 83 holding A, B, C, 0 give
            ' a length of 3 and the name "ABC". A file shorter than 81 bytes makes the copy below
            ' throw, and the exception is logged.
            Dim intFilenameLength As Integer = 1
            For ix = 81 To fileContents.Length - 1
                If fileContents(ix) = 0 Then Exit For
                intFilenameLength += 1
            Next
            Dim fileNameBytes(0 To intFilenameLength - 1) As Byte
            For ix = 0 To fileNameBytes.Length - 1
                fileNameBytes(ix) = fileContents(80 + ix)
            Next

            ' A stored name "ABC " and extension ".PBG" give "ABC.PBG".
            Dim newFilenameTemp As String = System.Text.Encoding.ASCII.GetString(fileNameBytes).Trim & strExt
            ValidateRxFilename(newFilenameTemp, False, False, "")

            ' RenameFile takes a bare file name, so the directory part is removed.
            Dim newFilename As String = newFilenameTemp.Substring(newFilenameTemp.LastIndexOf("\") + 1)

            My.Computer.FileSystem.RenameFile(inFullFilePath, newFilename)
            Me.AddLogEntry("UNC file renamed to: " & newFilename)
            ' The caller receives the validated full path, which it then passes to RaiseRxEvent.
            inFullFilePath = newFilenameTemp
        Catch ex As Exception
            Me.AddLogEntry("UNC file unable to be renamed for Mazatrol: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes files at the top level of the share that were created more than UNCTargetFlushHours
    ''' ago. A value of zero or less turns the purge off. The static timestamp is per instance and
    ''' is set before the configuration is checked, so Reset and ReloadConfig also run this at most
    ''' once every five minutes.
    ''' </summary>
    Private Sub FlushFiles()
        Static dtmLastFlush As Date = Nothing

        If dtmLastFlush.AddMinutes(5) > Now Then
            Exit Sub
        Else
            dtmLastFlush = Now
        End If

        Try
            If Config.UNCTargetFlushHours > 0 Then
                ' With UNCTargetFlushHours at 24, any file created more than 24 hours before now
                ' is deleted. A file that cannot be deleted is skipped.
                Dim dtmEarliestDelete As Date = Now.AddHours(-1 * Config.UNCTargetFlushHours)
                If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then Exit Sub
                Dim strFiles As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(Config.UncTarget)
                For Each strFile In strFiles
                    If My.Computer.FileSystem.GetFileInfo(strFile).CreationTime < dtmEarliestDelete Then
                        Try
                            My.Computer.FileSystem.DeleteFile(strFile)
                        Catch ex As Exception
                        End Try

                    End If

                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Drains the queue one item at a time, always working on Items(0) and then calling Advance.
    ''' Each item's path is recorded in the last-sent list before the copy starts, so the watcher
    ''' event raised by the copy is ignored. strStage records how far the copy got and is added to
    ''' the failure log.
    ''' </summary>
    <Obsolete("Use PortUncIntermediateThreaded class instead.")>
    Protected Overrides Sub QueueChanged2()
        ' Static, so the configured file-not-found name is read once per instance, on the first
        ' call.
        Static FNFFilename As String = Config.RequestNotFoundUncFilename

        System.Threading.Thread.Sleep(500)

        If Me.Queue.Items Is Nothing Then Exit Sub
        Dim intCount As Integer = Me.Queue.Items.Length
        If intCount < 1 Then Exit Sub

        Try
            Do Until Queue.Items.Length < 1

                Dim blnAdvance As Boolean = True

                Try
                    ' The existing-file check uses the raw queue name, before any FILENOTFOUND or
                    ' .AUTOQUEUE handling and before AdjustSendFilename.
                    Dim strDupFilePath As String = Config.UncTarget & "\" & Queue.Items(0).FileName
                    If My.Computer.FileSystem.FileExists(strDupFilePath) Then
                        My.Computer.FileSystem.DeleteFile(strDupFilePath)
                        Me.AddLogEntry("Duplicate destination file deleted: " & Config.UncTarget & "\" & Queue.Items(0).FileName)
                    End If
                Catch ex As Exception
                    Me.AddLogEntry("Unable to delete existing file (""" & Queue.Items(0).FullPath & """): " & ex.Message)
                End Try

                Dim strStage As String = "A"
                Try
                    ' The queue name is uppercased and the marker text is replaced with the
                    ' configured name. A queued "filenotfound.txt" therefore lands as the value of
                    ' FNFFilename.
                    If Queue.Items(0).FileName.ToUpper.Contains("FILENOTFOUND.TXT") Then
                        strStage = "B1"
                        Me.AddToLastSentFiles(Config.UncTarget & "\" & Me.Queue.Items(0).FileName.ToUpper.Replace("FILENOTFOUND.TXT", FNFFilename))
                        strStage = "B2"
                        Threading.Thread.Sleep(10)
                        strStage = "B3"
                        My.Computer.FileSystem.CopyFile(Queue.Items(0).FullPath, Config.UncTarget & "\" & Queue.Items(0).FileName.ToUpper.Replace("FILENOTFOUND.TXT", FNFFilename))
                        strStage = "B4"
                        Me.AddLogEntry("File not found message sent to """ & Config.UncTarget & """")
                        strStage = "B5"
                    Else
                        strStage = "C1"
                        Dim strFilename As String = Queue.Items(0).FileName
                        strStage = "C2"
                        ' Characters are cut from the end until the name ends with "(", and then
                        ' that "(" is removed as well. "O1234.NC(3).AUTOQUEUE" becomes "O1234.NC".
                        ' A name with no "(" shrinks to empty and throws at stage C4, which is
                        ' logged.
                        If strFilename.ToUpper.EndsWith(".AUTOQUEUE") Then
                            strStage = "C3"
                            Do Until strFilename.EndsWith("(")
                                strStage = "C4"
                                strFilename = strFilename.Substring(0, strFilename.Length - 1)
                            Loop
                            strStage = "C5"
                            strFilename = strFilename.Substring(0, strFilename.Length - 1)
                        End If
                        strStage = "C6"
                        AdjustSendFilename(strFilename)
                        ' The path is recorded before the copy, with a 10 ms pause between the
                        ' two, so the watcher finds it in the list when the new file appears.
                        Me.AddToLastSentFiles(Config.UncTarget.TrimEnd("\"c) & "\" & strFilename)
                        strStage = "C7"
                        Threading.Thread.Sleep(10)
                        strStage = "C8"
                        My.Computer.FileSystem.CopyFile(Me.Queue.Items(0).FullPath, Config.UncTarget & "\" & strFilename)
                        strStage = "C9"
                        Me.AddLogEntry("Queued file transferred: """ & Me.Queue.Items(0).FullPath & """ to """ & Config.UncTarget & "\" & strFilename & """")
                        strStage = "C10"
                    End If
                Catch ex As Exception
                    Me.AddLogEntry("Unable to send file (""" & Queue.Items(0).FullPath & """): " & ex.Message & "(" & strStage & ")")
                End Try

                Threading.Thread.Sleep(100)

                ' blnAdvance is always True on this path, even when the copy failed.
                Me.Queue.Advance(blnAdvance)

                Threading.Thread.Sleep(100)


            Loop
        Catch ex As Exception
            Me.AddLogEntry("Unable to send file: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the target name from the SendRenameBeforeSending mask. %FILENAME% becomes the name
    ''' before the last dot, and %EXT% becomes the text after it, without the dot. An empty mask
    ''' leaves the name unchanged. For example, the mask "%FILENAME%.NC" turns "O1234.TXT" into
    ''' "O1234.NC". "ABC." gives a base of "ABC" and an empty extension.
    ''' </summary>
    Private Sub AdjustSendFilename(ByRef inFilename As String)
        Dim OriginalFilename As String = inFilename

        ' Uppercasing the mask lets the tokens match whatever case the configuration uses, but it
        ' also uppercases any literal text in the mask.
        Dim strMask As String = Config.SendRenameBeforeSending.ToUpper.Trim
        If strMask = "" Then Exit Sub

        Dim strBaseFilename As String = OriginalFilename

        Dim strExt As String = ""

        If OriginalFilename.Contains(".") Then
            strBaseFilename = OriginalFilename.Substring(0, OriginalFilename.LastIndexOf("."))
            If OriginalFilename.EndsWith(".") = False Then
                strExt = OriginalFilename.Substring(OriginalFilename.LastIndexOf(".") + 1)
            End If
        End If

        inFilename = strMask
        If inFilename.Contains("%FILENAME%") Then
            inFilename = inFilename.Replace("%FILENAME%", strBaseFilename)
        End If
        If inFilename.Contains("%EXT%") Then
            inFilename = inFilename.Replace("%EXT%", strExt)
        End If

        AddLogEntry("Target name adjusted from: " & OriginalFilename & "     to: " & inFilename)
    End Sub
    ''' <summary>
    ''' WorkSub calls this every 30 seconds, so each step has to tolerate repetition. The watcher
    ''' rebuild is rate-limited and the share mapping runs only while the folder is missing. Any
    ''' failure before the status update closes the port and skips both the watcher and the
    ''' auto-queue setup.
    ''' </summary>
    Public Overrides Sub Open()
        If stAborting Then Exit Sub

        Config.Reload()
        Try
            ValidateConnection()
            If Not My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                AddLogEntry("Unable to open port - UNC path doesn't exist")
                Close()
                Exit Sub
            End If

            UpdateStatusFile(PortStates.Idle, "", 0, 0)
        Catch ex As Exception
            Close()
            Exit Sub
        End Try

        ReinitializeFolderWatch()

        'Auto Queue init
        Me.AutoQueueInitialize()
    End Sub
    ''' <summary>
    ''' Sets the status from whether the folder exists. It then runs the purge and watcher rebuild,
    ''' which are still subject to their five-minute and 15-minute limits.
    ''' </summary>
    Public Overrides Sub Reset()
        Try
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
        End Try

        Try
            FlushFiles()
            ReinitializeFolderWatch()

        Catch ex As Exception

        End Try

    End Sub
    Public Overrides ReadOnly Property Type As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.UNC_Intermediate
        End Get
    End Property
    ''' <summary>
    ''' Reloads the settings and runs the time-limited purge, leaving the watcher as it is.
    ''' </summary>
    Public Overrides Sub ReloadConfig()
        If stAborting Then Exit Sub
        Config.Reload()

        Try
            FlushFiles()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Always reports False; TerminalEnd below has nothing to undo.
    ''' </summary>
    Public Overrides Function Terminal() As Boolean
        Return False
    End Function
    Public Overrides Sub TerminalEnd()

    End Sub
    Private Sub ReinitializeFolderWatch()
        If stAborting Then Exit Sub

        Static dtmNextRun As DateTime = Nothing
        ' Open runs every 30 seconds from the work loop, so an existing watcher is rebuilt at
        ' most once every 15 minutes. When there is no watcher, as after Close or a failed
        ' setup, it is created again without waiting.
        If IntermediateFolderWatcher Is Nothing = False AndAlso dtmNextRun.AddMinutes(15) > Now Then Exit Sub
        dtmNextRun = Now

        Try
            ' The old watcher is silenced and unhooked before being dropped, so it and its
            ' replacement cannot both deliver events for the same file.
            If IntermediateFolderWatcher Is Nothing = False Then
                IntermediateFolderWatcher.EnableRaisingEvents = False
                Try
                    RemoveHandler IntermediateFolderWatcher.Changed, AddressOf IntermediateFolderWatcher_Changed
                    RemoveHandler IntermediateFolderWatcher.Deleted, AddressOf IntermediateFolderWatcher_Deleted
                    RemoveHandler IntermediateFolderWatcher.Renamed, AddressOf IntermediateFolderWatcher_Renamed
                    RemoveHandler IntermediateFolderWatcher.Created, AddressOf IntermediateFolderWatcher_Created
                    RemoveHandler IntermediateFolderWatcher.Error, AddressOf IntermediateFolderWatcher_Error
                Catch ex As Exception

                End Try
                IntermediateFolderWatcher = Nothing
            End If
        Catch ex As Exception

        End Try
        Try
            ' Tries to map the share when the folder is missing. If it is still missing, the
            ' watcher stays Nothing, so the next Open retries at once instead of waiting 15
            ' minutes.
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then
                ValidateConnection()
            End If
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then
            Else
                ' Constructed with a path only, so the watcher covers every file directly in the
                ' folder and not in subfolders.
                IntermediateFolderWatcher = New FileSystemWatcher(Config.UncTarget)
                AddHandler IntermediateFolderWatcher.Changed, AddressOf IntermediateFolderWatcher_Changed
                AddHandler IntermediateFolderWatcher.Deleted, AddressOf IntermediateFolderWatcher_Deleted
                AddHandler IntermediateFolderWatcher.Renamed, AddressOf IntermediateFolderWatcher_Renamed
                AddHandler IntermediateFolderWatcher.Created, AddressOf IntermediateFolderWatcher_Created
                AddHandler IntermediateFolderWatcher.Error, AddressOf IntermediateFolderWatcher_Error
                IntermediateFolderWatcher.EnableRaisingEvents = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' One write often raises several Changed and Created events. The lock and the FileExists check
    ''' absorb the repeats, because once the first event has moved the file the later ones find it
    ''' gone.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Changed(sender As Object, e As System.IO.FileSystemEventArgs)
        ProcessChangedFile(e)
    End Sub
    Private Sub IntermediateFolderWatcher_Created(sender As Object, e As System.IO.FileSystemEventArgs)
        ProcessChangedFile(e)
    End Sub
    ''' <summary>
    ''' Only logs the error; the watcher is rebuilt later by the normal 15-minute rule or after a
    ''' Close.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Error(sender As Object, e As System.IO.ErrorEventArgs)
        AddLogEntry("Intermediate folder error: " & e.GetException.Message)
    End Sub
    ''' <summary>
    ''' Deletions and renames are ignored.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Deleted(sender As Object, e As System.IO.FileSystemEventArgs)

    End Sub
    Private Sub IntermediateFolderWatcher_Renamed(sender As Object, e As System.IO.RenamedEventArgs)

    End Sub
    ''' <summary>
    ''' Handles a file that appeared in the share. It skips files this port sent, deletes files with
    ''' the configured extension, and waits until the file stops changing. A file matching the
    ''' request-file name is run as remote commands; any other file is moved into the receive area
    ''' or a group folder. The file may then be renamed from its content before RxEvent is raised.
    ''' </summary>
    Private Sub ProcessChangedFile(inArgs As System.IO.FileSystemEventArgs)
        SyncLock SimulRxSL

            ' Files arriving within 10 seconds of each other share one group folder. Events at 0,
            ' 5 and 12 seconds stay in one group, and a gap of more than 10 seconds starts a new
            ' one. Every event refreshes the time, including events that are later ignored.
            Static dtmLastGroupReceiveTime As Date = Nothing
            Static strLastReceiveGroup As String = ""
            If dtmLastGroupReceiveTime.AddSeconds(10) < Now Then strLastReceiveGroup = ""
            dtmLastGroupReceiveTime = Now

            Try
                If My.Computer.FileSystem.FileExists(inArgs.FullPath) = False Then Exit Sub

                If IsInLastSentFiles(inArgs.FullPath) Then Exit Sub

                'Delete extension specified files
                If Config.UncExtensionToDelete.Length > 0 Then
                    ' Tries the delete up to 10 times, 50 ms apart. The file is never received,
                    ' whether or not the delete succeeds.
                    If inArgs.FullPath.ToUpper.EndsWith(Config.UncExtensionToDelete.ToUpper) Then
                        For iy = 0 To 9
                            Try
                                My.Computer.FileSystem.DeleteFile(inArgs.FullPath)
                                AddLogEntry("UNC file auto deleted: " & inArgs.FullPath)
                                Exit For
                            Catch ex As Exception

                            End Try
                            System.Threading.Thread.Sleep(50)
                        Next
                        Exit Sub
                    End If
                End If

                'Wait for file to finish being written
                Dim dtmStartChecking As Date = Now
                Dim dtmLastChanged As Date = Now
                ' Date.MinValue, so the first poll always counts as a change.
                Dim dtmLastWriteTime As Date = Nothing
                Dim lngLastFileSize As Long = 0

                ' The file counts as finished once it has not been locked, grown or rewritten for
                ' ReceiveTimeout seconds, with a minimum of 1. With a value of 5 and the last
                ' write seen near 3 seconds, the loop ends just after 8 seconds. After one minute
                ' in total it gives up and leaves the file where it is.
                Dim intReceiveWait As Integer = Config.ReceiveTimeout
                If intReceiveWait < 1 Then intReceiveWait = 1

                Do Until dtmLastChanged.AddSeconds(intReceiveWait) < Now
                    Dim objFileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(inArgs.FullPath)

                    If IsFileOpen(objFileInfo) Then
                        dtmLastChanged = Now
                    Else
                        If objFileInfo.LastWriteTime > dtmLastWriteTime Then
                            dtmLastChanged = Now
                            dtmLastWriteTime = objFileInfo.LastWriteTime
                        End If
                        If objFileInfo.Length > lngLastFileSize Then
                            dtmLastChanged = Now
                            lngLastFileSize = objFileInfo.Length
                        End If
                    End If
                    If dtmStartChecking.AddMinutes(1) < Now Then Exit Sub
                    Threading.Thread.Sleep(250)
                Loop

                ' Keeps the uppercase name after the last backslash. This is also the base for the
                ' received file's name.
                Dim strNakedFilename As String = inArgs.FullPath.ToUpper.Trim
                Do Until strNakedFilename.Contains("\") = False
                    strNakedFilename = strNakedFilename.Substring(1)
                Loop

                ' Request files are matched by bare file name only, regardless of the folder
                ' configured.
                Dim strNakedRequestFile As String = Config.RemoteUNCFile.ToUpper.Trim
                Do Until strNakedRequestFile.Contains("\") = False
                    strNakedRequestFile = strNakedRequestFile.Substring(1)
                Loop

                If strNakedFilename = strNakedRequestFile Then
                    Me.AddLogEntry("Remote request file received: " & inArgs.FullPath)

                    ' The request file is deleted before its commands run. Splitting on CR and LF
                    ' with empty entries removed means CRLF line endings produce no blank
                    ' commands.
                    Dim strFileContents As String = My.Computer.FileSystem.ReadAllText(inArgs.FullPath)
                    My.Computer.FileSystem.DeleteFile(inArgs.FullPath)

                    If strFileContents Is Nothing = False AndAlso strFileContents.Length >= 1 Then
                        Dim strLines() As String = strFileContents.Split(New String() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                        For ix = 0 To strLines.Length - 1
                            ProcessRemoteCommands(strLines(ix))

                        Next
                    End If

                    Exit Sub
                End If

                Me.AddLogEntry("File received at location: " & inArgs.FullPath)

                'Wait for file size to stop changing
                Dim changingFileCount As Integer = 0
                Dim lastDateTime As Date = Now
                ' Polls every 100 ms until the last write time is at least 3 seconds old, or until
                ' 300 polls, about 30 seconds, have passed.
                Do Until lastDateTime.AddSeconds(3) <= Now Or changingFileCount >= 300
                    changingFileCount += 1
                    Threading.Thread.Sleep(100)
                    lastDateTime = My.Computer.FileSystem.GetFileInfo(inArgs.FullPath).LastWriteTime
                Loop

                ' The first file of a group creates a folder under the first receive directory. It
                ' is named after that file plus a timestamp in yyyy-MM-dd HH_mm_ss form. Grouped
                ' files bypass ValidateRxFilename.
                If Config.ReceiveGroupUNCFiles Then
                    If strLastReceiveGroup = "" Then
                        If Config.ReceiveDirectories(0).EndsWith("\") Then
                            strLastReceiveGroup = Config.ReceiveDirectories(0) & strNakedFilename & " (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")"
                        Else
                            strLastReceiveGroup = Config.ReceiveDirectories(0) & "\" & strNakedFilename & " (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")"
                        End If
                        If My.Computer.FileSystem.DirectoryExists(strLastReceiveGroup) = False Then
                            My.Computer.FileSystem.CreateDirectory(strLastReceiveGroup)
                        End If

                    End If

                    strNakedFilename = strLastReceiveGroup & "\" & strNakedFilename
                Else
                    ' The move below targets strNakedFilename as it stands after
                    ' ValidateRxFilename.
                    ValidateRxFilename(strNakedFilename, True, True, "")
                End If

                ' An existing target is deleted first, because MoveFile does not overwrite by
                ' default and would throw.
                If My.Computer.FileSystem.FileExists(strNakedFilename) Then
                    My.Computer.FileSystem.DeleteFile(strNakedFilename)
                End If
                My.Computer.FileSystem.MoveFile(inArgs.FullPath, strNakedFilename)

                Me.AddLogEntry("File moved to: " & strNakedFilename)

                ' Takes a new name from the first 512 characters, or from the whole file when it
                ' is under 512 bytes. The name is the text after ProgramIdString1, or else after
                ' ProgramIdString2, cut before the first CR, then the first LF, and, if the marker
                ' has "(", the first ")". With the marker "(NAME:" and the text "O1(NAME:BRK)"
                ' followed by a newline, the result is "BRK".
                If Config.ReceiveUseCncFilename = False Then
                    If Config.ProgramIdString1.Length > 0 Then
                        Dim strCncFilename As String = ""
                        Try
                            Dim lngFileSize As Long = My.Computer.FileSystem.GetFileInfo(strNakedFilename).Length
                            Dim strFileData As String = ""
                            If lngFileSize < 512 Then
                                strFileData = My.Computer.FileSystem.ReadAllText(strNakedFilename)
                            Else
                                Dim oReader As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strNakedFilename)

                                ' Slots past what Read fills stay as null characters in the string
                                ' built below.
                                Dim bao As Char() = New Char(0 To 511) {}
                                For ix = 0 To 511 : bao(ix) = Nothing : Next

                                Dim intRead As Integer = 512
                                oReader.Read(bao, 0, intRead)
                                oReader.Close()

                                strFileData = "" & New String(bao)

                            End If

                            If strFileData.Contains(Config.ProgramIdString1) Then
                                strFileData = strFileData.Substring(strFileData.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                                Do Until strFileData.Contains(ControlChars.Cr) = False
                                    strFileData = strFileData.Substring(0, strFileData.Length - 1)
                                Loop
                                Do Until strFileData.Contains(ControlChars.Lf) = False
                                    strFileData = strFileData.Substring(0, strFileData.Length - 1)
                                Loop
                                If Config.ProgramIdString1.Contains("(") Then
                                    Do Until strFileData.Contains(")") = False
                                        strFileData = strFileData.Substring(0, strFileData.Length - 1)
                                    Loop
                                End If

                                strCncFilename = strFileData
                            Else
                                If Config.ProgramIdString2.Length > 0 AndAlso strFileData.Contains(Config.ProgramIdString2) Then
                                    strFileData = strFileData.Substring(strFileData.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                                    Do Until strFileData.Contains(ControlChars.Cr) = False
                                        strFileData = strFileData.Substring(0, strFileData.Length - 1)
                                    Loop
                                    Do Until strFileData.Contains(ControlChars.Lf) = False
                                        strFileData = strFileData.Substring(0, strFileData.Length - 1)
                                    Loop
                                    If Config.ProgramIdString2.Contains("(") Then
                                        Do Until strFileData.Contains(")") = False
                                            strFileData = strFileData.Substring(0, strFileData.Length - 1)
                                        Loop
                                    End If

                                    strCncFilename = strFileData
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        ' Any failure while reading leaves the name empty, so the file keeps its
                        ' current name. The comparison ignores case, and if the move fails the old
                        ' path is still the one raised.
                        If strCncFilename.Length > 0 Then

                            ValidateRxFilename(strCncFilename, True, True, "")

                            If strNakedFilename.ToLower <> strCncFilename.ToLower Then
                                Try
                                    Me.AddLogEntry("Moving file to: " & strCncFilename)
                                    My.Computer.FileSystem.MoveFile(strNakedFilename, strCncFilename)
                                    Me.AddLogEntry("File moved to: " & strCncFilename)

                                    strNakedFilename = strCncFilename
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                    Me.RaiseRxEvent(strNakedFilename)
                Else
                    ' When ReceiveUseCncFilename is set, only the "PB" header rename in
                    ' ApplyCmtFilename is applied.
                    Me.ApplyCmtFilename(strNakedFilename)
                    Me.RaiseRxEvent(strNakedFilename)
                End If


            Catch ex As Exception
                Me.AddLogEntry("Exception handled when processing changed file: " & ex.Message)
            End Try

        End SyncLock
    End Sub
    ''' <summary>
    ''' Tries an exclusive read-write open. Only a sharing or lock violation counts as open; other
    ''' errors, such as a missing file or denied access, return False.
    ''' </summary>
    Private Function IsFileOpen(ByVal [file] As FileInfo) As Boolean
        Try
            [file].Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        Catch ex As Exception
            If TypeOf ex Is IOException AndAlso IsFileLocked(ex) Then
                Return True
            End If
        End Try

        Return False
    End Function
    Private Shared Function IsFileLocked(exception As Exception) As Boolean
        ' The low 16 bits of the HRESULT hold the Win32 error code, where 32 is a sharing
        ' violation and 33 is a lock violation.
        Dim errorCode As Integer = Marshal.GetHRForException(exception) And ((1 << 16) - 1)
        Return errorCode = 32 OrElse errorCode = 33
    End Function
    ''' <summary>
    ''' Calls InitializeNet while the folder is missing. If it is still missing and a user name is
    ''' configured, it runs a hidden "net use" for the share with that user and password, and waits
    ''' for it to finish. The exit code is not checked and errors are swallowed; callers check
    ''' DirectoryExists again afterwards.
    ''' </summary>
    Protected Sub ValidateConnection()
        Try
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then InitializeNet()
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False And Config.UncUsername.Length > 0 Then

                Dim objProcess As New Process
                objProcess.StartInfo.FileName = "net"
                Dim strURI As String = Config.UncTarget
                ' Drops a trailing backslash from the share path before passing it to net use.
                If strURI.EndsWith("\") Then strURI = strURI.Substring(0, strURI.Length - 1)

                ' A blank or space-only password is passed as an empty quoted argument; otherwise
                ' the password is passed untrimmed.
                If Config.UncPassword.Trim.Length > 0 Then
                    objProcess.StartInfo.Arguments = "use " & QuoteArgument(strURI) & " /USER:" & QuoteArgument(Config.UncUsername) & " " & QuoteArgument(Config.UncPassword)
                Else
                    objProcess.StartInfo.Arguments = "use " & QuoteArgument(strURI) & " /USER:" & QuoteArgument(Config.UncUsername) & " " & QuoteArgument("")
                End If
                objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objProcess.Start()
                objProcess.WaitForExit()

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Wraps a value in double quotes using the standard Windows command-line escaping. Backslashes
    ''' stay as they are unless they come before a quote. Before an embedded quote they are doubled
    ''' plus one, and before the closing quote they are doubled. For example, a\"b becomes "a\\\"b"
    ''' and C:\dir\ becomes "C:\dir\\".
    ''' </summary>
    Private Shared Function QuoteArgument(inValue As String) As String
        Dim sb As New StringBuilder("""")
        Dim intBackslashes As Integer = 0
        For Each ch As Char In inValue
            If ch = "\"c Then
                intBackslashes += 1
            ElseIf ch = """"c Then
                sb.Append("\"c, intBackslashes * 2 + 1)
                sb.Append(ch)
                intBackslashes = 0
            Else
                sb.Append("\"c, intBackslashes)
                sb.Append(ch)
                intBackslashes = 0
            End If
        Next
        sb.Append("\"c, intBackslashes * 2)
        sb.Append(""""c)
        Return sb.ToString
    End Function
End Class
