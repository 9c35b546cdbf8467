' Prepares files for sending, reacts to queue changes, runs configured programs around a send and
' splits received files for a port. Before a send, CreateTempFile copies the file into a holding
' folder for this port, and ProcessCallStatement with GetCalledFile replaces lines that begin with
' "CALL " by the text of files in the original file's folder. Each queue change starts a worker
' thread that either flushes an empty queue or runs the pre-send program for queue paths not seen
' recently, then calls QueueChanged2; ValidateQueue catches writes to the queue file that came in
' without an event. A post-send event runs a second program on its own thread, and both programs
' are killed after a time limit. SplitRxFile writes one file per section header line of a received
' file and raises a receive event for each.
Partial Friend MustInherit Class Port

#Region "CALL statement processind"
    ''' <summary>
    ''' Returns the path to send. A file is copied to the fixed SENDING.FWDNCTEMP under
    ''' SHARED\HOLDING\&lt;port name&gt; unless it is already in a holding folder or carries a
    ''' FILENOTFOUND marker; either way it then goes through CALL processing. ServerRoot is joined
    ''' with no separator, so it must end in a backslash. On any exception the input path comes back
    ''' unchanged.
    ''' </summary>
    Protected Friend Function CreateTempFile(inExistingFilePath As String) As String
        Try
            Dim stCreateTempReturn As String = inExistingFilePath
            If (inExistingFilePath.ToUpper.Contains("SHARED\HOLDING") = False) And (inExistingFilePath.ToUpper.Contains("FILENOTFOUND") = False) Then
                If My.Computer.FileSystem.DirectoryExists(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name) = False Then
                    My.Computer.FileSystem.CreateDirectory(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name)
                End If

                ' Each port has only one temp name, so the earlier copy is removed first, with up
                ' to 10 tries 100 ms apart in case it is locked. If every try fails, CopyFile
                ' throws because the target still exists, and the outer handler returns the
                ' original path.
                If My.Computer.FileSystem.FileExists(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name & "\SENDING.FWDNCTEMP") Then
                    For i As Integer = 0 To 9
                        Try
                            My.Computer.FileSystem.DeleteFile(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name & "\SENDING.FWDNCTEMP")
                            Exit For
                        Catch ex As Exception
                            Threading.Thread.Sleep(100)
                            AddLogEntry("Error deleting existing temp file: " & ex.Message)
                        End Try
                    Next
                End If

                stCreateTempReturn = ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name & "\SENDING.FWDNCTEMP"
                My.Computer.FileSystem.CopyFile(inExistingFilePath, stCreateTempReturn)
            End If

            ' The original path goes along so that CALL targets resolve against the original
            ' folder, not the holding folder.
            stCreateTempReturn = ProcessCallStatement(inExistingFilePath, stCreateTempReturn)

            Return stCreateTempReturn
        Catch ex As Exception
            AddLogEntry("Error making local file copy: " & ex.Message)
        End Try
        Return inExistingFilePath
    End Function

    ''' <summary>
    ''' Returns the temp path, edited in place, or a FileNotFoundMessage result when a CALL can't be
    ''' resolved. A tool-break-edited file takes its real folder from a sidecar file named path +
    ''' "OGPath". A file queued from a holding folder has no source folder, so it fails.
    ''' </summary>
    Private Function ProcessCallStatement(inOriginalFileLocation As String, inTempFilePath As String) As String
        Try
            If Config.SendUseCallStatement <> EvdeVan.ConfigFunctions.CallStatementType.Disabled Then
                If inTempFilePath.Contains("FILENOTFOUND") = True Then Return inTempFilePath
                Dim stThisSend As String

                If inOriginalFileLocation.ToUpper.Contains(".FWTOOLBREAKEDIT") = True Then
                    If My.Computer.FileSystem.FileExists(String.Concat(inOriginalFileLocation, "OGPath")) = True Then
                        inOriginalFileLocation = My.Computer.FileSystem.ReadAllText(String.Concat(inOriginalFileLocation, "OGPath"))
                        Try
                            My.Computer.FileSystem.DeleteFile(String.Concat(inOriginalFileLocation, "OGPath"))
                        Catch ex As Exception
                        End Try
                    Else
                        AddLogEntry("Error determining original location of tool break edited file. Ensure the client is up to date.")
                        Return FileNotFoundMessage("CALLED FILES")
                    End If
                ElseIf inOriginalFileLocation.ToUpper.Contains("SHARED\HOLDING") = True Then
                    AddLogEntry("Cannot use CALL statements with ""queue from anywhere"" function")
                    Return FileNotFoundMessage("CALLED FILES")
                End If


                stThisSend = My.Computer.FileSystem.ReadAllText(inTempFilePath)
                ' The quick check needs "CALL " just after a line break, so a file whose only CALL
                ' is on its first line is returned unchanged.
                If stThisSend.Contains(vbCrLf & "CALL ") = False Then Return inTempFilePath
                Dim stSendLines() As String = stThisSend.Split({vbCrLf}, StringSplitOptions.None)
                For i As Integer = 0 To stSendLines.Length - 1
                    If stSendLines(i).StartsWith("CALL ") = True Then
                        ' The CALL line becomes the whole text of the called file. For example,
                        ' "CALL SUB1.NC" in C:\JOBS\MAIN.NC becomes the contents of
                        ' C:\JOBS\SUB1.NC. Nothing means failure, and stLastFailedCalledFile names
                        ' the missing file.
                        stSendLines(i) = GetCalledFile(inOriginalFileLocation, stSendLines(i), 1)
                        If stSendLines(i) Is Nothing Then Return FileNotFoundMessage(stLastFailedCalledFile)
                    End If
                Next

                ' Rejoining adds CRLF after every element, the last one included. The file is
                ' written as ASCII, so characters outside ASCII become '?'.
                Dim stFinalFile As String = ""
                For i As Integer = 0 To stSendLines.Length - 1
                    stFinalFile &= stSendLines(i) & vbCrLf
                Next
                My.Computer.FileSystem.WriteAllText(inTempFilePath, stFinalFile, False, System.Text.Encoding.ASCII)
                Return inTempFilePath
            Else
                Return inTempFilePath
            End If
        Catch ex As Exception
            AddLogEntry("Error processing CALL statements: " & ex.Message)
            Return FileNotFoundMessage(stLastFailedCalledFile)
        End Try
    End Function

    ''' <summary>
    ''' Returns the text that replaces one CALL line, or Nothing on any failure, which every caller
    ''' passes upward. The first call uses level 1, and reaching 11 fails, so at most 10 levels
    ''' nest. Only a missing file sets stLastFailedCalledFile.
    ''' </summary>
    Private Function GetCalledFile(inOriginalFilePath As String, inCallStatement As String, inLevel As Integer) As String
        ' A Static local is set on the first call for this instance only, so later changes to
        ' SendUseCallStatement don't change the single or multi-level choice.
        Static stCallUse As EvdeVan.ConfigFunctions.CallStatementType = Config.SendUseCallStatement
        Try
            If inLevel = 11 Then
                AddLogEntry("Too many levels when processing CALL statements")
                Return Nothing
            End If
            ' Every "CALL " in the line is removed, not just the prefix, and then the rest is
            ' trimmed: "CALL  SUB1.NC " gives "SUB1.NC".
            inCallStatement = inCallStatement.Replace("CALL ", "").Trim
            ' Cuts the path back to its folder: C:\JOBS\MAIN.NC becomes C:\JOBS\. A path with no
            ' backslash shrinks to empty, Substring then throws, and the handler returns Nothing.
            Do Until inOriginalFilePath.EndsWith("\")
                inOriginalFilePath = inOriginalFilePath.Substring(0, inOriginalFilePath.Length - 1)
            Loop
            If My.Computer.FileSystem.FileExists(inOriginalFilePath & inCallStatement) = True Then
                stLastFailedCalledFile = ""
                ' In multi-level mode, nested CALLs resolve against the same folder. In
                ' single-level mode the file's own CALL lines are kept as plain text.
                If stCallUse = EvdeVan.ConfigFunctions.CallStatementType.Enabled_Multi_Level Then
                    Dim stCallStatementFile() As String = My.Computer.FileSystem.ReadAllText(inOriginalFilePath & inCallStatement).Split({vbCrLf}, StringSplitOptions.None)
                    For i As Integer = 0 To stCallStatementFile.Length - 1
                        If stCallStatementFile(i).StartsWith("CALL ") = True Then
                            stCallStatementFile(i) = GetCalledFile(inOriginalFilePath, stCallStatementFile(i), inLevel + 1)
                            If stCallStatementFile(i) Is Nothing Then Return Nothing
                        End If
                    Next
                    Dim stInterimFile As String = ""
                    For i As Integer = 0 To stCallStatementFile.Length - 1
                        stInterimFile &= stCallStatementFile(i) & vbCrLf
                    Next
                    Return stInterimFile
                Else
                    Return My.Computer.FileSystem.ReadAllText(inOriginalFilePath & inCallStatement)
                End If
            Else
                stLastFailedCalledFile = inOriginalFilePath & inCallStatement
                AddLogEntry("CALL statement referenced file which was not found: " & stLastFailedCalledFile)
                Return Nothing
            End If
        Catch ex As Exception
            AddLogEntry("Error processing CALL statements at level " & inLevel.ToString.Trim & " (" & inCallStatement.Trim & "): " & ex.Message)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Optional Receive routines"
    ''' <summary>
    ''' Per-item receive hook with an empty body here. The array overload calls it once per item.
    ''' </summary>
    Protected Overridable Sub Receive(inParams As String, Optional inDestination As String = "", Optional inMetaData As String = "", Optional inNewFilename As String = "")

    End Sub

    ''' <summary>
    ''' The base returns Nothing, so callers must allow for no listing.
    ''' </summary>
    Friend Overridable Function RetrieveDirectory(inPath As Short, inFolder As String) As String()
        Return Nothing
    End Function

    ''' <summary>
    ''' Makes the filename array match inParams in length before calling the single-item overload. A
    ''' missing array becomes all "", a short one is padded with "", and a long one is cut down. For
    ''' example, 3 params and {"A"} give {"A","",""}. An exception stops the remaining items without
    ''' any log entry.
    ''' </summary>
    Protected Overridable Sub Receive(inParams() As String, Optional inDestination As String = "", Optional inMetaData As String = "", Optional inNewFilenames() As String = Nothing)
        Try
            If inParams Is Nothing Then Exit Sub
            If inNewFilenames Is Nothing Then
                ReDim inNewFilenames(inParams.Length - 1)
                For i As Integer = 0 To inNewFilenames.Length - 1
                    inNewFilenames(i) = ""
                Next
            ElseIf inNewFilenames.Length <> inParams.Length Then
                ReDim Preserve inNewFilenames(inParams.Length - 1)
                For i As Integer = 0 To inNewFilenames.Length - 1
                    If inNewFilenames(i) Is Nothing Then inNewFilenames(i) = ""
                Next
            End If
            For i As Integer = 0 To inParams.Length - 1
                Receive(inParams(i), inDestination, inMetaData, inNewFilenames(i))
            Next
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Check Queue file events"
    ''' <summary>
    ''' Starts a new thread for every event; the lock in QueueChangedThreadSub merges them into one
    ''' worker. Setting stLastQueueCheck makes ValidateQueue skip polling for the next 10 seconds.
    ''' </summary>
    Private Sub QueueChanged() Handles Queue.QueueChanged
        stLastQueueCheck = Now
        QueueChangedThread = New Threading.Thread(AddressOf QueueChangedThreadSub)
        QueueChangedThread.Name = "Queue_" & Config.Name
        QueueChangedThread.Priority = Threading.ThreadPriority.AboveNormal
        QueueChangedThread.Start()
    End Sub

    ''' <summary>
    ''' The flag is set before the launched check, in one locked step with it; the launched flag is
    ''' reset under the same lock only when no change came in during the pass. That way a loop
    ''' already running picks up this change on its next pass, and no second worker starts.
    ''' </summary>
    Private Sub QueueChangedThreadSub()
        Dim stThisFunctionCall As String = Now.ToString("yyyyMMddHHmmss.fff")
        SyncLock stQueueThreadLock
            stQueueChanged = True
            If stQueueThreadLaunched = True Then Exit Sub
            stQueueThreadLaunched = True
        End SyncLock
        ' Another pass runs whenever a change came in during the current one.
        Do While stQueueChanged = True
            stQueueChanged = False
            Try
                ' With no items the queue is flushed and the loop ends without calling
                ' QueueChanged2, and the launched flag is cleared after the loop.
                If Queue.Items Is Nothing Then
                    AutoQueueFlush()
                    Exit Do
                ElseIf Queue.Items.Count < 1 Then
                    AutoQueueFlush()
                    Exit Do
                End If

                ' Exceptions from the pre-send launch are swallowed, so QueueChanged2 still runs.
                PreSendLaunch()
            Catch ex As Exception
            End Try


            Try
                QueueChanged2()
            Catch ex As Exception
                AddLogEntry("QueueChanged2 exception: " & ex.Message)
            End Try
            SyncLock stQueueThreadLock
                If stQueueChanged = False Then stQueueThreadLaunched = False : Exit Sub
            End SyncLock
        Loop
        stQueueThreadLaunched = False
    End Sub

    ''' <summary>
    ''' Fallback check for queue-file writes that raised no event. It does nothing within 10 seconds
    ''' of the last check, or when the queue file is missing. If the file was written after the last
    ''' check, the queue is refreshed.
    ''' </summary>
    Friend Sub ValidateQueue()
        Static stQueueFilePath As String = ServerInfo.ServerRoot & "shared\queues\" & Config.Name & ".fwdncqueue"

        Static stForcedDebugLog As Boolean = True
        Static stLastForcedDebugLogPurge As Date = Nothing
        If stLastForcedDebugLogPurge.AddMinutes(30) < Now Then stForcedDebugLog = True
        stForcedDebugLog = False


        Try
            If stLastQueueCheck.AddSeconds(10) > Now Then
                Exit Sub
            End If
            If My.Computer.FileSystem.FileExists(stQueueFilePath) = False Then
                Exit Sub
            End If
            If My.Computer.FileSystem.GetFileInfo(stQueueFilePath).LastWriteTime > stLastQueueCheck Or stForcedDebugLog = True Then
                Try
                    AddLogEntry("Caught missing queue event - handling")
                Catch ex As Exception
                End Try
                Queue.Refresh()

                ' A line break is appended to the queue file, with up to 20 tries waiting 10, 20 …
                ' 200 ms, which is at most 2100 ms in total.
                For i As Integer = 1 To 20
                    Try
                        My.Computer.FileSystem.WriteAllText(stQueueFilePath, vbNewLine, True)
                        Exit For
                    Catch ex As Exception
                        Threading.Thread.Sleep(i * 10)
                    End Try
                Next
                stForcedDebugLog = False
                stLastForcedDebugLogPurge = Now
            End If
            ' This is set after the append, so the write just made is not newer than the check
            ' time and doesn't trigger again on the next poll.
            stLastQueueCheck = Now
        Catch ex As Exception
            Try
                AddLogEntry("Unable to read info for: " & stQueueFilePath)
            Catch ex1 As Exception

            End Try
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Launch program before send and after send"
    ''' <summary>
    ''' Runs the pre-send program once for each distinct queue path, compared upper-cased and
    ''' trimmed. The static list of paths already launched is cleared when more than a minute has
    ''' passed since the last launch. For example, queue A,B launches both; A,B,C within the minute
    ''' launches only C; after a minute with no launch, all three launch again. An empty setting
    ''' resets both statics.
    ''' </summary>
    Protected Overridable Sub PreSendLaunch()
        Static stLaunchPropertiesBefore() As String = Nothing
        Static stLastLaunchBefore As Date = Nothing
        Dim stItemsListing() As QueueFunctions.QueueListItem = Queue.Items
        If Config.LaunchProgramBeforeSend Is Nothing Then Config.LaunchProgramBeforeSend = ""
        If Config.LaunchProgramBeforeSend = "" Then
            stLaunchPropertiesBefore = Nothing
            stLastLaunchBefore = Nothing
            Exit Sub
        ElseIf stItemsListing Is Nothing Then
            stLaunchPropertiesBefore = Nothing
            Exit Sub
        End If

        ' A Date left as Nothing is Date.MinValue, so the first call always starts with an empty
        ' list.
        If stLastLaunchBefore.AddMinutes(1) < Now Then stLaunchPropertiesBefore = Nothing
        For i As Integer = 0 To stItemsListing.Length - 1
            Try
                Dim stPreSendLaunchNow As Boolean = True
                If stLaunchPropertiesBefore Is Nothing Then
                    ReDim stLaunchPropertiesBefore(0)
                    stLaunchPropertiesBefore(0) = stItemsListing(i).FullPath.ToUpper.Trim
                Else
                    For j As Integer = 0 To stLaunchPropertiesBefore.Length - 1
                        If stLaunchPropertiesBefore(j) = stItemsListing(i).FullPath.ToUpper.Trim Then
                            stPreSendLaunchNow = False
                            Exit For
                        End If
                    Next
                    If stPreSendLaunchNow = True Then
                        ReDim Preserve stLaunchPropertiesBefore(stLaunchPropertiesBefore.Length)
                        stLaunchPropertiesBefore(stLaunchPropertiesBefore.Length - 1) = stItemsListing(i).FullPath.ToUpper.Trim
                    End If
                End If
                If stPreSendLaunchNow = True Then
                    stLastLaunchBefore = Now
                    ' This runs synchronously, so each new path can hold the queue worker for up
                    ' to 10 seconds.
                    PreSendLaunch2(stItemsListing(i).FullPath)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Resolves the program and runs it with the arguments "&lt;port name&gt;" "&lt;path&gt;",
    ''' where %HOLDING% in the path is expanded to the holding folder. A name with no backslash is
    ''' looked up under ServerRoot. The process is polled every 100 ms and killed after 10 seconds.
    ''' Every failure is silent apart from the missing-program log entry.
    ''' </summary>
    Private Sub PreSendLaunch2(inFullPath As String)
        Try
            If stAborting = True Then Exit Sub
            If Config.LaunchProgramBeforeSend Is Nothing Then Exit Sub
            If Config.LaunchProgramBeforeSend.Trim = "" Then Exit Sub
            inFullPath = inFullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")
            Dim stProgramToLaunch As String = Config.LaunchProgramBeforeSend
            If stProgramToLaunch.Contains("\") = False Then
                stProgramToLaunch = ServerInfo.ServerRoot
                If stProgramToLaunch.EndsWith("\") = False Then stProgramToLaunch &= "\"
                stProgramToLaunch &= Config.LaunchProgramBeforeSend
            End If
            If My.Computer.FileSystem.FileExists(stProgramToLaunch) = False Then
                AddLogEntry("Unable to find launch after send program: " & stProgramToLaunch)
                Exit Sub
            End If

            AddLogEntry("Launched program after queue """ & stProgramToLaunch & """ with arguments """"" & Config.Name & """ " & inFullPath & """")
            Dim stNewProcess As Process
            stNewProcess = Process.Start(stProgramToLaunch, """" & Config.Name & """ """ & inFullPath & """")
            Dim dtTimeLaunched As Date = Now
            Do Until stNewProcess.HasExited = True
                Threading.Thread.Sleep(100)
                If dtTimeLaunched.AddSeconds(10) < Now Then
                    Try
                        stNewProcess.Kill()
                        Exit Do
                    Catch ex As Exception
                        Exit Do
                    End Try
                End If
            Loop
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The program runs on a separate thread so that the queue's event does not wait for it.
    ''' </summary>
    Protected Overridable Sub PostSendLaunch(inFullPath As String) Handles Queue.PostSendLaunch
        Dim stNewThread As New Threading.Thread(AddressOf PostSendLaunch2)
        stNewThread.Name = "PostSend_" & Config.Name
        stNewThread.Priority = Threading.ThreadPriority.AboveNormal
        stNewThread.Start(inFullPath)
    End Sub

    ''' <summary>
    ''' Works like PreSendLaunch2, but for the after-send program, which is killed after 5 seconds.
    ''' </summary>
    Private Sub PostSendLaunch2(inFullPathObj As Object)
        Dim stFullPath As String = CStr(inFullPathObj)
        Try
            If stAborting = True Then Exit Sub
            If Config.LaunchProgramAfterSend Is Nothing Then Exit Sub
            If Config.LaunchProgramAfterSend.Trim = "" Then Exit Sub
            stFullPath = stFullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")
            Dim stProgramToLaunch As String = Config.LaunchProgramAfterSend
            If stProgramToLaunch.Contains("\") = False Then
                stProgramToLaunch = ServerInfo.ServerRoot
                If stProgramToLaunch.EndsWith("\") = False Then stProgramToLaunch &= "\"
                stProgramToLaunch &= Config.LaunchProgramAfterSend
            End If
            If My.Computer.FileSystem.FileExists(stProgramToLaunch) = False Then
                AddLogEntry("Unable to find launch after send program: " & stProgramToLaunch)
                Exit Sub
            End If

            AddLogEntry("Launched program after send """ & stProgramToLaunch & """ with arguments """"" & Config.Name & """ " & stFullPath & """")

            Dim stNewProcess As Process
            stNewProcess = Process.Start(stProgramToLaunch, """" & Config.Name & """ """ & stFullPath & """")
            Dim dtTimeLaunched As Date = Now
            Do Until stNewProcess.HasExited = True
                Threading.Thread.Sleep(100)
                If dtTimeLaunched.AddSeconds(5) < Now Then
                    Try
                        stNewProcess.Kill()
                        Exit Do
                    Catch ex As Exception
                        Exit Do
                    End Try
                End If
            Loop
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Received file splitter"
    ''' <summary>
    ''' Returns True only if the file was split. Header lines start with "O", ":" or "&lt;". Each
    ''' section runs from one header to the line before the next, and text before the first header
    ''' is dropped. For example, "%","O1000 (A)","G0","O2000","G1","%" writes O1000 as "O1000
    ''' (A)","G0" and O2000 as "O2000","G1","%". A single header gives no split. This does nothing
    ''' when ReceiveCombineFiles is set.
    ''' </summary>
    Protected Friend Function SplitRxFile(inFilePath As String, inDeleteOriginalIfSplitOccurs As Boolean) As Boolean
        If Config.ReceiveCombineFiles = True Then
            Return False
        End If
        Try
            Dim stOutputFolder As String = inFilePath.Substring(0, inFilePath.LastIndexOf("\"))
            Dim stSplitOccured As Boolean = False
            Dim stOriginalFile As String
            stOriginalFile = My.Computer.FileSystem.ReadAllText(inFilePath)
            ' The quick check needs a header just after a line break, so a file with a header only
            ' on its first line returns False.
            If stOriginalFile.Contains(vbCrLf & ":") = False And stOriginalFile.Contains(vbCrLf & "O") = False And stOriginalFile.Contains(vbCrLf & "<") = False Then Return False

            Dim stNewFile As New System.Text.StringBuilder
            Dim stFileSplit() As String = stOriginalFile.Split({vbCrLf}, StringSplitOptions.None)
            stOriginalFile = ""

            Dim stFileBreak As Integer = -1
            For i As Integer = 0 To stFileSplit.Length - 1
                If stFileSplit(i).StartsWith("O") = True Or stFileSplit(i).StartsWith(":") = True Or stFileSplit(i).StartsWith("<") = True Then
                    If stFileBreak = -1 Then
                        stFileBreak = i
                    Else
                        ' A section is written only once the next header is found. The last
                        ' section is written after the loop.
                        For j As Integer = stFileBreak To i - 1
                            stNewFile.AppendLine(stFileSplit(j))
                        Next
                        Dim stNewFileString As String = stNewFile.ToString
                        stNewFile.Clear()
                        ' AppendLine ends every section line with Environment.NewLine. Sections
                        ' with the same name overwrite each other, and the later one wins.
                        Dim stFilename As String = stOutputFolder & "\" & SplitRxFileAdjustFileName(stFileSplit(stFileBreak))
                        If My.Computer.FileSystem.FileExists(stFilename) = True Then
                            AddLogEntry("File section overwriting file at: " & stFilename)
                        Else
                            AddLogEntry("File section saving to: " & stFilename)
                        End If
                        My.Computer.FileSystem.WriteAllText(stFilename, stNewFileString, False, System.Text.Encoding.ASCII)
                        ' When a section has the input file's own name (compared
                        ' case-insensitively), the original now holds that section and is not
                        ' deleted.
                        If stFilename.ToUpper = inFilePath.ToUpper Then inDeleteOriginalIfSplitOccurs = False
                        RaiseRxEvent(stFilename)
                        stSplitOccured = True
                        stFileBreak = i
                    End If
                End If
            Next

            If stSplitOccured = True Then
                For j As Integer = stFileBreak To stFileSplit.Length - 1
                    stNewFile.AppendLine(stFileSplit(j))
                Next
                Dim stNewFileString As String = stNewFile.ToString
                stNewFile.Clear()
                Dim stFilename As String = stOutputFolder & "\" & SplitRxFileAdjustFileName(stFileSplit(stFileBreak))
                If My.Computer.FileSystem.FileExists(stFilename) = True Then
                    AddLogEntry("File section overwriting file at: " & stFilename)
                Else
                    AddLogEntry("File section saving to: " & stFilename)
                End If
                My.Computer.FileSystem.WriteAllText(stFilename, stNewFileString, False, System.Text.Encoding.ASCII)
                If stFilename.ToUpper = inFilePath.ToUpper Then inDeleteOriginalIfSplitOccurs = False
                RaiseRxEvent(stFilename)
            Else
                AddLogEntry("No splitting occured")
            End If

            If stSplitOccured = True And inDeleteOriginalIfSplitOccurs = True Then
                AddLogEntry("Deleting original file: " & inFilePath)
                My.Computer.FileSystem.DeleteFile(inFilePath)
            End If


            Return stSplitOccured
        Catch ex As Exception
            AddLogEntry("Error occured in SplitRxFile(): " & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds a file name from a header line. "&lt;NAME&gt;" takes the text up to "&gt;" or "(".
    ''' ":1234 (PART)" becomes "O1234 (PART)", is cut at "(" and trimmed to "O1234". "O..." is cut
    ''' at "(". Characters not allowed in file names are removed; an empty result gives "Unknown
    ''' Name". No extension is added.
    ''' </summary>
    Private Function SplitRxFileAdjustFileName(inSourceName As String) As String
        Try
            Dim stFileName As String = ""
            If inSourceName.StartsWith("<") = True Then
                stFileName = inSourceName.Substring(1)
                If stFileName.Contains(">") = True Then stFileName = stFileName.Substring(0, stFileName.IndexOf(">"))
                If stFileName.Contains("(") = True Then stFileName = stFileName.Substring(0, stFileName.IndexOf("("))
            ElseIf inSourceName.StartsWith(":") = True Then
                stFileName = "O" & inSourceName.Substring(1)
                If stFileName.Contains("(") = True Then stFileName = stFileName.Substring(0, stFileName.IndexOf("("))
            ElseIf inSourceName.StartsWith("O") = True Then
                stFileName = inSourceName
                If stFileName.Contains("(") = True Then stFileName = stFileName.Substring(0, stFileName.IndexOf("("))
            End If

            stFileName = stFileName.Replace("?", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("<", "").Replace(">", "")
            stFileName = stFileName.Trim
            If stFileName.Length < 1 Then stFileName = "Unknown Name"

            Return stFileName
        Catch ex As Exception

        End Try
        ' Used only if the parsing above throws: the raw header with the same characters removed.
        inSourceName = inSourceName.Replace("?", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("*", "").Replace(":", "").Replace("""", "").Replace("<", "").Replace(">", "")
        inSourceName = inSourceName.Trim
        If inSourceName.Length < 1 Then inSourceName = "Unknown Name"
        Return inSourceName
    End Function
#End Region

    ''' <summary>
    ''' Empty overridable send hook.
    ''' </summary>
    Protected Overridable Sub SendNow()

    End Sub

    ''' <summary>
    ''' True when there is no work thread, or its state is exactly Aborted, Stopped or Unstarted.
    ''' Any other value, including combined flag values, counts as running.
    ''' </summary>
    Public ReadOnly Property Halted As Boolean
        Get
            If WorkThread Is Nothing Then Return True
            If WorkThread.ThreadState = Threading.ThreadState.Aborted Or WorkThread.ThreadState = Threading.ThreadState.Stopped Or WorkThread.ThreadState = Threading.ThreadState.Unstarted Then Return True
            Return False
        End Get
    End Property

End Class
