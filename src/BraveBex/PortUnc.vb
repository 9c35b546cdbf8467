' Sends queued files by writing them into a target UNC folder and, optionally, receives files that
' appear in a separate return folder. A background thread started by the constructor wakes once a
' second. Every 30 seconds it refreshes the port status, rebuilds the folder watcher and rescans
' the return folder; every 5 seconds it hands settled files to the receive processors. Watcher
' events and rescans feed a lock-protected list of pending files, and a file's timer restarts
' while it keeps growing. Once quiet, files are moved into the receive directories one by one or
' grouped into a new timestamped folder, optionally renamed from a name found in their contents,
' and announced through RaiseRxEvent; sending runs through QueueChanged2, and connection checks
' run on their own thread.
Imports System.Threading
Imports System.IO

Friend Class PortUnc
    Inherits Port
    ' =====================================================================
    ' Unc Port Settings from the configuration file
    ' =====================================================================
    Private cfgUncAllowSubDirs As Boolean             ' Whether or not to allow receiving into subfolders based on the time stamp of the receive file

    ''' <summary>
    ''' Lock object that serializes every change to stLastReceivedFiles between the watcher event
    ''' threads, the rescan and the worker thread's processing pass; AddToLastReceivedFiles and
    ''' ProcessLastReceivedFiles hold it for their whole body.
    ''' </summary>
    Private RxListSL As Object = New Object
    ''' <summary>
    ''' One pending received file. Modified is not the file's own timestamp but the moment this code
    ''' last saw the file grow; the processing pass adds Config.ReceiveTimeout to it to decide
    ''' whether the file has settled.
    ''' </summary>
    Private Structure LastReceivedFileStruct
        Public Filename As String
        Public Modified As DateTime
        Public Size As Long
        ''' <summary>
        ''' Set only in single-file mode, right after a file has been processed, so that the
        ''' compaction step that follows can drop the entry.
        ''' </summary>
        Public MarkedForRemoval As Boolean

        ''' <summary>
        ''' Modified is stamped with the current time, so a freshly seen file waits a full timeout
        ''' before it is processed.
        ''' </summary>
        Public Sub New(ByVal inFilename As String, ByVal inSize As Long)
            Filename = inFilename
            Size = inSize
            Modified = Now
            MarkedForRemoval = False
        End Sub
    End Structure
    ''' <summary>
    ''' Nothing means no pending files. The removal paths set the field back to Nothing instead of
    ''' leaving a zero-length array, which is why callers test for Nothing rather than for Length =
    ''' 0.
    ''' </summary>
    Private stLastReceivedFiles() As LastReceivedFileStruct = Nothing

    ' =====================================================================
    ' Unc Port state variables
    ' =====================================================================
    Private stInitialized As Boolean = False            ' Indicates whether initialization is complete
    ''' <summary>
    ''' Watches Config.UncReturn and is rebuilt by ReinitializeFolderWatch; its handlers are
    ''' attached with AddHandler rather than with Handles clauses.
    ''' </summary>
    Protected WithEvents IntermediateFolderWatcher As FileSystemWatcher
    ''' <summary>
    ''' True while a ValidateConnection2 thread is running, so that ValidateConnection does not
    ''' start another one.
    ''' </summary>
    Private stValidateConnection2Active As Boolean = False
    ''' <summary>
    ''' Paths are matched case-insensitively, so an event for "a.nc" updates an existing "A.NC"
    ''' entry instead of adding a duplicate. The timer restarts only when the reported size grows. A
    ''' file entered at 100 bytes and next seen at 500 gets Modified = Now and Size = 500, while a
    ''' second report of 500 changes nothing. This holds back a file that is still being written. An
    ''' entry with size 0, left by a failed size lookup, is refreshed by the first real size
    ''' reported for it.
    ''' </summary>
    Private Sub AddToLastReceivedFiles(ByVal inFilePath As String, ByVal inFileSize As Long)
        SyncLock RxListSL
            Try
                If stLastReceivedFiles Is Nothing Then
                    ' The first entry creates a one-element array, so the search loop below can
                    ' assume the array exists.
                    ReDim stLastReceivedFiles(0)
                    stLastReceivedFiles(0) = New LastReceivedFileStruct(inFilePath, inFileSize)
                    AddLogEntry("Observed auto receive file: " & inFilePath)
                    Exit Sub
                End If

                For wCount = 0 To stLastReceivedFiles.Length - 1
                    If stLastReceivedFiles(wCount).Filename.ToUpper = inFilePath.ToUpper Then
                        If inFileSize > stLastReceivedFiles(wCount).Size Then
                            stLastReceivedFiles(wCount).Modified = Now
                            stLastReceivedFiles(wCount).Size = inFileSize
                        End If
                        Exit Sub
                    End If
                Next
                ' Using the current Length as the new upper bound adds exactly one slot; ReDim
                ' Preserve keeps the existing entries, and the next line fills the new slot.
                ReDim Preserve stLastReceivedFiles(stLastReceivedFiles.Length)
                stLastReceivedFiles(stLastReceivedFiles.Length - 1) = New LastReceivedFileStruct(inFilePath, inFileSize)
                AddLogEntry("Observed auto receive file: " & inFilePath)
            Catch outer As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Called by the worker thread about every 5 seconds. In single-file mode each entry whose
    ''' timeout has passed is processed on its own and dropped, while younger entries stay: with
    ''' ReceiveTimeout = 10 and an entry last grown at time T, the first pass after T + 10 s
    ''' processes it. In group mode nothing happens until every entry has passed its timeout; then
    ''' the whole set is processed as one batch and the list is cleared.
    ''' </summary>
    Private Sub ProcessLastReceivedFiles()
        ' Returns at once when nothing is pending, so idle passes do not take the lock.
        If stLastReceivedFiles Is Nothing Then
            Exit Sub
        End If
        SyncLock RxListSL
            Try
                If Config.ReceiveGroupUNCFiles = False Then
                    ' Process single files
                    For cntr = 0 To stLastReceivedFiles.Length - 1
                        ' Processing runs inside the lock, so new watcher events wait until this
                        ' pass finishes.
                        If stLastReceivedFiles(cntr).Modified.AddSeconds(Config.ReceiveTimeout) < Now Then

                            ' Time expired - process
                            ProcessLastReceivedFilesSingle(stLastReceivedFiles(cntr).Filename)
                            stLastReceivedFiles(cntr).MarkedForRemoval = True
                        End If
                    Next

                    ' Survivors are counted first so the replacement array can be sized exactly;
                    ' when every entry was processed, the list becomes Nothing.
                    Dim newCount As Integer = 0
                    For cntr = 0 To stLastReceivedFiles.Length - 1
                        If stLastReceivedFiles(cntr).MarkedForRemoval = False Then
                            newCount += 1
                        End If
                    Next
                    If newCount < 1 Then
                        stLastReceivedFiles = Nothing
                    ElseIf newCount <> stLastReceivedFiles.Length Then
                        Dim newArray(newCount - 1) As LastReceivedFileStruct
                        Dim newCounter As Integer = 0
                        For cntr = 0 To stLastReceivedFiles.Length - 1
                            If stLastReceivedFiles(cntr).MarkedForRemoval = False Then
                                newArray(newCounter) = stLastReceivedFiles(cntr)
                                newCounter += 1
                            End If
                        Next
                        stLastReceivedFiles = newArray
                    End If
                Else
                    ' Process "like" files together
                    Dim oldestFileName As String = ""
                    ' Starting the search at Now lets the first earlier entry replace it, so after
                    ' the loop oldestFileName names the entry that settled first.
                    Dim oldestDate As DateTime = Now
                    For cntr = 0 To stLastReceivedFiles.Length - 1
                        ' A single entry still inside its timeout ends the whole pass and leaves
                        ' every entry pending, so files arriving together are held until the last
                        ' one settles.
                        If stLastReceivedFiles(cntr).Modified.AddSeconds(Config.ReceiveTimeout) > Now Then
                            ' At least one file timeout has not yet expired
                            Exit Sub
                        End If
                        If stLastReceivedFiles(cntr).Modified < oldestDate Then
                            oldestDate = stLastReceivedFiles(cntr).Modified
                            oldestFileName = stLastReceivedFiles(cntr).Filename
                        End If
                    Next

                    ' A lone file skips group handling and gets no timestamped folder.
                    If stLastReceivedFiles.Length = 1 Then
                        ' Only a single file was received
                        ProcessLastReceivedFilesSingle(oldestFileName)
                        stLastReceivedFiles = Nothing
                        Exit Sub
                    End If

                    ' newFolder is passed ByRef. ProcessLastReceivedFilesGroupFirst fills it with
                    ' the new folder path, or sets it to Nothing when the first file was a remote
                    ' request or had vanished. When ProcessLastReceivedFilesGroupSubsequent sees
                    ' Nothing, it treats its own file as the first one and writes the new folder
                    ' back into this same variable for the files after it.
                    Dim newFolder As String = ""
                    ProcessLastReceivedFilesGroupFirst(oldestFileName, newFolder)
                    For cntr = 0 To stLastReceivedFiles.Length - 1
                        ' The oldest file was already handled above, so it is skipped here by
                        ' exact name.
                        If stLastReceivedFiles(cntr).Filename <> oldestFileName Then
                            ProcessLastReceivedFilesGroupSubsequent(stLastReceivedFiles(cntr).Filename, newFolder)
                        End If
                    Next
                    ' The batch is cleared whether or not each move succeeded, because the
                    ' per-file processors swallow their own exceptions.
                    stLastReceivedFiles = Nothing
                End If
            Catch outer As Exception
                AddLogEntry("Exception handled when processing changed file: " & outer.Message)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Common entry point for Changed, Created and Renamed events. When reading the size fails, the
    ''' path is still recorded with size 0 so it is not lost; if the file is gone by the time it is
    ''' processed, the processor logs "Designated file not found".
    ''' </summary>
    Private Sub ProcessChangedFile(ByVal inArgs As FileSystemEventArgs)
        Try
            Dim fileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(inArgs.FullPath)
            AddToLastReceivedFiles(inArgs.FullPath, fileInfo.Length)
        Catch outer As Exception
            AddToLastReceivedFiles(inArgs.FullPath, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Catches files the watcher did not report, such as files that arrived while no watcher
    ''' existed. It lists the top level of Config.UncReturn and registers any path not yet pending.
    ''' The comparison is case-insensitive, like the one in AddToLastReceivedFiles, and pending
    ''' files are skipped so their timers are not touched.
    ''' </summary>
    Private Sub AddMissedReceiveFiles()
        Try
            ' Find any "missed" or otherwise unprocessed files
            Dim fileNames As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(Config.UncReturn, FileIO.SearchOption.SearchTopLevelOnly)
            For Each itm In fileNames
                Dim fileProcessed As Boolean = False
                If stLastReceivedFiles IsNot Nothing Then
                    For cntr = 0 To stLastReceivedFiles.Length - 1
                        If stLastReceivedFiles(cntr).Filename.ToLower = itm.ToLower Then
                            fileProcessed = True
                        End If
                    Next
                End If
                If fileProcessed = False Then
                    Try
                        Dim fileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(itm)
                        AddToLastReceivedFiles(itm, fileInfo.Length)
                    Catch outer As Exception
                        AddToLastReceivedFiles(itm, 0)
                    End Try
                End If
            Next
        Catch outer As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles one settled file. If its bare name equals the configured remote request file, the
    ''' file is read, deleted and each non-empty line is passed to ProcessRemoteCommands. Otherwise
    ''' the file is moved to the location produced by ValidateRxFilename, replacing any file already
    ''' there. It is then optionally renamed, from a program name in its first 512 characters or by
    ''' ApplyCmtFilename, and announced with RaiseRxEvent. Any failure is swallowed and the file
    ''' stays where the steps stopped.
    ''' </summary>
    Private Sub ProcessLastReceivedFilesSingle(ByVal inFilePath As String)

        ' Process the single file
        Try
            If My.Computer.FileSystem.FileExists(inFilePath) = False Then
                AddLogEntry("Designated file not found: " & inFilePath)
                Exit Sub
            End If
            ' Removing leading characters until no separator remains keeps only the last path
            ' segment, upper-cased and trimmed: "RET\sub\o100.nc" becomes "O100.NC".
            Dim sCncFilename As String = inFilePath.ToUpper.Trim
            While sCncFilename.Contains("\") OrElse sCncFilename.Contains("/")
                sCncFilename = sCncFilename.Substring(1)
            End While
            ' The configured remote request name is reduced in the same way, but only backslashes
            ' count as separators here.
            Dim remoteFileName As String = Config.RemoteUNCFile.ToUpper.Trim
            While remoteFileName.Contains("\")
                remoteFileName = remoteFileName.Substring(1)
            End While
            If sCncFilename = remoteFileName Then
                AddLogEntry("Remote request file received: " & inFilePath)
                Dim fileData As String = My.Computer.FileSystem.ReadAllText(inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
                ' An empty request file is deleted without running any command.
                If fileData Is Nothing OrElse fileData.Length < 1 Then
                Else
                    ' Splitting on both CR and LF with RemoveEmptyEntries handles CRLF, LF and CR
                    ' line endings alike: "A" CR LF CR LF "B" yields the two commands "A" and "B".
                    Dim workArray() As String = fileData.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    For cntr = 0 To workArray.Length - 1
                        ProcessRemoteCommands(workArray(cntr))
                    Next
                End If
            Else
                AddLogEntry("File received at location: " & inFilePath)

                ' After validation, sCncFilename serves as the destination of the existence check
                ' and the move. Any file already there is deleted first, because MoveFile without
                ' an overwrite flag fails when the destination exists.
                ValidateRxFilename(sCncFilename, True, True, "")
                If My.Computer.FileSystem.FileExists(sCncFilename) = True Then
                    AddLogEntry("Deleting existing file: " & sCncFilename)
                    My.Computer.FileSystem.DeleteFile(sCncFilename)
                End If
                My.Computer.FileSystem.MoveFile(inFilePath, sCncFilename)
                AddLogEntry("File moved to: " & sCncFilename)

                ' Renaming from the program text happens only when ProgramIdString1 is set, and
                ' ProgramIdString2 is tried only when the first marker is absent. When
                ' ReceiveUseCncFilename is set, ApplyCmtFilename is tried instead.
                If Config.ReceiveUseCncFilename = False Then
                    ' Rename using program name
                    Dim newName As String = ""
                    If Config.ProgramIdString1.Length > 0 Then
                        Try
                            ' Pull name from file
                            Dim workSize As Long = My.Computer.FileSystem.GetFileInfo(sCncFilename).Length
                            Dim sCommands As String = ""
                            ' Small files are read whole, while larger ones contribute only their
                            ' first 512 characters, so the marker must appear near the start of
                            ' the file.
                            If workSize < 512 Then
                                sCommands = My.Computer.FileSystem.ReadAllText(sCncFilename)
                            Else
                                Dim sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(sCncFilename)
                                ' Read may return fewer than 512 characters; the slots it does not
                                ' fill stay NUL and become part of sCommands.
                                Dim c(511) As Char
                                For cntr = 0 To 511
                                    c(cntr) = Chr(0)
                                Next
                                Dim length As Integer = 512
                                sr.Read(c, 0, length)
                                sr.Close()
                                sCommands = New String(c)
                            End If

                            ' Example: with ProgramIdString1 = "(" and text "O1234 (PART A)" CR LF
                            ' "G0 X0", the part after the marker is "PART A)" CR LF "G0 X0".
                            ' Dropping trailing characters while a CR remains cuts everything from
                            ' the first CR onward and leaves "PART A)". No LF remains, and because
                            ' the marker contains "(", trailing characters are dropped while a ")"
                            ' remains, giving "PART A".
                            If sCommands.Contains(Config.ProgramIdString1) Then
                                ' Mazak 1
                                sCommands = sCommands.Substring(sCommands.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                                While sCommands.Contains(vbCr)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                While sCommands.Contains(vbLf)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                If Config.ProgramIdString1.Contains("(") Then
                                    ' PB
                                    While sCommands.Contains(")")
                                        sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                    End While
                                End If
                                newName = sCommands
                            ElseIf Config.ProgramIdString2.Length > 0 AndAlso sCommands.Contains(Config.ProgramIdString2) Then
                                ' Mazak 2
                                sCommands = sCommands.Substring(sCommands.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                                ' Same trimming as in the first marker's branch: everything from
                                ' the first CR, then from the first LF, and for a marker
                                ' containing "(" from the first ")", is dropped.
                                While sCommands.Contains(vbCr)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                While sCommands.Contains(vbLf)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                If Config.ProgramIdString2.Contains("(") Then
                                    ' PB
                                    While sCommands.Contains(")")
                                        sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                    End While
                                End If
                                newName = sCommands
                            End If
                        Catch outer As Exception
                        End Try
                    End If
                    ' StripDirectory keeps only the last name component of the extracted text, so
                    ' separators in it never become path segments. An empty result, including the
                    ' case where no marker was found, leaves the file under its received name.
                    newName = StripDirectory(newName)
                    If newName.Length > 0 Then
                        ' The new name is validated like the original. The move is skipped when
                        ' the two names differ only in letter case, and a failed move keeps the
                        ' earlier name for the event.
                        ValidateRxFilename(newName, True, True, "")
                        If sCncFilename.ToLower <> newName.ToLower Then
                            Try
                                AddLogEntry("Moving file to: " & newName)
                                My.Computer.FileSystem.MoveFile(sCncFilename, newName)
                                AddLogEntry("File moved to: " & newName)
                                sCncFilename = newName
                            Catch outer As Exception
                            End Try
                        End If
                    End If
                    ' RaiseRxEvent receives the final path, whether or not the file was renamed.
                    RaiseRxEvent(sCncFilename)
                Else
                    ' ApplyCmtFilename takes the path ByRef and updates it when it renames the
                    ' file, so the event reports the new path.
                    ApplyCmtFilename(sCncFilename)
                    RaiseRxEvent(sCncFilename)
                End If
            End If
        Catch outer As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the single-file flow with two differences. A received file creates a new folder
    ''' under the first receive directory, named after the file plus a timestamp in the form
    ''' RX\O100.NC (yyyy-MM-dd HH_mm_ss). That folder is passed to ValidateRxFilename and returned
    ''' through outTargetFolder for the batch's other files. A missing file or a remote request
    ''' returns Nothing, so the next file takes over as the first.
    ''' </summary>
    Private Sub ProcessLastReceivedFilesGroupFirst(ByVal inFilePath As String, ByRef outTargetFolder As String)
        ' Process the first file with new target folder
        Try
            If My.Computer.FileSystem.FileExists(inFilePath) = False Then
                ' Nothing tells the caller that no folder exists yet, so
                ' ProcessLastReceivedFilesGroupSubsequent will start one.
                outTargetFolder = Nothing
                AddLogEntry("Designated file not found: " & inFilePath)
                Exit Sub
            End If
            Dim sCncFilename As String = inFilePath.ToUpper.Trim
            While sCncFilename.Contains("\") OrElse sCncFilename.Contains("/")
                sCncFilename = sCncFilename.Substring(1)
            End While
            Dim remoteFileName As String = Config.RemoteUNCFile.ToUpper.Trim
            While remoteFileName.Contains("\")
                remoteFileName = remoteFileName.Substring(1)
            End While
            If sCncFilename = remoteFileName Then
                AddLogEntry("Remote request file received: " & inFilePath)
                Dim fileData As String = My.Computer.FileSystem.ReadAllText(inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
                If fileData Is Nothing OrElse fileData.Length < 1 Then
                Else
                    Dim workArray() As String = fileData.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    For cntr = 0 To workArray.Length - 1
                        ProcessRemoteCommands(workArray(cntr))
                    Next
                End If
                outTargetFolder = Nothing
                Exit Sub
            Else
                ' Avoids a doubled separator when the receive directory already ends in a
                ' backslash; groups only ever use element 0 of ReceiveDirectories.
                If Config.ReceiveDirectories(0).EndsWith("\") Then
                    outTargetFolder = Config.ReceiveDirectories(0) & sCncFilename & " (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")"
                Else
                    outTargetFolder = Config.ReceiveDirectories(0) & "\" & sCncFilename & " (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")"
                End If

                ' The timestamp has one-second resolution; a folder that already exists is reused
                ' rather than recreated.
                If My.Computer.FileSystem.DirectoryExists(outTargetFolder) = False Then
                    My.Computer.FileSystem.CreateDirectory(outTargetFolder)
                End If

                ' The group folder is passed here in place of the empty string used in single-file
                ' mode.
                ValidateRxFilename(sCncFilename, True, True, outTargetFolder)
                If My.Computer.FileSystem.FileExists(sCncFilename) = True Then
                    AddLogEntry("Deleting existing file: " & sCncFilename)
                    My.Computer.FileSystem.DeleteFile(sCncFilename)
                End If
                My.Computer.FileSystem.MoveFile(inFilePath, sCncFilename)
                AddLogEntry("File moved to: " & sCncFilename)

                If Config.ReceiveUseCncFilename = False Then
                    ' Rename using program name
                    Dim newName As String = ""
                    If Config.ProgramIdString1.Length > 0 Then
                        Try
                            ' Pull name from file
                            Dim workSize As Long = My.Computer.FileSystem.GetFileInfo(sCncFilename).Length
                            Dim sCommands As String = ""
                            If workSize < 512 Then
                                sCommands = My.Computer.FileSystem.ReadAllText(sCncFilename)
                            Else
                                Dim sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(sCncFilename)
                                Dim c(511) As Char
                                For cntr = 0 To 511
                                    c(cntr) = Chr(0)
                                Next
                                Dim length As Integer = 512
                                sr.Read(c, 0, length)
                                sr.Close()
                                sCommands = New String(c)
                            End If

                            If sCommands.Contains(Config.ProgramIdString1) Then
                                ' Mazak 1
                                sCommands = sCommands.Substring(sCommands.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                                While sCommands.Contains(vbCr)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                While sCommands.Contains(vbLf)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                If Config.ProgramIdString1.Contains("(") Then
                                    ' PB
                                    While sCommands.Contains(")")
                                        sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                    End While
                                End If
                                newName = sCommands
                            ElseIf Config.ProgramIdString2.Length > 0 AndAlso sCommands.Contains(Config.ProgramIdString2) Then
                                ' Mazak 2
                                sCommands = sCommands.Substring(sCommands.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                                While sCommands.Contains(vbCr)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                While sCommands.Contains(vbLf)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                If Config.ProgramIdString2.Contains("(") Then
                                    ' PB
                                    While sCommands.Contains(")")
                                        sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                    End While
                                End If
                                newName = sCommands
                            End If
                        Catch outer As Exception
                        End Try
                    End If
                    newName = StripDirectory(newName)
                    If newName.Length > 0 Then
                        ' The name taken from the program text is validated with the same group
                        ' folder argument as the received name.
                        ValidateRxFilename(newName, True, True, outTargetFolder)
                        If sCncFilename.ToLower <> newName.ToLower Then
                            Try
                                AddLogEntry("Moving file to: " & newName)
                                My.Computer.FileSystem.MoveFile(sCncFilename, newName)
                                AddLogEntry("File moved to: " & newName)
                                sCncFilename = newName
                            Catch outer As Exception
                            End Try
                        End If
                    End If
                    RaiseRxEvent(sCncFilename)
                Else
                    ApplyCmtFilename(sCncFilename)
                    RaiseRxEvent(sCncFilename)
                End If
            End If
        Catch outer As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves another file of the batch using the folder chosen for the first file. inTargetFolder
    ''' is ByRef, so when no folder exists yet, delegating to ProcessLastReceivedFilesGroupFirst
    ''' writes the new folder back to the caller's variable and later files reuse it.
    ''' </summary>
    Private Sub ProcessLastReceivedFilesGroupSubsequent(ByVal inFilePath As String, ByRef inTargetFolder As String)
        ' Process a subsequent file into the existing target folder
        Try
            If inTargetFolder Is Nothing Then
                ProcessLastReceivedFilesGroupFirst(inFilePath, inTargetFolder)
                Exit Sub
            End If
            If My.Computer.FileSystem.FileExists(inFilePath) = False Then
                AddLogEntry("Designated file not found: " & inFilePath)
                Exit Sub
            End If
            Dim sCncFilename As String = inFilePath.ToUpper.Trim
            While sCncFilename.Contains("\") OrElse sCncFilename.Contains("/")
                sCncFilename = sCncFilename.Substring(1)
            End While
            Dim remoteFileName As String = Config.RemoteUNCFile.ToUpper.Trim
            While remoteFileName.Contains("\")
                remoteFileName = remoteFileName.Substring(1)
            End While
            ' A remote request in the middle of a batch is executed and deleted, and the folder
            ' stays unchanged for the remaining files.
            If sCncFilename = remoteFileName Then
                AddLogEntry("Remote request file received: " & inFilePath)
                Dim fileData As String = My.Computer.FileSystem.ReadAllText(inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
                If fileData Is Nothing OrElse fileData.Length < 1 Then
                Else
                    Dim workArray() As String = fileData.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    For cntr = 0 To workArray.Length - 1
                        ProcessRemoteCommands(workArray(cntr))
                    Next
                End If
                Exit Sub
            Else

                ' Creates the group folder if it does not exist at this point.
                If My.Computer.FileSystem.DirectoryExists(inTargetFolder) = False Then
                    My.Computer.FileSystem.CreateDirectory(inTargetFolder)
                End If

                ValidateRxFilename(sCncFilename, True, True, inTargetFolder)
                If My.Computer.FileSystem.FileExists(sCncFilename) = True Then
                    AddLogEntry("Deleting existing file: " & sCncFilename)
                    My.Computer.FileSystem.DeleteFile(sCncFilename)
                End If
                My.Computer.FileSystem.MoveFile(inFilePath, sCncFilename)
                AddLogEntry("File moved to: " & sCncFilename)

                If Config.ReceiveUseCncFilename = False Then
                    ' Rename using program name
                    Dim newName As String = ""
                    If Config.ProgramIdString1.Length > 0 Then
                        Try
                            ' Pull name from file
                            Dim workSize As Long = My.Computer.FileSystem.GetFileInfo(sCncFilename).Length
                            Dim sCommands As String = ""
                            If workSize < 512 Then
                                sCommands = My.Computer.FileSystem.ReadAllText(sCncFilename)
                            Else
                                Dim sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(sCncFilename)
                                Dim c(511) As Char
                                For cntr = 0 To 511
                                    c(cntr) = Chr(0)
                                Next
                                Dim length As Integer = 512
                                sr.Read(c, 0, length)
                                sr.Close()
                                sCommands = New String(c)
                            End If

                            If sCommands.Contains(Config.ProgramIdString1) Then
                                ' Mazak 1
                                sCommands = sCommands.Substring(sCommands.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                                While sCommands.Contains(vbCr)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                While sCommands.Contains(vbLf)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                If Config.ProgramIdString1.Contains("(") Then
                                    ' PB
                                    While sCommands.Contains(")")
                                        sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                    End While
                                End If
                                newName = sCommands
                            ElseIf Config.ProgramIdString2.Length > 0 AndAlso sCommands.Contains(Config.ProgramIdString2) Then
                                ' Mazak 2
                                sCommands = sCommands.Substring(sCommands.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                                While sCommands.Contains(vbCr)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                While sCommands.Contains(vbLf)
                                    sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                End While
                                If Config.ProgramIdString2.Contains("(") Then
                                    ' PB
                                    While sCommands.Contains(")")
                                        sCommands = sCommands.Substring(0, sCommands.Length - 1)
                                    End While
                                End If
                                newName = sCommands
                            End If
                        Catch outer As Exception
                        End Try
                    End If
                    newName = StripDirectory(newName)
                    If newName.Length > 0 Then
                        ValidateRxFilename(newName, True, True, inTargetFolder)
                        If sCncFilename.ToLower <> newName.ToLower Then
                            Try
                                AddLogEntry("Moving file to: " & newName)
                                My.Computer.FileSystem.MoveFile(sCncFilename, newName)
                                AddLogEntry("File moved to: " & newName)
                                sCncFilename = newName
                            Catch outer As Exception
                            End Try
                        End If
                    End If
                    RaiseRxEvent(sCncFilename)
                Else
                    ApplyCmtFilename(sCncFilename)
                    RaiseRxEvent(sCncFilename)
                End If
            End If
        Catch outer As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the watcher at most once every 15 minutes. The Static stInitTime starts at
    ''' DateTime.MinValue, so the first call always proceeds, and later calls within 15 minutes
    ''' return at once even though the worker thread calls this every 30 seconds. The old watcher is
    ''' stopped and its handlers removed before a new one is created, so it no longer calls into
    ''' this object alongside its replacement.
    ''' </summary>
    Private Sub ReinitializeFolderWatch()
        If stAborting Then
            Return
        End If
        ' Static keeps the time of the last rebuild between calls.
        Static stInitTime As DateTime = DateTime.MinValue
        If stInitTime.AddMinutes(15) > Now Then
            Return
        End If
        stInitTime = Now
        Try
            If IntermediateFolderWatcher IsNot Nothing Then
                IntermediateFolderWatcher.EnableRaisingEvents = False
                Try
                    RemoveHandler IntermediateFolderWatcher.Changed, AddressOf IntermediateFolderWatcher_Changed
                    RemoveHandler IntermediateFolderWatcher.Deleted, AddressOf IntermediateFolderWatcher_Deleted
                    RemoveHandler IntermediateFolderWatcher.Renamed, AddressOf IntermediateFolderWatcher_Renamed
                    RemoveHandler IntermediateFolderWatcher.Created, AddressOf IntermediateFolderWatcher_Created
                    RemoveHandler IntermediateFolderWatcher.Error, AddressOf IntermediateFolderWatcher_Error
                Catch outer As Exception
                End Try
                IntermediateFolderWatcher = Nothing
            End If
        Catch outer As Exception
        End Try

        Try
            If My.Computer.FileSystem.DirectoryExists(Config.UncReturn) = False Then
                ' ValidateConnection runs on a separate thread, so the next existence check can
                ' still fail on this pass. In that case no watcher exists until the next permitted
                ' rebuild, and AddMissedReceiveFiles is the only thing that registers files.
                ValidateConnection()
            End If
            If My.Computer.FileSystem.DirectoryExists(Config.UncReturn) Then
                IntermediateFolderWatcher = New System.IO.FileSystemWatcher(Config.UncReturn)
                AddHandler IntermediateFolderWatcher.Changed, AddressOf IntermediateFolderWatcher_Changed
                AddHandler IntermediateFolderWatcher.Deleted, AddressOf IntermediateFolderWatcher_Deleted
                AddHandler IntermediateFolderWatcher.Renamed, AddressOf IntermediateFolderWatcher_Renamed
                AddHandler IntermediateFolderWatcher.Created, AddressOf IntermediateFolderWatcher_Created
                AddHandler IntermediateFolderWatcher.Error, AddressOf IntermediateFolderWatcher_Error
                ' Events start only after every handler has been attached.
                IntermediateFolderWatcher.EnableRaisingEvents = True
            End If
        Catch outer As Exception
        End Try

    End Sub
    ''' <summary>
    ''' A file being written raises repeated Changed events; each one reaches
    ''' AddToLastReceivedFiles, which restarts the timer only if the size grew.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ProcessChangedFile(e)
    End Sub

    Private Sub IntermediateFolderWatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ProcessChangedFile(e)
    End Sub

    ''' <summary>
    ''' Watcher errors are only logged; files left in the folder are still picked up by the
    ''' 30-second rescan in AddMissedReceiveFiles.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Error(ByVal sender As Object, ByVal e As System.IO.ErrorEventArgs)
        AddLogEntry("Intermediate folder error: " & e.GetException.Message)
    End Sub

    ''' <summary>
    ''' Deletions are not tracked; a pending file that disappears is reported as "Designated file
    ''' not found" when its turn comes.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

    End Sub

    ''' <summary>
    ''' For a rename, FullPath holds the new name, so the file is tracked under the name it ends up
    ''' with.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
        ProcessChangedFile(e)
    End Sub


    ''' <summary>
    ''' The worker thread starts as soon as the base class has been built, so WorkSub can run before
    ''' any call to Open.
    ''' </summary>
    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        WorkThread = New Thread(AddressOf WorkSub)
        WorkThread.Start()
    End Sub

    Private Sub LogClose(ByVal inString As String)
    End Sub

    ''' <summary>
    ''' Status and auto-queue are always shut down, but the watcher is disposed only when the port
    ''' is aborting; otherwise it stays alive and can keep recording files.
    ''' </summary>
    Public Overrides Sub Close()
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        AutoQueueDecomission()
        Try
            If stAborting AndAlso IntermediateFolderWatcher IsNot Nothing Then
                IntermediateFolderWatcher.EnableRaisingEvents = False
                IntermediateFolderWatcher.Dispose()
                IntermediateFolderWatcher = Nothing
            End If
        Catch outer As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Runs until stAborting is set, waking once a second. The 30-second branch sets the status to
    ''' Opening until the first ValidateConnection2 pass completes, then to Idle or Closed depending
    ''' on whether Config.UncTarget is reachable. The watcher rebuild, the rescan and the processing
    ''' of pending files all happen only when auto return is on, the return folder differs from the
    ''' target folder and the return folder exists.
    ''' </summary>
    Private Sub WorkSub()
        Thread.CurrentThread.Name = "Port_" & Config.Name
        ' DateTime.MinValue forces both timed checks to run on the first iteration.
        Dim lastPortOpenCheck As DateTime = DateTime.MinValue
        Dim lastFileReviewCheck As DateTime = DateTime.MinValue   ' Last check for files in the intermediate folder

        Do While stAborting = False
            Try
                If lastPortOpenCheck.AddSeconds(30) < Now Then
                    lastPortOpenCheck = Now
                    If stPortEnabled = True Then

                        If stInitialized = False Then
                            UpdateStatusFile(PortStates.Opening, "", 0, 0)
                            ' Not enough time has transpired since initialization to check port state - default to opening

                        ElseIf My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = True Then
                            UpdateStatusFile(PortStates.Idle, "", 0, 0)

                        Else
                            UpdateStatusFile(PortStates.Closed, "", 0, 0)
                        End If

                        If Config.UncAutoReturn = True AndAlso _
                            Config.UncTarget <> Config.UncReturn AndAlso _
                            My.Computer.FileSystem.DirectoryExists(Config.UncReturn) = True Then
                            Try
                                ReinitializeFolderWatch()
                                ' The rescan runs right after the rebuild, so files that arrived
                                ' while no watcher existed are still registered.
                                AddMissedReceiveFiles()

                            Catch outer As Exception
                            End Try
                        End If
                    Else
                        UpdateStatusFile(PortStates.Closed, "", 0, 0)
                    End If
                End If
            Catch outer As Exception
            End Try

            Try
                ' lastFileReviewCheck is updated even when the conditions fail, so this check runs
                ' at most every 5 seconds. Together with the 1-second sleep, a settled file waits
                ' up to roughly 6 seconds after its timeout ends.
                If lastFileReviewCheck.AddSeconds(5) < Now Then
                    If Config.UncAutoReturn = True AndAlso _
                        Config.UncTarget <> Config.UncReturn AndAlso _
                        My.Computer.FileSystem.DirectoryExists(Config.UncReturn) = True Then
                        ProcessLastReceivedFiles()
                    End If
                    lastFileReviewCheck = Now
                End If
            Catch outer As Exception
            End Try

            ' WorkBarcode runs on every iteration, outside both timed checks.
            WorkBarcode()
            System.Threading.Thread.Sleep(1000)
        Loop
        ' Close runs on this thread once the loop exits because stAborting became True.
        Close()
    End Sub

    ''' <summary>
    ''' Copies one file named in inParams from Config.UncReturn to the receive location. Any
    ''' directory part of inParams is dropped and the name is looked up directly under UncReturn, so
    ''' "SUB\O100.NC" is read from UncReturn &amp; "\O100.NC". The file is copied rather than moved,
    ''' so the source stays in the return folder. The base Receive receives only inParams, with the
    ''' other arguments blank.
    ''' </summary>
    Protected Overrides Sub Receive(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional ByVal inNewFilename As String = "")
        MyBase.Receive(inParams, "", "", "")
        Try
            Dim fileNameAndPath As String = inParams

            While fileNameAndPath.Contains("\")
                fileNameAndPath = fileNameAndPath.Substring(1)
            End While

            Dim sourceFile As String = Config.UncReturn
            If sourceFile.EndsWith("\") = False Then
                sourceFile = sourceFile & "\"
            End If
            sourceFile = sourceFile & fileNameAndPath

            Dim targetFile As String = fileNameAndPath
            ' A Nothing new name is treated as no new name.
            If inNewFilename Is Nothing Then
                inNewFilename = ""
            End If
            If inNewFilename.Length > 0 Then
                ' targetFile has no backslash left, so LastIndexOf returns -1 and the prefix is
                ' empty. inNewFilename therefore replaces the whole name: with inNewFilename
                ' "P7.NC", "O100.NC" becomes "P7.NC".
                targetFile = targetFile.Substring(0, targetFile.LastIndexOf("\") + 1) & inNewFilename
            End If

            ' The caller's destination goes to ValidateRxFilename here, unlike the blank one given
            ' to the base class.
            ValidateRxFilename(targetFile, True, True, inDestination)
            My.Computer.FileSystem.CopyFile(sourceFile, targetFile)
            AddLogEntry("UNC file received: " & targetFile)

            ' A name supplied by the caller takes priority, so ApplyCmtFilename runs only when no
            ' new name was given.
            If inNewFilename.Length < 1 Then
                ApplyCmtFilename(targetFile)
            End If
            RaiseRxEvent(targetFile)
        Catch outer As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Backslash, slash and colon all count as separators, and the trimmed text after the last one
    ''' is kept: " A\B/C:O100.NC " gives "O100.NC". A bare "." or ".." becomes empty, so it can
    ''' never be used as a folder reference; the program-name callers skip renaming when the result
    ''' is empty.
    ''' </summary>
    Private Shared Function StripDirectory(ByVal inName As String) As String
        ' Reduce a name to its final file name component
        Dim work As String = inName.Trim
        Dim idx As Integer = work.LastIndexOfAny(New Char() {"\"c, "/"c, ":"c})
        If idx >= 0 Then
            work = work.Substring(idx + 1).Trim
        End If
        If work = "." OrElse work = ".." Then
            work = ""
        End If
        Return work
    End Function

    ''' <summary>
    ''' Acts only when CmtUseNameUNC is on and the two characters before the last character of the
    ''' path are "PB", as in "O100.PBG". The new name is the ASCII text from byte offset 16 * 5 (80)
    ''' up to the first zero byte or the end of the file, trimmed and passed through StripDirectory.
    ''' The file is renamed in place and inFullFilePath updated. Failures, including files too short
    ''' to reach that offset, are logged and leave the path unchanged.
    ''' </summary>
    Private Sub ApplyCmtFilename(ByRef inFullFilePath As String)
        ' Rename the received Mazatrol file using the name stored in its header
        Try

            If Config.CmtUseNameUNC = False Then
                Exit Sub
            End If

            If inFullFilePath.Substring(inFullFilePath.Length - 3, 2).ToUpper <> "PB" Then
                Exit Sub
            End If

            Dim cmtSource() As Byte = My.Computer.FileSystem.ReadAllBytes(inFullFilePath)
            Dim length As Integer = 1

            ' length starts at 1 to cover byte 80 itself, and the loop counts the non-zero bytes
            ' that follow. If bytes 80 to 83 are non-zero and byte 84 is zero, length ends at 4
            ' and bytes 80 to 83 are copied.
            For i = 16 * 5 + 1 To cmtSource.Length - 1
                If cmtSource(i) = 0 Then
                    Exit For
                End If
                length += 1
            Next

            Dim cmtData(length - 1) As Byte
            For i = 0 To cmtData.Length - 1
                cmtData(i) = cmtSource(16 * 5 + i)
            Next
            Dim commName As String = StripDirectory(System.Text.Encoding.ASCII.GetString(cmtData).Trim())
            Dim renamedTarget As String = inFullFilePath.Substring(0, inFullFilePath.LastIndexOf("\") + 1) & commName
            ' Both flags are False here, unlike the True, True used for received files. RenameFile
            ' takes only the bare new name and keeps the file in its folder.
            ValidateRxFilename(renamedTarget, False, False, "")
            My.Computer.FileSystem.RenameFile(inFullFilePath, commName)
            AddLogEntry("UNC file renamed to: " & renamedTarget)

            inFullFilePath = renamedTarget
        Catch outer As Exception
            AddLogEntry("UNC file unable to be renamed for Mazatrol: " & outer.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the queued items to Config.UncTarget in queue order. It waits 500 ms, returns if the
    ''' queue is empty, starts a connection check and purges the configured extensions from the
    ''' target folder. For each item it picks the target name, deletes any existing file with that
    ''' name, writes the file and reports the outcome to Queue.Advance. A failed item does not stop
    ''' the loop.
    ''' </summary>
    Protected Overrides Sub QueueChanged2()
        Try
            Thread.Sleep(500)
            If Queue.Items Is Nothing Then
                Exit Sub
            End If
            If Queue.Items.Length < 1 Then
                Exit Sub
            End If
            ValidateConnection()

            ' Delete any unnecessary files first
            Try
                Dim purgeExtensions() As String = Config.UncFilesToPurgeExtensions
                If purgeExtensions IsNot Nothing Then
                    For cntr = 0 To purgeExtensions.Length - 1
                        ' Only entries that start with a dot are used after trimming: "NC" is
                        ' ignored, while ".NC" deletes every top-level "*.NC" file in the target
                        ' folder.
                        purgeExtensions(cntr) = purgeExtensions(cntr).Trim
                        If purgeExtensions(cntr).StartsWith(".") Then
                            Dim fileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(Config.UncTarget, FileIO.SearchOption.SearchTopLevelOnly, "*" & purgeExtensions(cntr))
                            For Each elem In fileList
                                Try
                                    My.Computer.FileSystem.DeleteFile(elem)
                                Catch outer As Exception
                                End Try
                            Next
                        End If
                    Next
                End If
            Catch outer As Exception
            End Try

            ' Queue.Items is read again on every pass, and each pass handles only item 0.
            While Queue.Items IsNot Nothing AndAlso Queue.Items.Length > 0
                Dim success As Boolean = True
                Dim fn As String = Queue.Items(0).FileName
                ' With no TargetLocation, or one that is empty or contains a backslash, the queued
                ' name is used after removing any auto-queue timestamp and applying
                ' AdjustSendFilename. A non-empty TargetLocation without a backslash is used as
                ' the final name exactly as given, without the rename template.
                If Queue.Items(0).TargetLocation Is Nothing Then
                    If fn.ToUpper.EndsWith(".AUTOQUEUE") Then
                        ' Remove timestamp from auto queued file
                        While fn.EndsWith("(") = False
                            fn = fn.Substring(0, fn.Length - 1)
                        End While
                        fn = fn.Substring(0, fn.Length - 1)
                    End If
                    AdjustSendFilename(fn)
                ElseIf Queue.Items(0).TargetLocation <> "" And Queue.Items(0).TargetLocation.Contains("\") = False Then
                    ' Final target file name provided
                    fn = Queue.Items(0).TargetLocation
                Else
                    If fn.ToUpper.EndsWith(".AUTOQUEUE") Then
                        ' Remove timestamp from auto queued file
                        While fn.EndsWith("(") = False
                            fn = fn.Substring(0, fn.Length - 1)
                        End While
                        fn = fn.Substring(0, fn.Length - 1)
                    End If
                    AdjustSendFilename(fn)
                End If

                Try
                    ' Special handling for UNC ports - always delete previous file before adding replacement
                    If My.Computer.FileSystem.FileExists(Config.UncTarget & "\" & fn) Then
                        My.Computer.FileSystem.DeleteFile(Config.UncTarget & "\" & fn)
                    End If
                Catch outer As Exception
                    AddLogEntry("Unable to delete existing file (""" & Queue.Items(0).FullPath & """): " & outer.Message)
                End Try

                Try
                    AddLogEntry("About to transfer file """ & Queue.Items(0).FullPath & """ to """ & Config.UncTarget & "\" & fn & """")

                    Dim isBinaryFile As Boolean = False
                    Dim binaryExtensions() As String = Config.BinaryFileExtensions
                    If binaryExtensions IsNot Nothing Then
                        ' Extensions are compared as trimmed, case-insensitive suffixes, so ".MIN"
                        ' matches "O100.min".
                        For Each itm In binaryExtensions
                            If fn.ToUpper.EndsWith(itm.Trim.ToUpper) Then
                                isBinaryFile = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Binary files are copied byte for byte with overwrite. Text files are read,
                    ' optionally transformed and rewritten as ASCII, which turns characters
                    ' outside ASCII into "?". In both cases %HOLDING% in the queued path is
                    ' expanded to ServerInfo.ServerRoot & "SHARED\HOLDING".
                    If isBinaryFile = True Then
                        ' Send as binary
                        My.Computer.FileSystem.CopyFile(Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING"), Config.UncTarget & "\" & fn, True)
                    Else
                        ' Send as text
                        Dim fileData As String = My.Computer.FileSystem.ReadAllText(Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING"))
                        If SendRequiresProcessing() = True Then
                            ProcessSendData(fileData)
                        End If
                        ' Append False replaces any existing content of the target file.
                        My.Computer.FileSystem.WriteAllText(Config.UncTarget & "\" & fn, fileData, False, System.Text.Encoding.ASCII)

                    End If

                    AddLogEntry("File transferred to: " & Config.UncTarget & "\" & fn)
                Catch outer As Exception
                    AddLogEntry("Unable to send file (""" & Queue.Items(0).FullPath & """): " & outer.Message)
                    success = False
                End Try
                ' Queue.Advance receives False only when reading or writing the file threw, and
                ' the 100 ms pause spaces consecutive sends.
                Queue.Advance(success)
                Thread.Sleep(100)
            End While
        Catch outer As Exception
            AddLogEntry("Unable to send file: " & outer.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as any send transformation is configured: a leader, a trailer, a skip
    ''' rule, suppression of blank lines, character substitution, forced upper case or mask
    ''' characters. Only when none is set is the text written without calling ProcessSendData.
    ''' </summary>
    Private Function SendRequiresProcessing() As Boolean
        If Config.Leader(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.Trailer(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.SkipAllDataAfter(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.SkipDataStartingWith(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.SkipDataUpToAndIncluding(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.SkipLinesThatContain(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.SkipLinesThatStartWith(True).Length > 0 Then
            SendRequiresProcessing = True
        ElseIf Config.SendBlankLines = False Then
            SendRequiresProcessing = True
        ElseIf Config.SendCharacterSubstitution Is Nothing = False Then
            SendRequiresProcessing = True
        ElseIf Config.SendForceUpperCase = True Then
            SendRequiresProcessing = True
        ElseIf Config.SendMaskCharacters Is Nothing = False AndAlso Config.SendMaskCharacters.Length > 0 Then
            SendRequiresProcessing = True
        Else
            SendRequiresProcessing = False
        End If
    End Function


    Private Sub ProcessSendData(ByRef inData As String)


    End Sub

    ''' <summary>
    ''' Rewrites the outgoing name from the SendRenameBeforeSending template, which is upper-cased
    ''' and trimmed. An empty template, or one containing %CUSTOM%, leaves the name alone. Otherwise
    ''' %FILENAME% becomes the part before the last dot and %EXT% the part after it, both
    ''' upper-cased: template "O%FILENAME%.MIN" turns "part1.nc" into "OPART1.MIN". A name without a
    ''' dot keeps its original case as %FILENAME% and gives an empty %EXT%.
    ''' </summary>
    Private Sub AdjustSendFilename(ByRef inFilename As String)
        Dim sourceFilename As String
        sourceFilename = inFilename

        Dim workData As String = Config.SendRenameBeforeSending.ToUpper.Trim
        If workData.Contains("%CUSTOM%") Then
        ElseIf workData = "" Then
        Else
            Dim sLongFn As String = sourceFilename
            Dim sExt As String = ""
            If sourceFilename.Contains(".") = True Then
                sLongFn = sourceFilename.Substring(0, sourceFilename.LastIndexOf(".")).ToUpper
                If sourceFilename.EndsWith(".") = False Then
                    sExt = sourceFilename.Substring(sourceFilename.LastIndexOf(".") + 1).ToUpper
                End If
            End If

            inFilename = workData
            If inFilename.Contains("%FILENAME%") = True Then
                inFilename = inFilename.Replace("%FILENAME%", sLongFn)
            End If
            If inFilename.Contains("%EXT%") = True Then
                inFilename = inFilename.Replace("%EXT%", sExt)
            End If

            AddLogEntry("Target name adjusted from: " & sourceFilename & "     to: " & inFilename)
        End If
    End Sub

    ''' <summary>
    ''' Returns immediately; the check itself runs on a new thread in ValidateConnection2, and no
    ''' thread is started while the flag shows one already running.
    ''' </summary>
    Protected Sub ValidateConnection()
        ' Determine whether or not the connection to this UNC folder is open
        If stValidateConnection2Active = True Then
            Exit Sub
        End If
        Dim validateThread As New Thread(AddressOf ValidateConnection2)
        validateThread.Start()
    End Sub

    ''' <summary>
    ''' Drops embedded quotes and doubles trailing backslashes, so that under the usual Windows
    ''' argument parsing the closing quote is not read as escaped. The value X\SHARE\ becomes the
    ''' quoted argument "X\SHARE\\", and an empty value becomes "", an explicit empty argument.
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal inValue As String) As String
        ' Wrap a value as a single quoted command line argument
        Dim work As String = inValue.Replace("""", "")
        Dim trailing As Integer = work.Length - work.TrimEnd("\"c).Length
        work = work & New String("\"c, trailing)
        Return """" & work & """"
    End Function

    ''' <summary>
    ''' Only reports Idle when the target folder is already reachable. Otherwise, when a username is
    ''' configured on a Windows NT platform, it runs "net use" on the target with the saved username
    ''' and password, or an empty quoted password, and waits for it to exit. Then it calls
    ''' InitializeNet if the folder is still missing, or reports Idle and enables the port.
    ''' stInitialized is set in every case, which moves WorkSub and Open past the Opening state, and
    ''' the running flag is cleared.
    ''' </summary>
    Private Sub ValidateConnection2()
        Try
            stValidateConnection2Active = True
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
                ' Exit Try skips to the lines after the Try block, so initialization is still
                ' marked done and the flag cleared.
                Exit Try
            End If
            If Config.UncUsername.Length > 0 AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                If Config.UncPassword.Trim = "" Then
                    AddLogEntry("Reinitializing connection with UNC folder """ & Config.UncTarget & """ using saved username: """ & Config.UncUsername & """ and no password")
                Else
                    AddLogEntry("Reinitializing connection with UNC folder """ & Config.UncTarget & """ using saved username: """ & Config.UncUsername & """ and saved password")
                End If

                Dim cmdProcess As New Process
                cmdProcess.StartInfo.FileName = "net"

                Dim targetString As String = Config.UncTarget
                ' The trailing backslash is removed before quoting, so a target of X\SHARE\ is
                ' passed as X\SHARE.
                If targetString.EndsWith("\") = True Then
                    targetString = targetString.Substring(0, targetString.Length - 1)
                End If
                If Config.UncPassword.Trim = "" Then
                    cmdProcess.StartInfo.Arguments = "use " & QuoteArgument(targetString) & " /USER:" & QuoteArgument(Config.UncUsername) & " " & QuoteArgument("")
                Else
                    cmdProcess.StartInfo.Arguments = "use " & QuoteArgument(targetString) & " /USER:" & QuoteArgument(Config.UncUsername) & " " & QuoteArgument(Config.UncPassword)
                End If
                cmdProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                cmdProcess.Start()
                cmdProcess.WaitForExit()
                Try
                    cmdProcess.StandardOutput.ReadToEnd()
                Catch outer As Exception
                End Try
            End If
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then
                InitializeNet()
            Else
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
                stPortEnabled = True
            End If
        Catch outer As Exception
            AddLogEntry("Unable to connect UNC: " & outer.Message)
        End Try
        stInitialized = True
        stValidateConnection2Active = False
    End Sub

    ''' <summary>
    ''' Reloads the configuration and starts a connection check on its own thread, then sets the
    ''' status from what is known at this moment. The status is Opening until a check has finished,
    ''' Idle if the target folder exists and Closed otherwise. Because the check is asynchronous,
    ''' this call can report Opening, and WorkSub updates the status on a later 30-second pass. The
    ''' auto queue is started last.
    ''' </summary>
    Public Overrides Sub Open()
        Config.Reload()
        ValidateConnection()
        Try
            If stInitialized = False Then
                UpdateStatusFile(PortStates.Opening, "", 0, 0)
            ElseIf My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = True Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                LogClose("D - Manual Open")
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If
        Catch outer As Exception
            LogClose("E - Manual Open Exception: " & outer.Message)
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
        End Try
        AutoQueueInitialize()
    End Sub

    ''' <summary>
    ''' Only re-evaluates the status from whether the target folder exists; it does not reconnect or
    ''' touch pending received files.
    ''' </summary>
    Public Overrides Sub Reset()
        Try
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = True Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                LogClose("F - Reset")
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If
        Catch outer As Exception
            LogClose("F - Reset Exception: " & outer.Message)
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
        End Try
    End Sub

    Public Overrides ReadOnly Property Type() As EvdeVan.ConfigFunctions.PortTypes
        Get
            Type = EvdeVan.ConfigFunctions.PortTypes.Unc
        End Get
    End Property

    ''' <summary>
    ''' Reloads settings only; the watcher keeps watching the folder it was built for until its next
    ''' rebuild.
    ''' </summary>
    Public Overrides Sub ReloadConfig()
        Config.Reload()
    End Sub

    ''' <summary>
    ''' This port type has no terminal mode: Terminal returns False and TerminalEnd does nothing.
    ''' </summary>
    Public Overrides Function Terminal() As Boolean
        Terminal = False
    End Function

    Public Overrides Sub TerminalEnd()
    End Sub

End Class
