' Moves files between a shared UNC folder (Config.UncTarget) and this port's local side. The
' constructor starts a work thread that runs WorkSub about once a second. Each pass reopens or
' closes the port when the folder appears or disappears, flushes old files, handles received
' files, refreshes the folder watcher and calls WorkBarcode. Watcher Created and Changed events
' feed AddToLastReceivedFiles under RxListSL, and ProcessLastReceivedFiles later moves files that
' have been quiet long enough, either one at a time or as a group into a timestamped subfolder.
' QueueChanged2 writes queued files into the UNC folder and records them in stLastSentFiles, so
' the watcher events those writes cause are ignored for about a minute.
Imports System.Threading
Imports EvdeVan.ConfigFunctions
Partial Friend Class PortUncIntermediateThreaded
    Inherits Port
    ''' <summary>
    ''' Watches Config.UncTarget. ReinitializeFolderWatch attaches its handlers with AddHandler, and
    ''' removes them before the watcher is replaced. Close and WorkSub also shut it down.
    ''' </summary>
    Protected WithEvents IntermediateFolderWatcher As System.IO.FileSystemWatcher
    ''' <summary>
    ''' Lock object for stLastReceivedFiles. Watcher callbacks append to that list while the work
    ''' thread reads and shrinks it in ProcessLastReceivedFiles.
    ''' </summary>
    Private RxListSL As New Object
    Private cfgUncAllowSubDirs As Boolean
    ''' <summary>
    ''' Paths this port wrote into the UNC folder. The field is Nothing when empty.
    ''' CleanupLastSentFiles drops entries older than one minute before each add or lookup.
    ''' </summary>
    Private stLastSentFiles() As LastSentFileStruct = Nothing
    ''' <summary>
    ''' ValidateConnection sets this to True when the UNC folder becomes reachable after a
    ''' reconnect. That makes the next ReinitializeFolderWatch call rebuild the watcher inside its
    ''' 60-minute window. A successful rebuild clears it again.
    ''' </summary>
    Private stFolderWatchNeedsReinitialization As Boolean = False
    ''' <summary>
    ''' Files seen by the watcher and not yet handled. The field is Nothing when empty and grows one
    ''' slot per new path. It is read, compacted and cleared only inside SyncLock RxListSL.
    ''' </summary>
    Private stLastReceivedFiles() As LastReceivedFileStruct = Nothing
    ''' <summary>
    ''' Time is stamped when the entry is created and never refreshed, so an entry lives about one
    ''' minute. Purge is a scratch flag that only CleanupLastSentFiles sets.
    ''' </summary>
    Private Structure LastSentFileStruct
        Dim Filename As String
        Dim Time As Date
        Dim Purge As Boolean
        Public Sub New(ByVal inFilename As String)
            Filename = inFilename
            Time = Now
            Purge = False
        End Sub
    End Structure
    ''' <summary>
    ''' Modified is set to Now on every watcher event for the path, not taken from the file. It
    ''' therefore marks the last activity seen, and ProcessLastReceivedFiles measures the quiet
    ''' period from it. MarkedForRemoval is a scratch flag for the single-file compaction pass.
    ''' </summary>
    Private Structure LastReceivedFileStruct
        Dim Filename As String
        Dim Modified As Date
        Dim Size As Long
        Dim MarkedForRemoval As Boolean
        Public Sub New(ByVal inFilename As String, ByVal inSize As Long)
            Filename = inFilename
            Size = inSize
            Modified = Now
            MarkedForRemoval = False
        End Sub
    End Structure
    ''' <summary>
    ''' Records or refreshes a watched path. Each repeat event for the same path pushes its Modified
    ''' time forward, which restarts the quiet-period wait. With ReceiveTimeout 5 and events at
    ''' 10:00:00 and 10:00:03, the file becomes eligible only after 10:00:08.
    ''' </summary>
    Private Sub AddToLastReceivedFiles(ByVal inFilePath As String, ByVal inFileSize As Long)
        Try
            ' Paths this port just sent are dropped, so its own writes are not picked up again as
            ' receives. The check runs outside the lock, and any exception from it is ignored so
            ' the path is still recorded.
            If IsInLastSentFiles(inFilePath) Then Exit Sub
        Catch ex As Exception
        End Try
        SyncLock RxListSL
            '''''''''''''''' Try ''''''
            Try
                '''''' If this is the first item added to the list then start the list and exit sub
                If stLastReceivedFiles Is Nothing Then
                    ' The first entry creates a one-element array. Elsewhere in the class, Nothing
                    ' stands for an empty list.
                    ReDim stLastReceivedFiles(0)
                    stLastReceivedFiles(0) = New LastReceivedFileStruct(inFilePath, inFileSize)
                    Exit Sub
                End If

                '''''' If this file already exists in the last received files updates its modified date and exit sub
                For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                    ' The match ignores case, so "\\S\IN\A.NC" and "\\s\in\a.nc" share one entry.
                    If stLastReceivedFiles(loop1).Filename.ToUpper = inFilePath.ToUpper Then
                        stLastReceivedFiles(loop1).Modified = Now
                        ' Size only ever grows. A later event reporting 0 (ProcessChangedFile's
                        ' fallback when GetFileInfo fails) does not overwrite a real size already
                        ' stored.
                        If inFileSize > stLastReceivedFiles(loop1).Size Then stLastReceivedFiles(loop1).Size = inFileSize
                        Exit Sub
                    End If
                Next

                '''''' This file does not exist in the last received files list, so we need to add it
                ReDim Preserve stLastReceivedFiles(stLastReceivedFiles.Length)
                stLastReceivedFiles(stLastReceivedFiles.Length - 1) = New LastReceivedFileStruct(inFilePath, inFileSize)
                '''''''''''''''' Catch <Exception> Ex ''''''
            Catch ex As Exception
                '''''''''''''''' End Try ''''''
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Runs on the work thread only while the port is Idle. In single mode, each entry quiet for
    ''' ReceiveTimeout seconds is handled on its own. In group mode (ReceiveGroupUNCFiles), nothing
    ''' happens until every entry is quiet; then the oldest entry leads and the rest follow into one
    ''' folder.
    ''' </summary>
    Private Sub ProcessLastReceivedFiles()
        ' Skips taking the lock when nothing is pending.
        If Not stLastReceivedFiles Is Nothing Then
            SyncLock RxListSL
                '''''''''''''''' Try ''''''
                Try
                    ''''''''''''''''''''''''''''' If not configured to operate as a file group then handle in UNC backwards compatible mode '''''''''''''''''
                    If Not Config.ReceiveGroupUNCFiles Then
                        '''''' Single file handling - Begin scanning to see if there are any files that need processing (have aged enough) ''''''
                        For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                            ' An entry is due once Modified plus ReceiveTimeout lies in the past.
                            ' With a timeout of 10 and a last event at 12:00:00, it is handled on
                            ' the first pass after 12:00:10. Passes come roughly a second apart.
                            If stLastReceivedFiles(loop1).Modified.AddSeconds(Config.ReceiveTimeout) < Now Then
                                ProcessLastReceivedFilesSingle(stLastReceivedFiles(loop1).Filename)
                                ' Entries are flagged rather than removed, so the loop's indexes
                                ' stay valid. The compaction below removes them.
                                stLastReceivedFiles(loop1).MarkedForRemoval = True
                            End If
                        Next
                        '''''' See how many files might be left over (have not aged enough to be processed yet) ''''''
                        Dim cntLeftovers As Integer = 0
                        For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                            If Not stLastReceivedFiles(loop1).MarkedForRemoval Then cntLeftovers = cntLeftovers + 1
                        Next
                        ' Every entry was handled, so the list returns to Nothing and the next
                        ' event starts a fresh array.
                        If cntLeftovers < 1 Then
                            stLastReceivedFiles = Nothing
                        Else
                            ' No entry was due, so the array is left untouched.
                            If cntLeftovers = stLastReceivedFiles.Length Then
                                '''''' No files to remove, so no further processing to perform ''''''
                            Else
                                '''''' At least one file is being flagged for removal ''''''
                                Dim stRemainingFiles(cntLeftovers - 1) As LastReceivedFileStruct
                                Dim cntWrite As Integer = 0
                                For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                                    If Not stLastReceivedFiles(loop1).MarkedForRemoval Then
                                        stRemainingFiles(cntWrite) = stLastReceivedFiles(loop1)
                                        cntWrite = cntWrite + 1
                                    End If
                                Next
                                stLastReceivedFiles = stRemainingFiles
                            End If
                        End If
                    Else
                        ' gFirstModified starts at Now, so any recorded entry is older and wins
                        ' the first comparison.
                        Dim gFirstFile As String = ""
                        Dim gFirstModified As Date = Now
                        For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                            ' A single entry still inside its timeout holds back the whole group.
                            ' With timeout 10 and entries last touched at 12:00:00 and 12:00:08,
                            ' nothing happens until after 12:00:18.
                            If stLastReceivedFiles(loop1).Modified.AddSeconds(Config.ReceiveTimeout) > Now Then
                                Exit Sub
                            End If
                            ' A strict less-than picks the oldest entry. On a tie, the lower index
                            ' keeps the lead.
                            If stLastReceivedFiles(loop1).Modified < gFirstModified Then
                                gFirstModified = stLastReceivedFiles(loop1).Modified
                                gFirstFile = stLastReceivedFiles(loop1).Filename
                            End If
                        Next 'loop1
                        ' Before grouping, entries whose name ends in UncExtensionToDelete are
                        ' deleted from disk and dropped from the list. delindex advances only when
                        ' the entry stays, because RemoveFromLastReceivedFiles shifts later
                        ' entries down into the same index. For [a.TMP, b.NC, c.TMP] with ".TMP":
                        ' a goes, b is kept at index 0, then c goes, leaving [b.NC].
                        If Config.UncExtensionToDelete.Length > 0 Then
                            Dim delindex As Integer = 0
Start:
                            If delindex < stLastReceivedFiles.Length Then
                                If stLastReceivedFiles(delindex).Filename.ToUpper.EndsWith(Config.UncExtensionToDelete.ToUpper) Then
                                    ' Up to ten delete attempts, 5 ms apart. The entry is removed
                                    ' from the list whether or not an attempt succeeded.
                                    For rc As Integer = 0 To 9
                                        Try
                                            My.Computer.FileSystem.DeleteFile(stLastReceivedFiles(delindex).Filename)
                                            AddLogEntry("UNC file auto deleted: " & stLastReceivedFiles(delindex).Filename)
                                            Exit For
                                        Catch ex As Exception
                                        End Try
                                        Thread.Sleep(5)
                                    Next rc
                                    RemoveFromLastReceivedFiles(delindex)
                                    ' Every entry had the delete extension, so nothing is left to
                                    ' move.
                                    If stLastReceivedFiles Is Nothing Then Exit Sub
                                    ' When the first file goes, the earliest remaining entry
                                    ' becomes the first file.
                                    If gFirstFile.ToUpper.EndsWith(Config.UncExtensionToDelete.ToUpper) Then
                                        gFirstModified = Now
                                        For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                                            If stLastReceivedFiles(loop1).Modified < gFirstModified Then
                                                gFirstFile = stLastReceivedFiles(loop1).Filename
                                                gFirstModified = stLastReceivedFiles(loop1).Modified
                                            End If
                                        Next 'loop1
                                    End If
                                Else
                                    delindex = delindex + 1
                                End If
                                GoTo Start
                            End If
                        End If
                        ' With one entry left, the file is handled like a single file and no
                        ' subfolder is created.
                        If stLastReceivedFiles.Length = 1 Then
                            ProcessLastReceivedFilesSingle(gFirstFile)
                            stLastReceivedFiles = Nothing
                            Exit Sub
                        End If
                        '''''' If we made it here then there is more than 1 message and the first is over the threshold, so we'll process the first and all following files ''''''
                        Dim gTargetFolder As String = ""
                        ' The first iteration handles gFirstFile before the entry loop1 points at;
                        ' every iteration skips gFirstFile so it is not handled twice.
                        For loop1 As Integer = 0 To stLastReceivedFiles.Length - 1
                            If gTargetFolder = "" Then
                                ProcessLastReceivedFilesGroupFirst(gFirstFile, gTargetFolder)
                            End If
                            ' This comparison is case-sensitive, but both sides come from the same
                            ' stored strings.
                            If stLastReceivedFiles(loop1).Filename <> gFirstFile Then
                                ProcessLastReceivedFilesGroupSubsequent(stLastReceivedFiles(loop1).Filename, gTargetFolder)
                            End If
                        Next 'loop1
                        ' The whole list is dropped after the group pass. The per-file methods
                        ' swallow their own exceptions, so a file that fails to move is not tried
                        ' again from this list.
                        stLastReceivedFiles = Nothing
                    End If
                Catch ex As Exception
                    ' Any exception is logged here, and SyncLock releases RxListSL on the way out.
                    AddLogEntry("Exception handled when processing changed file: " & ex.Message)
                End Try
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' Handles one received file in one of three ways: files with the delete extension are removed,
    ''' the configured remote-request file is run as commands, and any other file is moved to the
    ''' path that ValidateRxFilename yields, then optionally renamed. RaiseRxEvent gets the final
    ''' path. All exceptions are swallowed at the bottom.
    ''' </summary>
    Private Sub ProcessLastReceivedFilesSingle(ByVal inFilePath As String)
        Try
            If Not My.Computer.FileSystem.FileExists(inFilePath) Then
                AddLogEntry("Designated file not found: " & inFilePath)
                Exit Sub
            End If
            ' Drops one leading character at a time until no slash of either kind remains, which
            ' leaves the name after the last separator, in upper case. "\\SRV\SHARE\o1234.nc"
            ' becomes "O1234.NC".
            Dim strippedFilename = inFilePath.ToUpper.Trim
            Do While strippedFilename.Contains("\") OrElse strippedFilename.Contains("/")
                strippedFilename = strippedFilename.Substring(1)
            Loop
            ' The configured request name is reduced the same way but only on backslashes, so both
            ' sides compare as bare upper-case names.
            Dim cfgRemoteUNCFileStripped As String = Config.RemoteUNCFile.ToUpper.Trim
            Do While cfgRemoteUNCFileStripped.Contains("\")
                cfgRemoteUNCFileStripped = cfgRemoteUNCFileStripped.Substring(1)
            Loop
            ' This check comes first, so a request file whose name also ends in the delete
            ' extension is deleted, not run.
            If Config.UncExtensionToDelete.Length > 0 AndAlso inFilePath.ToUpper.EndsWith(Config.UncExtensionToDelete.ToUpper) Then
                For rc As Integer = 0 To 9
                    Try
                        My.Computer.FileSystem.DeleteFile(inFilePath)
                        AddLogEntry("UNC file auto deleted: " & inFilePath)
                        Exit For
                    Catch ex As Exception
                    End Try
                    Thread.Sleep(5)
                Next rc
            ElseIf strippedFilename = cfgRemoteUNCFileStripped Then
                AddLogEntry("Remote request file received: " & inFilePath)
                ' The file is deleted before its commands run. The text is split on CR and LF with
                ' empty pieces removed, so "A\r\n\r\nB" runs "A" and then "B".
                Dim rfContent As String = My.Computer.FileSystem.ReadAllText(inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
                If rfContent IsNot Nothing AndAlso rfContent.Length >= 1 Then
                    Dim rfCommands() As String = rfContent.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    For loop1 As Integer = 0 To rfCommands.Length - 1
                        ProcessRemoteCommands(rfCommands(loop1))
                    Next loop1
                End If
            Else
                AddLogEntry("File received at location: " & inFilePath)
                ValidateRxFilename(strippedFilename, True, True, "")
                ' A file already at the destination is replaced rather than kept.
                If My.Computer.FileSystem.FileExists(strippedFilename) Then
                    AddLogEntry("Deleting existing file: " & strippedFilename)
                    My.Computer.FileSystem.DeleteFile(strippedFilename)
                End If
                My.Computer.FileSystem.MoveFile(inFilePath, strippedFilename)
                AddLogEntry("File moved to: " & strippedFilename)
                ' With ReceiveUseCncFilename False, the file may be renamed from a program ID
                ' found near its start. Otherwise ApplyCmtFilename may rename it from its binary
                ' header.
                If Config.ReceiveUseCncFilename = False Then
                    Dim new_filename As String = ""
                    If Config.ProgramIdString1.Length > 0 Then
                        Try
                            Const maxeval As Integer = 512
                            Dim fLengthx As Long = My.Computer.FileSystem.GetFileInfo(strippedFilename).Length
                            Dim fstring As String = ""
                            ' Files under 512 bytes are read whole. Larger files have only their
                            ' first 512 characters read into a NUL-filled buffer, so a short Read
                            ' leaves NUL characters after the text.
                            If fLengthx < 512 Then
                                fstring = My.Computer.FileSystem.ReadAllText(strippedFilename)
                            Else
                                Dim objReader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strippedFilename)
                                Dim readvalue(maxeval - 1) As Char
                                For loop1 As Integer = 0 To maxeval - 1
                                    readvalue(loop1) = Chr(0)
                                Next loop1
                                Dim readvaluelen As Integer = maxeval
                                objReader.Read(readvalue, 0, readvaluelen)
                                objReader.Close()
                                fstring = New String(readvalue)
                            End If
                            ' The text after the first occurrence of ProgramIdString1 is taken.
                            ' ProgramIdString2 is tried only when ProgramIdString1 is absent.
                            If fstring.Contains(Config.ProgramIdString1) Then
                                fstring = fstring.Substring(fstring.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                                ' These loops cut from the end until no CR and then no LF remains,
                                ' which keeps only the rest of the ID's line. With ID "(NAME=",
                                ' the text "(NAME=BRACKET)\r\nG0..." becomes "BRACKET)" here and
                                ' "BRACKET" after the ")" loop below.
                                Do While fstring.Contains(vbCr)
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                                Do While fstring.Contains(vbLf)
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                                If Config.ProgramIdString1.Contains("(") Then
                                    Do While fstring.Contains(")")
                                        fstring = fstring.Substring(0, fstring.Length - 1)
                                    Loop
                                End If
                                Try
                                    ' The name is cut at the first occurrence of
                                    ' ReceiveFilenameTruncateString, for example "O1234_REV" with
                                    ' "_" becomes "O1234".
                                    If Config.ReceiveFilenameTruncateString.Length > 0 AndAlso fstring.Contains(Config.ReceiveFilenameTruncateString) Then
                                        fstring = fstring.Substring(0, fstring.IndexOf(Config.ReceiveFilenameTruncateString))
                                    End If
                                Catch ex As Exception
                                End Try
                                new_filename = fstring
                            ElseIf Config.ProgramIdString2.Length > 0 AndAlso fstring.Contains(Config.ProgramIdString2) Then
                                fstring = fstring.Substring(fstring.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                                Do While fstring.Contains(vbCr)
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                                Do While fstring.Contains(vbLf)
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                                If Config.ProgramIdString2.Contains("(") Then
                                    Do While fstring.Contains(")")
                                        fstring = fstring.Substring(0, fstring.Length - 1)
                                    Loop
                                End If
                                Try
                                    If Config.ReceiveFilenameTruncateString.Length > 0 AndAlso fstring.Contains(Config.ReceiveFilenameTruncateString) Then
                                        fstring = fstring.Substring(0, fstring.IndexOf(Config.ReceiveFilenameTruncateString))
                                    End If
                                Catch ex As Exception
                                End Try
                                new_filename = fstring
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    ' The extracted name goes through ValidateRxFilename before the move. A name
                    ' differing only in case is not moved, and a failed move keeps the earlier
                    ' name for the event.
                    If new_filename.Length > 0 Then
                        ValidateRxFilename(new_filename, True, True, "")
                        If strippedFilename.ToLower <> new_filename.ToLower Then
                            Try
                                AddLogEntry("Moving file to: " & new_filename)
                                My.Computer.FileSystem.MoveFile(strippedFilename, new_filename)
                                AddLogEntry("File moved to: " & new_filename)
                                strippedFilename = new_filename
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    ' Subscribers get the final path, after any rename.
                    RaiseRxEvent(strippedFilename)
                Else
                    ApplyCmtFilename(strippedFilename)
                    RaiseRxEvent(strippedFilename)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Handles the first file of a group. It creates a folder in ReceiveDirectories(0) named after
    ''' the stripped file name plus a timestamp, and returns that folder through outTargetFolder for
    ''' the later files. A receive directory R and file O1234.NC give "R\O1234.NC (yyyy-MM-dd
    ''' HH_mm_ss)". outTargetFolder is Nothing when no folder was made.
    ''' </summary>
    Private Sub ProcessLastReceivedFilesGroupFirst(ByVal inFilePath As String, ByRef outTargetFolder As String)
        Try
            If Not My.Computer.FileSystem.FileExists(inFilePath) Then
                ' The file is gone, so the caller gets no folder.
                outTargetFolder = Nothing
                AddLogEntry("Designated file not found: " & inFilePath)
                Exit Sub
            End If
            Dim strippedFilename = inFilePath.ToUpper.Trim
            Do While strippedFilename.Contains("\") OrElse strippedFilename.Contains("/")
                strippedFilename = strippedFilename.Substring(1)
            Loop
            Dim cfgRemoteUNCFileStripped As String = Config.RemoteUNCFile.ToUpper.Trim
            Do While cfgRemoteUNCFileStripped.Contains("\")
                cfgRemoteUNCFileStripped = cfgRemoteUNCFileStripped.Substring(1)
            Loop
            ' A remote-request file at the head of a group is run and deleted instead of starting
            ' a folder. The Nothing result tells the caller that no folder exists yet.
            If strippedFilename = cfgRemoteUNCFileStripped Then
                AddLogEntry("Remote request file received: " & inFilePath)
                Dim rfContent As String = My.Computer.FileSystem.ReadAllText(inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
                If rfContent IsNot Nothing AndAlso rfContent.Length >= 1 Then
                    Dim rfCommands() As String = rfContent.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    For loop1 As Integer = 0 To rfCommands.Length - 1
                        ProcessRemoteCommands(rfCommands(loop1))
                    Next loop1
                End If
                outTargetFolder = Nothing
                Exit Sub
            End If
            ''''''''''''''' If we made it here then we'll be processing the remaining messages, so need to initialize a directory for them '''''''''''''''
            If Config.ReceiveDirectories(0).EndsWith("\") Then
                ' The timestamp uses underscores because Windows file names cannot contain colons.
                outTargetFolder = Config.ReceiveDirectories(0) & strippedFilename & " (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")"
            Else
                outTargetFolder = Config.ReceiveDirectories(0) & "\" & strippedFilename & " (" & Now.ToString("yyyy-MM-dd HH_mm_ss") & ")"
            End If
            ' The folder is made before ValidateRxFilename receives it as the target location for
            ' this file.
            If Not My.Computer.FileSystem.DirectoryExists(outTargetFolder) Then My.Computer.FileSystem.CreateDirectory(outTargetFolder)
            ValidateRxFilename(strippedFilename, True, True, outTargetFolder)
            If My.Computer.FileSystem.FileExists(strippedFilename) Then
                AddLogEntry("Deleting existing file: " & strippedFilename)
                My.Computer.FileSystem.DeleteFile(strippedFilename)
            End If
            My.Computer.FileSystem.MoveFile(inFilePath, strippedFilename)
            AddLogEntry("File moved to: " & strippedFilename)
            If Config.ReceiveUseCncFilename = False Then
                Dim new_filename As String = ""
                If Config.ProgramIdString1.Length > 0 Then
                    Try
                        Const maxeval As Integer = 512
                        Dim fLengthx As Long = My.Computer.FileSystem.GetFileInfo(strippedFilename).Length
                        Dim fstring As String = ""
                        If fLengthx < 512 Then
                            fstring = My.Computer.FileSystem.ReadAllText(strippedFilename)
                        Else
                            Dim objReader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strippedFilename)
                            Dim readvalue(maxeval - 1) As Char
                            For loop1 As Integer = 0 To maxeval - 1
                                readvalue(loop1) = Chr(0)
                            Next loop1
                            Dim readvaluelen As Integer = maxeval
                            objReader.Read(readvalue, 0, readvaluelen)
                            objReader.Close()
                            fstring = New String(readvalue)
                        End If
                        If fstring.Contains(Config.ProgramIdString1) Then
                            fstring = fstring.Substring(fstring.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                            Do While fstring.Contains(vbCr)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            Do While fstring.Contains(vbLf)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            If Config.ProgramIdString1.Contains("(") Then
                                Do While fstring.Contains(")")
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                            End If
                            Try
                                If Config.ReceiveFilenameTruncateString.Length > 0 AndAlso fstring.Contains(Config.ReceiveFilenameTruncateString) Then
                                    fstring = fstring.Substring(0, fstring.IndexOf(Config.ReceiveFilenameTruncateString))
                                End If
                            Catch ex As Exception
                            End Try
                            new_filename = fstring
                        ElseIf Config.ProgramIdString2.Length > 0 AndAlso fstring.Contains(Config.ProgramIdString2) Then
                            fstring = fstring.Substring(fstring.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                            Do While fstring.Contains(vbCr)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            Do While fstring.Contains(vbLf)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            If Config.ProgramIdString2.Contains("(") Then
                                Do While fstring.Contains(")")
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                            End If
                            Try
                                If Config.ReceiveFilenameTruncateString.Length > 0 AndAlso fstring.Contains(Config.ReceiveFilenameTruncateString) Then
                                    fstring = fstring.Substring(0, fstring.IndexOf(Config.ReceiveFilenameTruncateString))
                                End If
                            Catch ex As Exception
                            End Try
                            new_filename = fstring
                        End If
                    Catch ex As Exception
                    End Try
                End If
                If new_filename.Length > 0 Then
                    ValidateRxFilename(new_filename, True, True, outTargetFolder)
                    If strippedFilename.ToLower <> new_filename.ToLower Then
                        Try
                            AddLogEntry("Moving file to: " & new_filename)
                            My.Computer.FileSystem.MoveFile(strippedFilename, new_filename)
                            AddLogEntry("File moved to: " & new_filename)
                            strippedFilename = new_filename
                        Catch ex As Exception
                        End Try
                    End If
                End If
                RaiseRxEvent(strippedFilename)
            Else
                ApplyCmtFilename(strippedFilename)
                RaiseRxEvent(strippedFilename)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Moves a later file of a group into the folder that ProcessLastReceivedFilesGroupFirst
    ''' created. When inTargetFolder is Nothing, this file starts the group instead, and the ByRef
    ''' parameter hands the new folder back to the caller's loop.
    ''' </summary>
    Private Sub ProcessLastReceivedFilesGroupSubsequent(ByVal inFilePath As String, ByRef inTargetFolder As String)
        Try
            If inTargetFolder Is Nothing Then
                ProcessLastReceivedFilesGroupFirst(inFilePath, inTargetFolder)
                Exit Sub
            End If
            ' A file that vanished is logged and skipped, and the folder stays available for the
            ' rest of the group.
            If Not My.Computer.FileSystem.FileExists(inFilePath) Then
                AddLogEntry("Designated file not found: " & inFilePath)
                Exit Sub
            End If
            Dim strippedFilename = inFilePath.ToUpper.Trim
            Do While strippedFilename.Contains("\") OrElse strippedFilename.Contains("/")
                strippedFilename = strippedFilename.Substring(1)
            Loop
            Dim cfgRemoteUNCFileStripped As String = Config.RemoteUNCFile.ToUpper.Trim
            Do While cfgRemoteUNCFileStripped.Contains("\")
                cfgRemoteUNCFileStripped = cfgRemoteUNCFileStripped.Substring(1)
            Loop
            ' A remote-request file found inside a group is run and deleted, and does not land in
            ' the folder.
            If strippedFilename = cfgRemoteUNCFileStripped Then
                AddLogEntry("Remote request file received: " & inFilePath)
                Dim rfContent As String = My.Computer.FileSystem.ReadAllText(inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
                If rfContent IsNot Nothing AndAlso rfContent.Length >= 1 Then
                    Dim rfCommands() As String = rfContent.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    For loop1 As Integer = 0 To rfCommands.Length - 1
                        ProcessRemoteCommands(rfCommands(loop1))
                    Next loop1
                End If
                Exit Sub
            End If
            ' The group folder is made again if it has disappeared since the first file.
            If Not My.Computer.FileSystem.DirectoryExists(inTargetFolder) Then My.Computer.FileSystem.CreateDirectory(inTargetFolder)
            ValidateRxFilename(strippedFilename, True, True, inTargetFolder)
            If My.Computer.FileSystem.FileExists(strippedFilename) Then
                AddLogEntry("Deleting existing file: " & strippedFilename)
                My.Computer.FileSystem.DeleteFile(strippedFilename)
            End If
            My.Computer.FileSystem.MoveFile(inFilePath, strippedFilename)
            AddLogEntry("File moved to: " & strippedFilename)
            If Config.ReceiveUseCncFilename = False Then
                Dim new_filename As String = ""
                If Config.ProgramIdString1.Length > 0 Then
                    Try
                        Const maxeval As Integer = 512
                        Dim fLengthx As Long = My.Computer.FileSystem.GetFileInfo(strippedFilename).Length
                        Dim fstring As String = ""
                        If fLengthx < 512 Then
                            fstring = My.Computer.FileSystem.ReadAllText(strippedFilename)
                        Else
                            Dim objReader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strippedFilename)
                            Dim readvalue(maxeval - 1) As Char
                            For loop1 As Integer = 0 To maxeval - 1
                                readvalue(loop1) = Chr(0)
                            Next loop1
                            Dim readvaluelen As Integer = maxeval
                            objReader.Read(readvalue, 0, readvaluelen)
                            objReader.Close()
                            fstring = New String(readvalue)
                        End If
                        If fstring.Contains(Config.ProgramIdString1) Then
                            fstring = fstring.Substring(fstring.IndexOf(Config.ProgramIdString1) + Config.ProgramIdString1.Length)
                            Do While fstring.Contains(vbCr)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            Do While fstring.Contains(vbLf)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            If Config.ProgramIdString1.Contains("(") Then
                                Do While fstring.Contains(")")
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                            End If
                            new_filename = fstring
                        ElseIf Config.ProgramIdString2.Length > 0 AndAlso fstring.Contains(Config.ProgramIdString2) Then
                            fstring = fstring.Substring(fstring.IndexOf(Config.ProgramIdString2) + Config.ProgramIdString2.Length)
                            Do While fstring.Contains(vbCr)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            Do While fstring.Contains(vbLf)
                                fstring = fstring.Substring(0, fstring.Length - 1)
                            Loop
                            If Config.ProgramIdString2.Contains("(") Then
                                Do While fstring.Contains(")")
                                    fstring = fstring.Substring(0, fstring.Length - 1)
                                Loop
                            End If
                            new_filename = fstring
                        End If
                    Catch ex As Exception
                    End Try
                End If
                If new_filename.Length > 0 Then
                    ValidateRxFilename(new_filename, True, True, inTargetFolder)
                    If strippedFilename.ToLower <> new_filename.ToLower Then
                        Try
                            AddLogEntry("Moving file to: " & new_filename)
                            My.Computer.FileSystem.MoveFile(strippedFilename, new_filename)
                            AddLogEntry("File moved to: " & new_filename)
                            strippedFilename = new_filename
                        Catch ex As Exception
                        End Try
                    End If
                End If
                RaiseRxEvent(strippedFilename)
            Else
                ApplyCmtFilename(strippedFilename)
                RaiseRxEvent(strippedFilename)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the outgoing name from the SendRenameBeforeSending template. %FILENAME% becomes the
    ''' part before the last dot and %EXT% the part after it, both in upper case. "o1234.nc" with
    ''' "%FILENAME%.TXT" gives "O1234.TXT". An empty template, or one containing %CUSTOM%, leaves
    ''' the name unchanged.
    ''' </summary>
    Private Sub AdjustSendFilename(ByRef inFilename As String)
        Dim inFilenameOrg As String = inFilename
        Dim cfgSendNewName As String = Config.SendRenameBeforeSending.ToUpper.Trim
        ' The template was upper-cased above, so placeholders written in any case still match.
        If cfgSendNewName.Contains("%CUSTOM%") OrElse cfgSendNewName = "" Then Exit Sub
        Dim filenamepart As String = inFilename
        Dim extensionpart As String = ""
        ' A name with no dot keeps its original case in filenamepart and gets an empty extension.
        ' A name ending in a dot also gets an empty extension.
        If inFilename.Contains(".") Then
            filenamepart = inFilename.Substring(0, inFilename.LastIndexOf(".")).ToUpper
            If Not inFilename.EndsWith(".") Then extensionpart = inFilename.Substring(inFilename.LastIndexOf(".") + 1).ToUpper
        End If
        inFilename = cfgSendNewName
        If inFilename.Contains("%FILENAME%") Then inFilename = inFilename.Replace("%FILENAME%", filenamepart)
        If inFilename.Contains("%EXT%") Then inFilename = inFilename.Replace("%EXT%", extensionpart)
        AddLogEntry("Target name adjusted from: " & inFilenameOrg & "     to: " & inFilename)
    End Sub
    ''' <summary>
    ''' Expired entries are purged first, then the path is appended with the current time. An empty
    ''' or Nothing path is ignored.
    ''' </summary>
    Private Sub AddToLastSentFiles(ByVal inFilePath As String)
        If inFilePath Is Nothing OrElse inFilePath = String.Empty Then Exit Sub
        CleanupLastSentFiles()
        '''''''''''''''' If this is the first item added to the list then start the list and exit sub
        If stLastSentFiles Is Nothing Then
            ReDim stLastSentFiles(0)
            stLastSentFiles(0) = New LastSentFileStruct(inFilePath)
            Exit Sub
        End If
        ' CleanupLastSentFiles turns an all-purged list into Nothing, but a zero-length array is
        ' also treated as empty here.
        If stLastSentFiles.Length < 1 Then
            ReDim stLastSentFiles(0)
            stLastSentFiles(0) = New LastSentFileStruct(inFilePath)
            Exit Sub
        End If
        ReDim Preserve stLastSentFiles(stLastSentFiles.Length)
        stLastSentFiles(stLastSentFiles.Length - 1) = New LastSentFileStruct(inFilePath)
    End Sub
    ''' <summary>
    ''' Compares trimmed and case-insensitive, with "/" and "\" alike, so a stored UncTarget &amp;
    ''' "\" &amp; name matches the watcher's FullPath.
    ''' </summary>
    Private Function IsInLastSentFiles(ByVal inFilePath As String) As Boolean
        ' Purging first means a file sent more than a minute ago no longer counts as sent, so
        ' later changes to it are received normally.
        CleanupLastSentFiles()
        '''''''''''''''' Try ''''''
        Try
            If stLastSentFiles Is Nothing Then Return False
            For loop1 As Integer = 0 To stLastSentFiles.Length - 1
                If stLastSentFiles(loop1).Filename.ToUpper.Trim.Replace("/", "\") = inFilePath.ToUpper.Trim.Replace("/", "\") Then Return True
            Next
            '''''' End Try ''''''
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Flags entries older than one minute and compacts the rest in order. An entry stamped
    ''' 10:00:00 is removed by any call after 10:01:00. When every entry expires, the list becomes
    ''' Nothing.
    ''' </summary>
    Private Sub CleanupLastSentFiles()
        If Not stLastSentFiles Is Nothing Then
            Dim PurgeCount As Integer = 0
            For loop1 As Integer = 0 To stLastSentFiles.Length - 1
                If stLastSentFiles(loop1).Time.AddMinutes(1) < Now Then
                    stLastSentFiles(loop1).Purge = True
                    PurgeCount = PurgeCount + 1
                End If
            Next
            ' Nothing expired, so the array stays as it is.
            If PurgeCount = 0 Then
            ElseIf PurgeCount >= stLastSentFiles.Length Then
                stLastSentFiles = Nothing
            Else
                Dim stNewArray(stLastSentFiles.Length - PurgeCount - 1) As LastSentFileStruct
                Dim NewArrayIndex As Integer = 0
                For loop1 As Integer = 0 To stLastSentFiles.Length - 1
                    If stLastSentFiles(loop1).Purge = False Then
                        stNewArray(NewArrayIndex) = stLastSentFiles(loop1)
                        NewArrayIndex = NewArrayIndex + 1
                    End If
                Next
                stLastSentFiles = stNewArray
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes one entry by shifting later entries left and shrinking by one. An index past the end
    ''' is ignored, and removing the only entry leaves Nothing.
    ''' </summary>
    Private Sub RemoveFromLastSentFiles(ByVal inIndex As Integer)
        Try
            If stLastSentFiles Is Nothing Then
                Exit Sub
            End If
            If inIndex >= stLastSentFiles.Length Then
                Exit Sub
            End If
            If inIndex = 0 And stLastSentFiles.Length = 1 Then
                stLastSentFiles = Nothing
            ElseIf inIndex = stLastSentFiles.Length - 1 Then
                ReDim Preserve stLastSentFiles(stLastSentFiles.Length - 2)
            Else
                For loop1 As Integer = inIndex To stLastSentFiles.Length - 2
                    stLastSentFiles(loop1) = stLastSentFiles(loop1 + 1)
                Next
                ReDim Preserve stLastSentFiles(stLastSentFiles.Length - 2)
            End If
        Catch ex As Exception
            AddLogEntry(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same removal for the received list. Its caller in this class, ProcessLastReceivedFiles,
    ''' already holds RxListSL. Indexes after inIndex move down by one, which the delete loop there
    ''' relies on.
    ''' </summary>
    Private Sub RemoveFromLastReceivedFiles(ByVal inIndex As Integer)
        Try
            If stLastReceivedFiles Is Nothing Then
                Exit Sub
            End If
            If inIndex >= stLastReceivedFiles.Length Then
                Exit Sub
            End If
            If inIndex = 0 And stLastReceivedFiles.Length = 1 Then
                stLastReceivedFiles = Nothing
            ElseIf inIndex = stLastReceivedFiles.Length - 1 Then
                ReDim Preserve stLastReceivedFiles(stLastReceivedFiles.Length - 2)
            Else
                For loop1 As Integer = inIndex To stLastReceivedFiles.Length - 2
                    stLastReceivedFiles(loop1) = stLastReceivedFiles(loop1 + 1)
                Next
                ReDim Preserve stLastReceivedFiles(stLastReceivedFiles.Length - 2)
            End If
        Catch ex As Exception
            AddLogEntry(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The work thread starts as soon as the base port is built. It performs the first open on its
    ''' first pass rather than here.
    ''' </summary>
    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        WorkThread = New Thread(AddressOf WorkSub)
        WorkThread.Start()
    End Sub
    ''' <summary>
    ''' Marks the port Closed, stops and disposes the watcher, then calls AutoQueueDecomission.
    ''' WorkSub may reopen the port on its next 30-second check if the port is enabled and the
    ''' folder exists.
    ''' </summary>
    Public Overrides Sub Close()
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        If IntermediateFolderWatcher Is Nothing = False Then
            IntermediateFolderWatcher.EnableRaisingEvents = False
            IntermediateFolderWatcher.Dispose()
            IntermediateFolderWatcher = Nothing
        End If
        AutoQueueDecomission()
    End Sub
    Private Sub WorkSub()
        Thread.CurrentThread.Name = "Port_" & Config.Name
        ' A Date of Nothing is the minimum value, so the first pass runs the open check at once.
        Dim lastCheck As Date = Nothing
        Do While stAborting = False
            Try
                ' Every 30 seconds the port is opened or closed according to whether
                ' Config.UncTarget exists. Open runs again while already open, which reloads the
                ' config and forces a watcher rebuild each time.
                If lastCheck.AddSeconds(30) < Now Then
                    lastCheck = Now
                    If stPortEnabled Then
                        If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                            Open()
                        Else
                            Close()
                        End If
                    Else
                        UpdateStatusFile(PortStates.Closed, "", 0, 0)
                    End If
                End If
            Catch ex As Exception
            End Try
            '''''' If we are idle then look for something to do ''''''
            Try
                ' Flushing and receive handling happen only in the Idle state, so a closed or busy
                ' port leaves pending files in the list.
                If stPortState = PortStates.Idle Then
                    FlushFiles()
                End If
            Catch ex As Exception
            End Try
            Try
                If stPortState = PortStates.Idle Then
                    ProcessLastReceivedFiles()
                End If
            Catch ex As Exception
            End Try
            ' Called without force, so the watcher is rebuilt only hourly or when
            ' stFolderWatchNeedsReinitialization is set.
            ReinitializeFolderWatch(False)
            WorkBarcode()
            Thread.Sleep(1000)
        Loop
        '''''' We are shutting down the thread ''''''
        Try
            ' Reached once stAborting is set, and closes the port on the way out of the thread.
            Me.Close()
        Catch ex As Exception
        End Try
        Try
            IntermediateFolderWatcher.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies a named file from the UNC folder to the receive destination. inParams is reduced to
    ''' its name after the last backslash. inNewFilename, when given, replaces the file part of the
    ''' destination, and ApplyCmtFilename is then skipped. The base Receive is called with empty
    ''' optional arguments.
    ''' </summary>
    Protected Overloads Overrides Sub Receive(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional ByVal inNewFilename As String = "")
        MyBase.Receive(inParams, "", "", "")
        If stPortEnabled = False Then Exit Sub
        '''''''''''''''' Try ''''''
        Try
            Dim strippedFilename = inParams
            Do While strippedFilename.Contains("\")
                strippedFilename = strippedFilename.Substring(1)
            Loop
            Dim FullSourcePath As String = Config.UncTarget
            If FullSourcePath.EndsWith("\") = False Then FullSourcePath = FullSourcePath & "\"
            FullSourcePath = FullSourcePath & strippedFilename
            Dim FullDestinationPath As String = strippedFilename
            ' ValidateRxFilename is given the caller's destination. The file part after the last
            ' backslash of its result is what inNewFilename replaces.
            ValidateRxFilename(FullDestinationPath, True, True, inDestination)
            If inNewFilename Is Nothing Then inNewFilename = ""
            If inNewFilename.Length > 0 Then
                FullDestinationPath = FullDestinationPath.Substring(0, FullDestinationPath.LastIndexOf("\") + 1) & inNewFilename
            End If
            My.Computer.FileSystem.CopyFile(FullSourcePath, FullDestinationPath)
            AddLogEntry("UNC Intermediate file received: " & FullDestinationPath)
            If inNewFilename.Length < 1 Then
                ApplyCmtFilename(FullDestinationPath)
            End If
            RaiseRxEvent(FullDestinationPath)
            '''''' End Try ''''''
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' When CmtUseNameUNC is on and the third- and second-to-last characters are "PB" (as in
    ''' "X.PBG"), the file is renamed from a zero-terminated ASCII name stored from byte offset 80.
    ''' The original extension is kept. Any failure is logged and the path is left unchanged.
    ''' </summary>
    Private Sub ApplyCmtFilename(ByRef inFullFilePath As String)
        Try
            If Not Config.CmtUseNameUNC Then Exit Sub
            If inFullFilePath.Substring(inFullFilePath.Length - 3, 2).ToUpper <> "PB" Then Exit Sub
            Dim inFileExtension As String = inFullFilePath
            ' The extension comes from the last path segment only, so a dot in a folder name is
            ' ignored. A path without a backslash gets no extension.
            If inFileExtension.Contains("\") Then
                inFileExtension = inFileExtension.Substring(inFileExtension.LastIndexOf("\") + 1)
            Else
                inFileExtension = ""
            End If
            If inFileExtension.Contains(".") Then
                inFileExtension = inFileExtension.Substring(inFileExtension.LastIndexOf("."))
            Else
                inFileExtension = ""
            End If
            Dim fromBinary() As Byte = My.Computer.FileSystem.ReadAllBytes(inFullFilePath)
            Dim fromStringLen As Integer = 1
            ' The byte at offset 80 is always included, and counting continues from 81 up to the
            ' first zero byte. With bytes "AB12" then a zero at 80 to 84, fromStringLen ends at 4.
            ' A file shorter than 81 bytes fails at the copy below and lands in the Catch.
            For loop1 As Integer = 81 To fromBinary.Length - 1
                If fromBinary(loop1) = 0 Then Exit For
                fromStringLen = fromStringLen + 1
            Next
            Dim fromString(fromStringLen - 1) As Byte
            For loop1 As Integer = 0 To fromString.Length - 1
                fromString(loop1) = fromBinary(80 + loop1)
            Next
            Dim Filename As String = System.Text.Encoding.ASCII.GetString(fromString).Trim & inFileExtension
            Dim ValidatedFilename As String = Filename
            ' The name is validated without the flags used elsewhere. Only its part after the last
            ' backslash is passed to RenameFile, which takes a bare name, while the caller's ByRef
            ' path receives the full validated value.
            ValidateRxFilename(ValidatedFilename, False, False, "")
            Filename = ValidatedFilename.Substring(ValidatedFilename.LastIndexOf("\") + 1)
            My.Computer.FileSystem.RenameFile(inFullFilePath, Filename)
            AddLogEntry("UNC file renamed to: " & Filename)
            inFullFilePath = ValidatedFilename
        Catch ex As Exception
            AddLogEntry("UNC file unable to be renamed for Mazatrol: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes files in Config.UncTarget whose creation time is older than UNCTargetFlushHours,
    ''' checking at most once every 30 minutes. With 24 hours, files created over a day ago go. A
    ''' setting of 0 or less disables the flush. The static lastFlush is shared by every caller,
    ''' including Reset and ReloadConfig.
    ''' </summary>
    Private Sub FlushFiles()
        '''''' Flush files in target ''''''
        Static lastFlush As Date = Nothing
        If lastFlush.AddMinutes(30) <= Now Then
            lastFlush = Now
            '''''''''''''''' Try ''''''
            Try
                If Config.UNCTargetFlushHours > 0 Then
                    Dim AgeThreshold As Date = Now.AddHours(-1 * Config.UNCTargetFlushHours)
                    If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then Exit Sub
                    Dim FilesInDirectory As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(Config.UncTarget)
                    For Each TargetFile As String In FilesInDirectory
                        If My.Computer.FileSystem.GetFileInfo(TargetFile).CreationTime < AgeThreshold Then
                            Try
                                My.Computer.FileSystem.DeleteFile(TargetFile)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                End If
                '''''' End Try ''''''
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Overrides Sub QueueChanged2()
        If stPortEnabled = False Then Exit Sub
        ' The static is filled on the first call only, so a later config reload does not change
        ' the not-found target name.
        Static cfgRequestNotFoundUncFilename As String = Config.RequestNotFoundUncFilename
        Thread.Sleep(500)
        ' After a short settle delay, each loop pass sends the head item and advances the queue,
        ' until the queue is empty or Nothing.
        If Queue.Items Is Nothing OrElse Queue.Items.Length < 1 Then Exit Sub
        Try
            Do While Queue.Items.Length > 0
                Dim Filename As String = Queue.Items(0).FileName
                ' The %HOLDING% token in queued paths stands for the SHARED\HOLDING folder under
                ' ServerInfo.ServerRoot.
                Dim FilePath As String = Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")
                Dim UseTargetLocationSpecified As Boolean = False
                If Queue.Items(0).TargetLocation Is Nothing Then
                    UseTargetLocationSpecified = False
                Else
                    ' A TargetLocation is used as the outgoing name only when it is non-empty and
                    ' contains no backslash. Otherwise the name comes from the queued file name.
                    If Queue.Items(0).TargetLocation <> "" And Queue.Items(0).TargetLocation.Contains("\") = False Then
                        UseTargetLocationSpecified = True
                    End If
                End If
                If UseTargetLocationSpecified Then
                    Filename = Queue.Items(0).TargetLocation
                Else
                    ' Auto-queue names lose everything from their last "(" onward.
                    ' "O1234.NC(7).AUTOQUEUE" is cut back to "O1234.NC(" and then to "O1234.NC".
                    If Filename.ToUpper.EndsWith(".AUTOQUEUE") Then
                        Do While Filename.EndsWith("(") = False
                            Filename = Filename.Substring(0, Filename.Length - 1)
                        Loop
                        Filename = Filename.Substring(0, Filename.Length - 1)
                    End If
                    AdjustSendFilename(Filename)
                End If
                '''''' Begin cleanup section ''''''
                Dim CleanupResult As Boolean = True
                Try
                    Dim FilenameCleanup As String = Config.UncTarget & "\" & Filename
                    If My.Computer.FileSystem.FileExists(FilenameCleanup) Then
                        ' Up to 20 delete attempts with waits growing 10, 20 … 200 ms.
                        For rc As Integer = 1 To 20
                            Try
                                My.Computer.FileSystem.DeleteFile(FilenameCleanup)
                                Exit For
                            Catch ex As Exception
                                Thread.Sleep(rc * 10)
                            End Try
                        Next
                        AddLogEntry("Duplicate destination file deleted: " & Config.UncTarget & "\" & Filename)
                    End If
                Catch ex As Exception
                    AddLogEntry("Unable to delete existing file (""" & Filename & """): " & ex.Message)
                End Try
                '''''' Begin sending section ''''''
                Dim SendBranch As String = "A"
                '''''' If the file being sent is the file not found file then handle it differently ''''''
                Try
                    If Queue.Items(0).FileName.ToUpper.Contains("FILENOTFOUND.TXT") Then
                        SendBranch = "B1"
                        ' The not-found file is sent under RequestNotFoundUncFilename in place of
                        ' FILENOTFOUND.TXT within the upper-cased queued name. The target is
                        ' recorded as sent before the copy, so the watcher event it raises is
                        ' ignored.
                        AddToLastSentFiles(Config.UncTarget & "\" & Queue.Items(0).FileName.ToUpper.Replace("FILENOTFOUND.TXT", cfgRequestNotFoundUncFilename))
                        SendBranch = "B2"
                        System.Threading.Thread.Sleep(10)
                        SendBranch = "B3"
                        ' Up to 20 copy attempts with waits growing 20, 40 … 400 ms. The success
                        ' log runs after the loop regardless.
                        For rc As Integer = 1 To 20
                            Try
                                My.Computer.FileSystem.CopyFile(FilePath, Config.UncTarget & "\" & Queue.Items(0).FileName.ToUpper.Replace("FILENOTFOUND.TXT", cfgRequestNotFoundUncFilename))
                                Exit For
                            Catch ex As Exception
                                Thread.Sleep(rc * 20)
                            End Try
                        Next rc
                        SendBranch = "B4"
                        AddLogEntry("File not found message sent to """ & Config.UncTarget & """")
                        SendBranch = "B5"
                    Else
                        SendBranch = "C1"
                        ' Registering the target before writing lets AddToLastReceivedFiles drop
                        ' the watcher events caused by this write. IsInLastSentFiles treats "/"
                        ' and "\" alike and ignores case and surrounding spaces.
                        AddToLastSentFiles(Config.UncTarget & "\" & Filename)
                        System.Threading.Thread.Sleep(10)
                        Dim IsBinaryFile As Boolean = False
                        ' A file counts as binary when its name ends in any configured extension,
                        ' compared trimmed and ignoring case. Binary files are copied byte for
                        ' byte with overwrite. Others are read as text, optionally transformed,
                        ' and written as ASCII, where characters outside ASCII become "?".
                        If Config.BinaryFileExtensions IsNot Nothing Then
                            For loop1 As Integer = 0 To Config.BinaryFileExtensions.Length - 1
                                If Filename.ToUpper.EndsWith(Config.BinaryFileExtensions(loop1).Trim.ToUpper) Then
                                    IsBinaryFile = True
                                    Exit For
                                End If
                            Next
                        End If
                        If IsBinaryFile Then
                            My.Computer.FileSystem.CopyFile(Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING"), Config.UncTarget & "\" & Filename, True)
                        Else
                            Dim fileContent As String = ""
                            For rc As Integer = 1 To 20
                                Try
                                    fileContent = My.Computer.FileSystem.ReadAllText(Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING"))
                                    Exit For
                                Catch ex As Exception
                                    ' The last failure goes to the Catch below, so the file is
                                    ' neither written nor logged as transferred.
                                    If rc = 20 Then Throw
                                    Thread.Sleep(rc * 10)
                                End Try
                            Next
                            ' ProcessSendData runs only when SendRequiresProcessing finds at least
                            ' one send transformation configured.
                            If SendRequiresProcessing() Then
                                ProcessSendData(fileContent)
                            End If
                            For rc As Integer = 1 To 20
                                Try
                                    My.Computer.FileSystem.WriteAllText(Config.UncTarget & "\" & Filename, fileContent, False, System.Text.Encoding.ASCII)
                                    Exit For
                                Catch ex As Exception
                                    If rc = 20 Then Throw
                                    Thread.Sleep(rc * 10)
                                End Try
                            Next rc
                        End If
                        AddLogEntry("Queued file transferred: """ & FilePath & """ to """ & Config.UncTarget & "\" & Filename & """")
                    End If
                Catch ex As Exception
                    AddLogEntry("Unable to send file (""" & FilePath & """): " & ex.Message & "(" & SendBranch & ")")
                End Try
                '''''' End send section ''''''
                Thread.Sleep(50)
                Queue.Advance(CleanupResult)
                Thread.Sleep(50)
                If Queue.Items Is Nothing Then Exit Do
            Loop
            '''''''''''''''' Catch <Exception> Ex ''''''
        Catch ex As Exception
            AddLogEntry("Unable to send file: " & ex.Message)
            '''''''''''''''' End Try ''''''
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any send-side transformation is configured: a leader, trailer, skip rule,
    ''' blank-line suppression (SendBlankLines False), a substitution table, forced upper case or
    ''' mask characters. The ElseIf chain stops at the first setting that applies.
    ''' </summary>
    Private Function SendRequiresProcessing() As Boolean
        Dim requiresProcessing As Boolean
        If Config.Leader(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.Trailer(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.SkipAllDataAfter(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.SkipDataStartingWith(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.SkipDataUpToAndIncluding(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.SkipLinesThatContain(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.SkipLinesThatStartWith(True).Length > 0 Then
            requiresProcessing = True
        ElseIf Config.SendBlankLines = False Then
            requiresProcessing = True
        ElseIf Config.SendCharacterSubstitution IsNot Nothing Then
            requiresProcessing = True
        ElseIf Config.SendForceUpperCase Then
            requiresProcessing = True
        ElseIf Config.SendMaskCharacters IsNot Nothing AndAlso Config.SendMaskCharacters.Length > 0 Then
            requiresProcessing = True
        Else
            requiresProcessing = False
        End If
        Return requiresProcessing
    End Function
    Private Sub ProcessSendData(ByRef inData As String)
    End Sub
    ''' <summary>
    ''' Does nothing while aborting or disabled. Otherwise it reloads the config and tries the
    ''' connection. If the folder is reachable it sets Idle, forces a watcher rebuild and starts the
    ''' auto queue. If not, or on an exception, it logs and closes.
    ''' </summary>
    Public Overrides Sub Open()
        If stAborting Then Exit Sub
        If stPortEnabled = False Then Exit Sub
        Config.Reload()
        Try
            ValidateConnection()
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                AddLogEntry("Unable to open port - UNC path doesn't exist")
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            AddLogEntry("Exception opening port: " & ex.Message)
            Me.Close()
            Exit Sub
            '''''' End Try ''''''
        End Try
        ReinitializeFolderWatch(True)
        AutoQueueInitialize()
    End Sub
    ''' <summary>
    ''' Sets Idle or Closed from the folder's existence, with Closed on any exception. It then
    ''' flushes, still subject to the 30-minute throttle, and forces a watcher rebuild.
    ''' </summary>
    Public Overrides Sub Reset()
        Try
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If
            '''''''''''''''' Catch <Exception> Ex ''''''
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
            '''''''''''''''' End Try ''''''
        End Try
        Try
            Me.FlushFiles()
            ReinitializeFolderWatch(True)
        Catch ex As Exception
        End Try
    End Sub
    Public Overrides ReadOnly Property Type() As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.UNC_Intermediate
        End Get
    End Property
    ''' <summary>
    ''' Reloads the config and flushes. The flush still waits for its 30-minute interval since the
    ''' last one.
    ''' </summary>
    Public Overrides Sub ReloadConfig()
        If stAborting Then Exit Sub
        Config.Reload()
        '''''' Flush files in target ''''''
        Try
            Me.FlushFiles()
            '''''''''''''''' End Try ''''''
        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Function Terminal() As Boolean
        Return False
    End Function
    Public Overrides Sub TerminalEnd()
    End Sub
    ''' <summary>
    ''' Replaces the watcher on Config.UncTarget. A rebuild happens when forced, when
    ''' stFolderWatchNeedsReinitialization is set, or when 60 minutes have passed since the last
    ''' attempt, for example a watcher built at 09:00 is rebuilt on the first unforced call after
    ''' 10:00. The time is stamped before the attempt, so a failed rebuild also waits.
    ''' </summary>
    Private Sub ReinitializeFolderWatch(ByVal inForce As Boolean)
        If stAborting Then Exit Sub
        Static LastReinitialization As Date = Nothing
        If LastReinitialization.AddMinutes(60) > Now And inForce = False And stFolderWatchNeedsReinitialization = False Then Exit Sub
        LastReinitialization = Now
        '''''''''''''''' Try ''''''
        Try
            ' The old watcher is stopped and its handlers removed first, so it cannot raise events
            ' into ProcessChangedFile after being dropped.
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
            '''''''''''''''' Catch <Exception> Ex ''''''
        Catch ex As Exception
        End Try
        '''''''''''' End Try ''''''
        '''''''''''''''' Try ''''''
        Try
            ' A reconnect is tried first if the folder is unreachable. If the folder is still
            ' missing, the port is marked Closed and no watcher exists until a later call.
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then ValidateConnection()
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) Then
                ' The watcher uses the default settings, covering every file in the folder but not
                ' subfolders.
                IntermediateFolderWatcher = New System.IO.FileSystemWatcher(Config.UncTarget)
                AddHandler IntermediateFolderWatcher.Changed, AddressOf IntermediateFolderWatcher_Changed
                AddHandler IntermediateFolderWatcher.Deleted, AddressOf IntermediateFolderWatcher_Deleted
                AddHandler IntermediateFolderWatcher.Renamed, AddressOf IntermediateFolderWatcher_Renamed
                AddHandler IntermediateFolderWatcher.Created, AddressOf IntermediateFolderWatcher_Created
                AddHandler IntermediateFolderWatcher.Error, AddressOf IntermediateFolderWatcher_Error
                IntermediateFolderWatcher.EnableRaisingEvents = True
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
                stFolderWatchNeedsReinitialization = False
            Else
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If

            '''''''''''''''' Catch <Exception> Ex ''''''
        Catch ex As Exception
            '''''' End Try ''''''
        End Try
    End Sub
    ''' <summary>
    ''' Created and Changed both lead to the same recording. One write often raises several events,
    ''' and each one pushes the entry's quiet-period start forward.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ProcessChangedFile(e)
    End Sub
    Private Sub IntermediateFolderWatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ProcessChangedFile(e)
    End Sub
    ''' <summary>
    ''' Watcher errors are only logged. The next rebuild in ReinitializeFolderWatch creates a fresh
    ''' watcher.
    ''' </summary>
    Private Sub IntermediateFolderWatcher_Error(ByVal sender As Object, ByVal e As System.IO.ErrorEventArgs)
        AddLogEntry("Intermediate folder error: " & e.GetException.Message)
    End Sub
    Private Sub IntermediateFolderWatcher_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
    End Sub
    Private Sub IntermediateFolderWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
    End Sub
    ''' <summary>
    ''' Records the event's path with its current size. If the size cannot be read, for example
    ''' because the file has already vanished, the path is recorded with size 0 so it is still
    ''' tracked.
    ''' </summary>
    Private Sub ProcessChangedFile(ByVal inArgs As System.IO.FileSystemEventArgs)
        '''''''''''''''' Try ''''''
        Try
            Dim FileData As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(inArgs.FullPath)
            AddToLastReceivedFiles(inArgs.FullPath, FileData.Length)
            '''''''''''''''' Catch <Exception> Ex ''''''
        Catch ex As Exception
            AddToLastReceivedFiles(inArgs.FullPath, 0)
            '''''''''''''''' End Try ''''''
        End Try
    End Sub
    ''' <summary>
    ''' Opens the file for exclusive read-write and closes it at once. Returns True only for an
    ''' IOException that IsFileLocked reads as a sharing or lock violation. A missing file or denied
    ''' access returns False.
    ''' </summary>
    Private Function IsFileOpen(ByVal file As System.IO.FileInfo) As Boolean
        Try
            file.Open(System.IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None).Close()
        Catch ex As Exception
            If TypeOf ex Is System.IO.IOException AndAlso IsFileLocked(ex) Then
                Return True
            End If
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Keeps the low 16 bits of the exception's HRESULT, which hold the Win32 error code.
    ''' 0x80070020 gives 32, a sharing violation, and 0x80070021 gives 33, a lock violation.
    ''' </summary>
    Private Shared Function IsFileLocked(ByVal exception As Exception) As Boolean
        Dim errorCode As Integer
        Const ERROR_SHARING_VIOLATION As Integer = 32 And &HFFFF
        Const ERROR_LOCK_VIOLATION As Integer = 33 And &HFFFF
        errorCode = System.Runtime.InteropServices.Marshal.GetHRForException(exception) And ((1 << 16) - 1)
        Return errorCode = ERROR_SHARING_VIOLATION OrElse errorCode = ERROR_LOCK_VIOLATION
    End Function
    ''' <summary>
    ''' If the UNC folder is unreachable, this calls Port.InitializeNet. If the folder is still
    ''' missing and a username is configured on Windows NT, it runs a hidden "net use" with the
    ''' saved credentials and waits up to 10 seconds. When the folder becomes reachable after this
    ''' reconnect, it flags the watcher for rebuilding.
    ''' </summary>
    Protected Sub ValidateConnection()
        '''''''''''''''' Try ''''''
        Try
            Dim reinitializedUNC As Boolean = False
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False Then
                reinitializedUNC = True
                ' The flag is cleared before the reconnect attempt and set again below only if the
                ' folder became reachable.
                stFolderWatchNeedsReinitialization = False
                Port.InitializeNet()
            End If
            '''''' Aftermath - UNC availability ''''''
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) = False And Config.UncUsername.Length > 0 And Environment.OSVersion.Platform = PlatformID.Win32NT Then
                If Config.UncPassword.Trim = "" Then
                    AddLogEntry("Reinitializing connection with UNC folder """ & Config.UncTarget & """ using saved username: """ & Config.UncUsername & """ and no password")
                Else
                    AddLogEntry("Reinitializing connection with UNC folder """ & Config.UncTarget & """ using saved username: """ & Config.UncUsername & """ and saved password")
                End If
                Dim netsend As New Process
                netsend.StartInfo.FileName = "net"
                Dim Path As String = Config.UncTarget
                ' The trailing backslash is removed before the path is passed to net use.
                If Path.EndsWith("\") = True Then Path = Path.Substring(0, Path.Length - 1)
                If Config.UncPassword.Trim.Length > 0 Then
                    netsend.StartInfo.Arguments = "use """ & Path & """ /USER:""" & Config.UncUsername & """ """ & Config.UncPassword & """"
                Else
                    netsend.StartInfo.Arguments = "use """ & Path & """ /USER:""" & Config.UncUsername & """"
                End If
                netsend.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                netsend.Start()
                netsend.WaitForExit(10000)
            End If
            ' Only a reconnect that succeeded sets the flag. A folder that was reachable from the
            ' start leaves the watcher alone.
            If My.Computer.FileSystem.DirectoryExists(Config.UncTarget) And reinitializedUNC Then
                stFolderWatchNeedsReinitialization = True
            End If
            '''''''''''''''' Catch <Exception> Ex ''''''
        Catch ex As Exception
            AddLogEntry("Unable to connect UNC: " & ex.Message)
            '''''' End Try ''''''
        End Try
    End Sub
End Class
