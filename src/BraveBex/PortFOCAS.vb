' Connects the server to a CNC control over FOCAS: it pulls programs from the control into local
' files, pushes queued files to it, and lists its directories. Each receive, send or listing
' builds its own FocasInterface and disconnects when done. The controller path comes from receive
' metadata or the queue item's target and defaults to 1. A configured PathNPath folder, when set,
' replaces the control's own directory or program-number addressing. A worker thread started by
' the constructor runs every second: it refreshes port status every 30 seconds and calls
' WorkBarcode. Multi-file receives run on a separate thread, and only one batch runs at a time.
Imports EvdeVan

Class PortFOCAS
    Inherits Port
    Private cfgUncAllowSubDirs As Boolean
    ''' <summary>
    ''' 0 when no multi-file receive is running and 1 while ReceiveSub runs; any nonzero value makes
    ''' the array Receive return at once, so a second batch is dropped, not queued.
    ''' </summary>
    Private stReceiveState As Int32 = 0
    ''' <summary>
    ''' These four fields carry one batch from the array Receive to the ReceiveSub thread; each
    ''' accepted batch overwrites them.
    ''' </summary>
    Private stReceiveParams() As String
    Private stReceiveDestination As String
    Private stReceiveMetadata As String
    Private stReceiveNewFilenames() As String
    ''' <summary>
    ''' The worker thread starts as soon as the base constructor returns, so WorkSub may run before
    ''' the caller gets the new object.
    ''' </summary>
    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray As String())
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        WorkThread = New Threading.Thread(AddressOf WorkSub)
        WorkThread.Start()
    End Sub
    ''' <summary>
    ''' Marks the port Closed and then calls AutoQueueDecomission; Open calls AutoQueueInitialize
    ''' after setting status.
    ''' </summary>
    Public Overrides Sub Close()
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        AutoQueueDecomission()
    End Sub
    Private Sub WorkSub()
        Threading.Thread.CurrentThread.Name = "Port_" & Config.Name
        ' A DateTime set to Nothing is DateTime.MinValue, so the first pass through the loop
        ' checks status at once.
        Dim LastStatusCheck As DateTime = Nothing
        While stAborting = False
            Try
                If LastStatusCheck.AddSeconds(30) < Now Then
                    LastStatusCheck = Now
                    If Config.IpAddress = "" Then
                        UpdateStatusFile(PortStates.Closed, "", 0, 0)
                    ElseIf Config.TcpPort <= 0 Then
                        UpdateStatusFile(PortStates.Closed, "", 0, 0)
                    ElseIf My.Computer.Network.Ping(Config.IpAddress) = True And stPortEnabled = True Then
                        If stPortState = PortStates.Closed Then
                            UpdateStatusFile(PortStates.Idle, "", 0, 0)
                        End If
                    Else
                        UpdateStatusFile(PortStates.Closed, "", 0, 0)
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Runs every second whatever the status check did, including when it threw.
            WorkBarcode()
            Threading.Thread.Sleep(1000)
        End While
    End Sub
    ''' <summary>
    ''' Single-file receive runs on the caller's thread; the final path InternalReceive reports goes
    ''' into a discarded variable.
    ''' </summary>
    Protected Overrides Sub Receive(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional ByVal inNewFilename As String = "")
        Dim dummy As String = ""
        Dim ControllerPath As Int16 = 1
        Try
            ' Metadata " 3 " gives path 3; an empty or non-numeric value throws, so the path stays
            ' 1.
            ControllerPath = CShort(inMetaData.Trim)
        Catch ex As Exception
        End Try
        InternalReceive(inParams, inDestination, dummy, ControllerPath, inNewFilename)
    End Sub
    ''' <summary>
    ''' Builds the local target path, reads one program from the control into it, and sets status
    ''' back to Idle on every exit, including after exceptions.
    ''' </summary>
    Private Sub InternalReceive(ByVal inParams As String, ByVal inDestination As String, ByRef outFinalPath As String, ByVal inControllerPath As Int16, ByVal inNewFilename As String)
        ' Declared outside the Try so the disconnect below can still reach it after an exception.
        Dim Focas As FocasInterface = Nothing
        Try
            ' With destination "C:\Rx" and params "O1000 (PART)", FullPath becomes "C:\Rx\O1000
            ' (PART)", because a missing trailing backslash is added first.
            Dim FullPath As String = inParams
            If Not inDestination Is Nothing Then
                If inDestination.Length > 0 Then
                    If Not inDestination.EndsWith("\") Then
                        inDestination &= "\"
                    End If
                    FullPath = inDestination & FullPath
                End If
            End If
            If inNewFilename Is Nothing Then
                inNewFilename = ""
            End If
            If inNewFilename.Length > 0 Then
                ' Only the part after the last backslash is replaced: "C:\Rx\O1000 (PART)" with
                ' new name "A.nc" gives "C:\Rx\A.nc". With no backslash, LastIndexOf returns -1
                ' and the whole path becomes the new name.
                FullPath = FullPath.Substring(0, FullPath.LastIndexOf("\") + 1) & inNewFilename
            End If
            ' The per-path suffix is appended after any renaming. Values 2 to 5 pick their own
            ' suffix, and every other value, including 1, uses the path 1 suffix.
            If inControllerPath = 2 Then
                FullPath &= Config.ReceiveFilenameSuffixPath2
            ElseIf inControllerPath = 3 Then
                FullPath &= Config.ReceiveFilenameSuffixPath3
            ElseIf inControllerPath = 4 Then
                FullPath &= Config.ReceiveFilenameSuffixPath4
            ElseIf inControllerPath = 5 Then
                FullPath &= Config.ReceiveFilenameSuffixPath5
            Else
                FullPath &= Config.ReceiveFilenameSuffixPath1
            End If
            ValidateRxFilename(FullPath, True, True, "")
            AddLogEntry("Receiving file: " & FullPath)
            Dim ComputerNumber As UShort = 3

            Focas = New FocasInterface(Config.IpAddress, CType(Config.TcpPort, UInt16), ComputerNumber)
            ' Connection is attempted through the property setter; reading it back decides whether
            ' to go on.
            Focas.Connected = True
            If Not Focas.Connected Then
                ' Leaving the Try here skips logging and falls through to the second disconnect
                ' and the Idle update.
                Exit Try
            End If
            Focas.SetPath(inControllerPath)
            UpdateStatusFile(PortStates.Receiving, FullPath, 0, 0)
            Dim PathConfig As String = Nothing
            ' A configured folder is used only when it is non-empty and matches this path number;
            ' otherwise PathConfig stays Nothing and the control's own addressing is used.
            If inControllerPath = 1 And Config.Path1Path <> "" Then
                PathConfig = Config.Path1Path
            ElseIf inControllerPath = 2 And Config.Path2Path <> "" Then
                PathConfig = Config.Path2Path
            ElseIf inControllerPath = 3 And Config.Path3Path <> "" Then
                PathConfig = Config.Path3Path
            ElseIf inControllerPath = 4 And Config.Path4Path <> "" Then
                PathConfig = Config.Path4Path
            ElseIf inControllerPath = 5 And Config.Path5Path <> "" Then
                PathConfig = Config.Path5Path
            End If
            ' The caller gets the local path even when the read below fails.
            outFinalPath = FullPath
            Dim Result As FocasInterface.ReturnCodes = FocasInterface.ReturnCodes.error_ZENDERIA_unanticipated_exception
            If PathConfig Is Nothing Then
                If Focas.FCNCInfo.Is30Series = True Then
                    Dim ReqFilename As String = inParams
                    ' Dropping the first character until no backslash remains leaves the text
                    ' after the last one. "SUB\O1000 (PART)" becomes "O1000 (PART)", and cutting
                    ' at " (" then gives "O1000", undoing the "name (comment)" form
                    ' RetrieveDirectory builds.
                    Do While ReqFilename.Contains("\")
                        ReqFilename = ReqFilename.Substring(1)
                    Loop
                    If ReqFilename.Contains(" (") = True Then
                        ReqFilename = ReqFilename.Substring(0, ReqFilename.IndexOf(" ("))
                    End If
                    ' Null characters from the control's directory string are removed and a
                    ' trailing "/" is ensured before the program name is appended.
                    Dim RxPath As String = Focas.FCNCInfo.CurrentDirectory30Series.Trim.Replace(vbNullChar, "")
                    If Not RxPath.EndsWith("/") Then RxPath &= "/"
                    Result = Focas.ReadFile30Series(RxPath & ReqFilename, FullPath, False)
                Else
                    Dim ReqFilename As String = inParams
                    Do While ReqFilename.Contains("\")
                        ReqFilename = ReqFilename.Substring(1)
                    Loop
                    If ReqFilename.Contains(" (") = True Then
                        ReqFilename = ReqFilename.Substring(0, ReqFilename.IndexOf(" ("))
                    End If
                    ' Older controls are read by program number, so the name must parse as a
                    ' 16-bit number such as "1000". Anything else throws, the outer Catch ends the
                    ' receive with no log entry, the second disconnect closes the connection, and
                    ' status returns to Idle.
                    Dim ReqProgNum As Int16 = CShort(ReqFilename)
                    Result = Focas.ReadFile(ReqProgNum, FullPath, False)
                End If
            Else
                Dim ReqFilename As String = inParams
                Do While ReqFilename.Contains("\")
                    ReqFilename = ReqFilename.Substring(1)
                Loop
                If ReqFilename.Contains(" (") = True Then
                    ReqFilename = ReqFilename.Substring(0, ReqFilename.IndexOf(" ("))
                End If
                If PathConfig.EndsWith("/") = False Then PathConfig &= "/"
                ' A configured folder "//DIR" becomes "//DIR/", so the request is "//DIR/O1000".
                Result = Focas.ReadFile30Series(PathConfig & ReqFilename, FullPath, False)
            End If
            Focas.Connected = False
            ' The receive event is raised only for a normal result; any other code is only logged.
            If Result = FocasInterface.ReturnCodes.normal Then
                RaiseRxEvent(FullPath)
            Else
                AddLogEntry("Unable to receive file: " & Result.ToString)
            End If
        Catch ex As Exception
        End Try
        ' This second disconnect covers exceptions thrown before the one above.
        Try
            If Focas IsNot Nothing Then Focas.Connected = False
        Catch ex As Exception
        End Try
        UpdateStatusFile(PortStates.Idle, "", 0, 0)
    End Sub
    ''' <summary>
    ''' Stores the batch in the shared fields and returns at once; ReceiveSub does the work on a new
    ''' thread.
    ''' </summary>
    Protected Overrides Sub Receive(ByVal inParams() As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional ByVal inNewFilenames() As String = Nothing)
        If stReceiveState > 0 Then Exit Sub
        stReceiveState = 1
        stReceiveParams = inParams
        stReceiveDestination = inDestination
        stReceiveMetadata = inMetaData
        stReceiveNewFilenames = inNewFilenames
        Dim RxThread As New Threading.Thread(AddressOf ReceiveSub)
        RxThread.Start()
    End Sub
    Private Sub ReceiveSub()
        Try
            If stReceiveParams Is Nothing = True Then Exit Try
            Dim CombineFullPath As String = ""
            Dim ControllerPath As Int16 = 1
            Try
                ControllerPath = CShort(stReceiveMetadata.Trim)
            Catch ex As Exception
            End Try
            ' The new-filename array is padded (or cut) to one entry per request, as Port.Receive
            ' does. An empty entry falls back to the requested name and is written back into the
            ' same array.
            If stReceiveNewFilenames Is Nothing Then stReceiveNewFilenames = New String() {}
            ' Resizes to one entry per request. With three params and no names, this gives three
            ' empty entries; surplus names are dropped.
            ReDim Preserve stReceiveNewFilenames(stReceiveParams.Length - 1)
            For PassIx As Int32 = 0 To stReceiveParams.Length - 1
                If stReceiveNewFilenames(PassIx) = "" Then
                    stReceiveNewFilenames(PassIx) = stReceiveParams(PassIx)
                End If
                Dim PassFinalPath As String = ""
                InternalReceive(stReceiveParams(PassIx), stReceiveDestination, PassFinalPath, ControllerPath, stReceiveNewFilenames(PassIx))
                ' With combining on, the first pass sets the combine target. Each later file is
                ' appended after a newline and then deleted. If reading, appending or deleting
                ' fails, that file is left separate.
                If PassIx > 0 And Config.ReceiveCombineFiles = True Then
                    Try
                        Dim PassContents As String = My.Computer.FileSystem.ReadAllText(PassFinalPath)
                        My.Computer.FileSystem.WriteAllText(CombineFullPath, vbNewLine & PassContents, True, System.Text.Encoding.ASCII)
                        My.Computer.FileSystem.DeleteFile(PassFinalPath)
                    Catch ex As Exception
                    End Try
                Else
                    ' Runs for pass 0, and for every pass when combining is off, so the target
                    ' always follows the latest received file.
                    CombineFullPath = PassFinalPath
                End If
            Next
            ' Applies only to combined batches of two or more. Every "%" in the merged text is
            ' removed, and a single "%" is then written at the start and "%" plus a newline at the
            ' end, replacing the file.
            If stReceiveParams.Length > 1 And Config.ReceiveCombineFiles = True Then
                Try
                    Dim CombineContents As String = My.Computer.FileSystem.ReadAllText(CombineFullPath)      'Unusual syntax on these focas generated programs.
                    CombineContents = CombineContents.Replace("%", "")
                    CombineContents = "%" & CombineContents & "%" & vbNewLine
                    My.Computer.FileSystem.WriteAllText(CombineFullPath, CombineContents, False, System.Text.Encoding.ASCII)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        ' Reset even after an exception, because the outer Catch swallows it, so a later batch can
        ' start.
        stReceiveState = 0
    End Sub
    ''' <summary>
    ''' Sends queued files one at a time over a single connection, logging each result.
    ''' </summary>
    Protected Overrides Sub QueueChanged2()
        Dim ComputerNumber As UShort = 3

        Dim Focas As New FocasInterface(Config.IpAddress, CType(Config.TcpPort, UInt16), ComputerNumber)
        Try
            ' These exits skip the disconnect below and the Idle status update.
            If Queue.Items Is Nothing = True Then Exit Sub
            If Queue.Items.Length < 1 Then Exit Sub
            Focas.Connected = True
            If Not Focas.Connected = True Then
                AddLogEntry("Unable to send file - connection to machine could not be established")
                Exit Try
            End If
            ' The handler is attached to this call's FocasInterface only; each call builds a new
            ' one.
            AddHandler Focas.UpdateProgress, AddressOf Me.UpdateSendProgress
            Do While Queue.Items.Length > 0
                ' "%HOLDING%\O1000" becomes ServerRoot & "SHARED\HOLDING\O1000". Holding files are
                ' logged by FileName, which keeps the server root out of the log.
                Dim PassFullPath As String = Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")
                Dim HoldingFile As Boolean = False
                If Queue.Items(0).FullPath.Contains("%HOLDING%") = True Then HoldingFile = True
                UpdateStatusFile(PortStates.Sending, Queue.Items(0).FileName, 0, 0)
                Dim ControllerPath As Int16 = 1
                Try
                    ' A Nothing or non-numeric TargetLocation leaves path 1.
                    If Queue.Items(0).TargetLocation Is Nothing = False Then ControllerPath = CShort(Queue.Items(0).TargetLocation.Trim)
                Catch ex As Exception
                End Try
                If HoldingFile = True Then
                    AddLogEntry("Sending file: " & Queue.Items(0).FileName)
                Else
                    AddLogEntry("Sending file: " & Queue.Items(0).FullPath)
                End If
                Dim PathConfig As String = Nothing
                If ControllerPath = 1 And Config.Path1Path <> "" Then
                    PathConfig = Config.Path1Path
                ElseIf ControllerPath = 2 And Config.Path2Path <> "" Then
                    PathConfig = Config.Path2Path
                ElseIf ControllerPath = 3 And Config.Path3Path <> "" Then
                    PathConfig = Config.Path3Path
                ElseIf ControllerPath = 4 And Config.Path4Path <> "" Then
                    PathConfig = Config.Path4Path
                ElseIf ControllerPath = 5 And Config.Path5Path <> "" Then
                    PathConfig = Config.Path5Path
                End If
                Dim Result As FocasInterface.ReturnCodes = FocasInterface.ReturnCodes.error_ZENDERIA_unanticipated_exception
                ' SetPath is called only for path-number addressing; a configured folder is passed
                ' to PutFile instead.
                If PathConfig Is Nothing Then
                    Focas.SetPath(ControllerPath)
                    Result = Focas.PutFile(PassFullPath)
                Else
                    If PathConfig.EndsWith("/") = False Then PathConfig &= "/"
                    Result = Focas.PutFile(PassFullPath, PathConfig)
                End If
                If Result = FocasInterface.ReturnCodes.normal Then
                    AddLogEntry("Transfer successful")
                Else
                    AddLogEntry("Problem with transfer: " & Result.ToString.Trim)
                End If
                ' Advance runs after every item, whether it succeeded or not. The loop rereads
                ' Items(0) and stops only when Items.Length reaches 0.
                Queue.Advance(True)
            Loop
            Focas.Connected = False
        Catch ex As Exception
        End Try
        ' Repeats the disconnect in case an exception skipped the one inside the loop's Try.
        Try
            Focas.Connected = False
        Catch ex As Exception
        End Try
        UpdateStatusFile(PortStates.Idle, "", 0, 0)
    End Sub
    ''' <summary>
    ''' The Static timestamp keeps its value between calls, so status is written at most once per
    ''' second; the first call always passes because it starts at MinValue.
    ''' </summary>
    Private Sub UpdateSendProgress(ByVal inProgress As Long, ByVal inTotal As Long)
        Static LastProgressUpdate As DateTime = Nothing
        If LastProgressUpdate.AddSeconds(1) > Now Then Exit Sub
        LastProgressUpdate = Now
        Try
            ' Any exception here, such as Items(0) no longer existing, is swallowed so the
            ' transfer is not interrupted.
            UpdateStatusFile(PortStates.Sending, Queue.Items(0).FileName, inProgress, inTotal)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Unlike WorkSub, this does not check stPortEnabled; any ping exception leaves the port
    ''' Closed.
    ''' </summary>
    Public Overrides Sub Open()
        Config.Reload()
        Try
            If Config.IpAddress = "" Then
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            ElseIf Config.TcpPort <= 0 Then
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            ElseIf My.Computer.Network.Ping(Config.IpAddress) = True Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
        End Try
        AutoQueueInitialize()
    End Sub
    ''' <summary>
    ''' Only pings. An exception from the ping, such as one caused by a bad or empty address, marks
    ''' the port Closed.
    ''' </summary>
    Public Overrides Sub Reset()
        Try
            If My.Computer.Network.Ping(Config.IpAddress) = True Then
                UpdateStatusFile(PortStates.Idle, "", 0, 0)
            Else
                UpdateStatusFile(PortStates.Closed, "", 0, 0)
            End If
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed, "", 0, 0)
        End Try
    End Sub
    Public Overrides ReadOnly Property Type() As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.FOCAS
        End Get
    End Property
    Public Overrides Sub ReloadConfig()
        Config.Reload()
    End Sub
    ''' <summary>
    ''' No terminal mode; TerminalEnd has nothing to close.
    ''' </summary>
    Public Overrides Function Terminal() As Boolean
        Return False
    End Function
    Public Overrides Sub TerminalEnd()
    End Sub
    ''' <summary>
    ''' Returns entries as "name (comment)" or just "name". It returns Nothing on connection
    ''' failure, a non-normal result, zero programs or any exception.
    ''' </summary>
    Friend Overrides Function RetrieveDirectory(ByVal inPath As Int16, ByVal inFolder As String) As String()
        Try

            Dim ComputerNumber As UShort = 3
            Dim Focas As New FocasInterface(Config.IpAddress, CType(Config.TcpPort, UInt16), ComputerNumber)
            Focas.Connected = True
            If Not Focas.Connected = True Then
                AddLogEntry("Unable to connect to CNC to establish directory listing")
                Return Nothing
            End If
            Focas.SetPath(inPath)
            Dim PathConfig As String = Nothing
            If inPath = 1 Then
                PathConfig = Config.Path1Path
            ElseIf inPath = 2 Then
                PathConfig = Config.Path2Path
            ElseIf inPath = 3 Then
                PathConfig = Config.Path3Path
            ElseIf inPath = 4 Then
                PathConfig = Config.Path4Path
            ElseIf inPath = 5 Then
                PathConfig = Config.Path5Path
            Else
                PathConfig = ""
            End If
            ' Here a configured folder is used only if it starts with "//", unlike the non-empty
            ' test in receive and send; path numbers outside 1 to 5 always use the control's own
            ' directory.
            If PathConfig.StartsWith("//") = False Then PathConfig = Nothing
            If PathConfig Is Nothing Then
                If Focas.FCNCInfo.Is30Series = True Then
                    Dim RequestPath As String = Focas.FCNCInfo.CurrentDirectory30Series.Trim
                    Dim Program30Info As New FocasInterface.FocasDSProgramList
                    Dim Result As FocasInterface.ReturnCodes = Focas.Read30seriesDirectory(Program30Info, RequestPath)
                    Focas.Connected = False
                    If Result = FocasInterface.ReturnCodes.normal Then
                        If Program30Info.ProgramCount > 0 Then
                            ' Comments are trimmed and wrapped in parentheses when needed. Name
                            ' "O1000" with comment "PART" gives "O1000 (PART)", while an empty
                            ' comment or "()" leaves just the name.
                            Dim Files(Program30Info.ProgramCount - 1) As String
                            For DirectoryFileIx As Int32 = 0 To Program30Info.ProgramCount - 1
                                Files(DirectoryFileIx) = Program30Info.ProgramFileName(DirectoryFileIx).Trim
                                Program30Info.ProgramComment(DirectoryFileIx) = Program30Info.ProgramComment(DirectoryFileIx).Trim
                                If Program30Info.ProgramComment(DirectoryFileIx).Length > 0 Then
                                    If Program30Info.ProgramComment(DirectoryFileIx).StartsWith("(") = False Then
                                        Program30Info.ProgramComment(DirectoryFileIx) = "(" & Program30Info.ProgramComment(DirectoryFileIx) & ")"
                                    End If
                                    If Program30Info.ProgramComment(DirectoryFileIx) <> "()" Then
                                        Files(DirectoryFileIx) &= " " & Program30Info.ProgramComment(DirectoryFileIx)
                                    End If
                                End If
                            Next
                            Return Files
                        End If
                    End If
                Else
                    Dim ProgInfo As New FocasInterface.FocasProgramList
                    Dim Result As FocasInterface.ReturnCodes = Focas.ReadDirectory(ProgInfo)
                    Focas.Connected = False
                    If Result = FocasInterface.ReturnCodes.normal Then
                        If ProgInfo.ProgramCount > 0 Then
                            Dim Files(ProgInfo.ProgramCount - 1) As String
                            ' ProgramNumber and ProgramComment are read from index 1 while Files
                            ' is filled from 0. Program 1000 with comment "(PART)" gives "1000
                            ' (PART)", which InternalReceive turns back into 1000.
                            For ProgIx As Int32 = 1 To ProgInfo.ProgramCount
                                Files(ProgIx - 1) = ProgInfo.ProgramNumber(ProgIx).ToString.Trim
                                If ProgInfo.ProgramComment(ProgIx).Replace(" ", "") <> "()" Then
                                    Files(ProgIx - 1) &= " " & ProgInfo.ProgramComment(ProgIx)
                                End If
                            Next
                            Return Files
                        End If
                    End If
                End If
            Else
                Try
                    Dim ProgInfo As New FocasInterface.FocasDSProgramList
                    Dim Result As FocasInterface.ReturnCodes = Focas.Read30seriesDirectory(ProgInfo, PathConfig)
                    Focas.Connected = False
                    If Result = FocasInterface.ReturnCodes.normal Then
                        If ProgInfo.ProgramCount > 0 Then
                            Dim Files(ProgInfo.ProgramCount - 1) As String
                            For DirectoryFileIx As Int32 = 0 To ProgInfo.ProgramCount - 1
                                Files(DirectoryFileIx) = ProgInfo.ProgramFileName(DirectoryFileIx).Trim
                                ProgInfo.ProgramComment(DirectoryFileIx) = ProgInfo.ProgramComment(DirectoryFileIx).Trim
                                If ProgInfo.ProgramComment(DirectoryFileIx).Length > 0 Then
                                    If ProgInfo.ProgramComment(DirectoryFileIx).StartsWith("(") = False Then
                                        ProgInfo.ProgramComment(DirectoryFileIx) = "(" & ProgInfo.ProgramComment(DirectoryFileIx) & ")"
                                    End If
                                    If ProgInfo.ProgramComment(DirectoryFileIx) <> "()" Then
                                        Files(DirectoryFileIx) &= " " & ProgInfo.ProgramComment(DirectoryFileIx)
                                    End If
                                End If
                            Next
                            Return Files
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        ' Reached after any failure or an empty listing.
        Return Nothing
    End Function
End Class
