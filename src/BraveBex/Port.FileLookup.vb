' Shuts a port down, runs text commands sent to it, finds requested files in the configured send
' folders, filters each outgoing line, and moves files dropped into a watched folder onto the send
' queue. Commands arrive as CR/LF-separated text and act on the port's open/close state, its queue
' and its receive path. A file request goes from FindFileSendFolders to InternalGetFileList, with
' IsWithinDirectory guarding any explicit subpath. A miss falls back to FileNotFoundMessage, which
' returns a generated notice file instead. The stAborting and stPortEnabled flags, Queue and
' Config are shared by all of these, and Halt clears the flags so the command and auto-queue paths
' stop acting.
Imports System.Threading
Imports System.Text
Imports System.Collections.ObjectModel

Partial Friend MustInherit Class Port
    Public Sub Halt()
        ' Set first so that any ProcessCommand call arriving while shutdown runs returns at once.
        stAborting = True

        ' Each teardown step has its own Try so a failure in one still lets the later steps run.
        Try
            AutoQueueWatcher.Dispose()
        Catch ex As Exception

        End Try

        Try
            Queue.Halt()
        Catch ex As Exception

        End Try

        Try
            ' The shared port counters drop only while the flags are still set, so calling Halt
            ' twice does not decrement them twice.
            If stPortEnabled = True Then
                stPortEnabled = False
                Main.cfgPortsUsed -= 1
            End If

            If stPortMonitoringEnabled = True Then
                stPortMonitoringEnabled = False
                Main.cfgMonitoringPortsUsed -= 1
            End If

        Catch ex As Exception

        End Try

        Try
            stTcpDprntHandler.Halt()
        Catch ex As Exception

        End Try

        Try
            If State <> PortStates.Closed Then
                Close()
            End If
        Catch ex As Exception

        End Try

        ' AutoQueueDecomission runs even when Close throws, and the 500 ms pause follows before
        ' Finalize.
        AutoQueueDecomission()

        Thread.Sleep(500)

        Finalize()
    End Sub
    Friend Sub TcpDprntPoll()
        ' The DPRNT handler is optional, so polling is skipped when none was created.
        If stTcpDprntHandler Is Nothing = False Then
            stTcpDprntHandler.TcpDprntPoll()
        End If
    End Sub
    ''' <summary>
    ''' Each CR/LF-separated line is matched case-insensitively by Contains, in this If order, so
    ''' the first keyword found in a line wins. Receive settings set by earlier lines apply only to
    ''' later lines of the same call.
    ''' </summary>
    Friend Overridable Sub ProcessCommand(inString As String, inConnection As Long)
        If stAborting = True Then Exit Sub

        If inString Is Nothing Then Exit Sub
        If inString = "" Then Exit Sub

        Dim CommandLines() As String = inString.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        If CommandLines Is Nothing Then Exit Sub

        Dim subRecvDest As String = ""
        ' Starts with one empty name per command line; a portrecvname- line replaces the whole
        ' array.
        Dim subRecvName() As String = New String((CommandLines.Length - 1)) {}
        For CommandLineScan As Integer = 0 To subRecvName.Length - 1
            subRecvName(CommandLineScan) = ""
        Next
        Dim subMetadata As String = ""

        For CommandLineScan As Integer = 0 To CommandLines.Length - 1
            If CommandLines(CommandLineScan).ToLower.Contains("portclose") = True Then
                Close()

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portopen") = True Then
                Open()

            ElseIf (CommandLines(CommandLineScan).ToLower.Contains("porthaltreset") = True) Or (CommandLines(CommandLineScan).ToLower.Contains("portreset") = True) Then
                Close()
                ' "porthaltreset" does not contain "portreset", so only the plain reset also
                ' clears the receive side.
                If CommandLines(CommandLineScan).ToLower.Contains("portreset") = True Then
                    ManualRxReset()
                End If

                ' Waits up to 11 polls of 100 ms (about 1.1 s) for the port to report Closed, then
                ' calls Open whether or not it did.
                For I As Integer = 0 To 10
                    If State = PortStates.Closed Then Exit For
                    Thread.Sleep(100)
                Next

                Open()

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("sendnow") = True Then
                If Queue.Items IsNot Nothing Then
                    If Queue.Items.Length > 0 Then
                        SendNow()
                    End If
                End If
            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portconfigreload") = True Then
                ReloadConfig()

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portrecvdest-") = True Then
                ' The value is taken from the lowered line, so the destination is stored in lower
                ' case; a blank value clears it.
                If CommandLines(CommandLineScan).ToLower.Replace("portrecvdest-", "").Trim = "" Then
                    subRecvDest = ""
                Else
                    subRecvDest = CommandLines(CommandLineScan).ToLower.Replace("portrecvdest-", "")
                End If

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portmetadata-") = True Then
                If CommandLines(CommandLineScan).ToLower.Replace("portmetadata-", "").Trim = "" Then
                    subMetadata = ""
                Else
                    subMetadata = CommandLines(CommandLineScan).ToLower.Replace("portmetadata-", "")
                End If

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portrecvname-") = True Then
                ' Skips the 13 characters of "portrecvname-" on the trimmed original line, keeping
                ' the names' case, then splits on "|". For example, "portrecvname-A1|B2" gives
                ' {"A1","B2"}. This assumes the line begins with the keyword.
                Dim s As String = CommandLines(CommandLineScan).Trim.Substring(13)
                If s = "" Then
                    subRecvName = Nothing
                Else
                    subRecvName = s.Split(New String() {"|"}, StringSplitOptions.None)
                End If

            ElseIf (CommandLines(CommandLineScan).ToLower.Contains("portmanualreceive-") = True) Or (CommandLines(CommandLineScan).ToLower.Contains("portmanualreceivebin-") = True) Then
                Dim CommandLine As String() = Nothing
                ' Everything after the first "-" is split on "|" with empty parts dropped. For
                ' example, "portmanualreceive-L1||L2" gives {"L1","L2"}.
                CommandLine = CommandLines(CommandLineScan).Substring(CommandLines(CommandLineScan).IndexOf("-") + 1).Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
                If CommandLine Is Nothing = False Then
                    Receive(CommandLine, subRecvDest, subMetadata, subRecvName)
                End If

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portterminalstart") = True Then
                Terminal()
                ' Remembers which connection started the terminal session.
                stTerminalConnection = inConnection

            ElseIf CommandLines(CommandLineScan).ToLower.Contains("portterminalfinish") = True Then
                TerminalEnd()

            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the full path of the first matching file, the path of a generated not-found file
    ''' when nothing matches, or Nothing for blank input or an unexpected error.
    ''' </summary>
    Protected Function FindFileSendFolders(inFileName As String) As String
        Try

            If inFileName Is Nothing Then Return Nothing
            If inFileName.Trim = "" Then Return Nothing

            Dim SearchFile As String = inFileName.Replace("/", "\")

            Dim SearchPath As String = ""
            ' Splits a path request into folder and name. For example, "sub/O1000" gives
            ' SearchPath "sub\" and SearchFile "O1000".
            If SearchFile.Contains("\") = True Then
                SearchPath = SearchFile
                Do Until SearchPath.EndsWith("\") = True
                    SearchPath = SearchPath.Substring(0, (SearchPath.Length - 1))
                Loop

                Do Until SearchFile.Contains("\") = False
                    SearchFile = SearchFile.Substring(1)
                Loop
            End If

            SearchFile = SearchFile.Trim

            ' The prefix test ignores case. The suffix test is made against the caller's original
            ' text rather than the bare name.
            If SearchFile.ToUpper.StartsWith(Config.SendFilenamePrefix.ToUpper.Trim) = False Then
                SearchFile = Config.SendFilenamePrefix.Trim & SearchFile
            End If

            If inFileName.ToUpper.EndsWith(Config.SendFilenameSuffix.ToUpper.Trim) = False Then
                SearchFile = SearchFile & Config.SendFilenameSuffix.Trim
            End If

            Dim SendDirectories() As String = Config.SendDirectories
            If SendDirectories Is Nothing Then Return Nothing

            Dim SearchOptions As FileIO.SearchOption = FileIO.SearchOption.SearchAllSubDirectories
            ' With subfolder search off, only the folder named in the request, or the send folder
            ' itself, is searched.
            If Config.RemoteSearchUnderSendDirectories = False Then SearchOptions = FileIO.SearchOption.SearchTopLevelOnly

            For DirectoryScan As Integer = 0 To SendDirectories.Length - 1
                If SendDirectories(DirectoryScan) <> "" Then
                    SearchFile = SearchFile.Replace("/", "\")

                    ' An explicit subpath is searched only in that one folder, even when recursive
                    ' search is enabled.
                    If (SearchOptions = FileIO.SearchOption.SearchTopLevelOnly) Or (SearchPath.Length > 0) Then
                        If SendDirectories(DirectoryScan).EndsWith("\") = False Then SendDirectories(DirectoryScan) &= "\"
                        ' A request like "/sub/O1000" yields "\sub\"; the leading slash is dropped
                        ' so the path stays relative to the send folder.
                        If SearchPath.StartsWith("\") = True Then SearchPath = SearchPath.Substring(1)

                        AddLogEntry("Searching for """ & SearchFile & """ in: """ & SendDirectories(DirectoryScan) & SearchPath & """")

                        Try
                            ' Subpaths that resolve outside the send folder, for example through
                            ' "..", are skipped rather than searched.
                            If IsWithinDirectory(SendDirectories(DirectoryScan), SendDirectories(DirectoryScan) & SearchPath) = False Then
                                Continue For
                            End If

                            Dim RecursiveListResults() As String = InternalGetFileList(SendDirectories(DirectoryScan) & SearchPath, False, SearchFile)
                            If RecursiveListResults Is Nothing = True Then
                                Continue For
                            Else
                                ' A non-recursive listing returns bare names, so the folder and
                                ' subpath are prefixed here.
                                Return (SendDirectories(DirectoryScan) & SearchPath & RecursiveListResults(0))
                            End If
                        Catch ex As Exception
                            AddLogEntry("Unable to search directories: " & ex.Message)
                            Continue For
                        End Try
                    Else
                        AddLogEntry("Searching for """ & SearchFile & """ in: """ & SendDirectories(DirectoryScan) & """ and subdirectories")
                        Try
                            Dim RecursiveListResults() As String = InternalGetFileList(SendDirectories(DirectoryScan), True, SearchFile)
                            If RecursiveListResults Is Nothing = False Then
                                ' A recursive listing already returns full paths.
                                Return RecursiveListResults(0)
                            End If
                        Catch ex As Exception
                            AddLogEntry("Unable to search directories: " & ex.Message)
                        End Try
                    End If
                End If
            Next

            AddLogEntry("Requested file not found")
            ' Reached only after every send folder has been tried without a match.
            Return FileNotFoundMessage(SearchFile)

        Catch ex As Exception

        End Try

        Return Nothing
    End Function
    Private Shared Function IsWithinDirectory(inBase As String, inPath As String) As Boolean
        ' Both paths are made absolute and given a trailing separator, so "C:\send" does not count
        ' as containing "C:\sendX\". The comparison ignores case.
        Dim BaseFull As String = IO.Path.GetFullPath(inBase)
        If BaseFull.EndsWith("\") = False Then BaseFull &= "\"
        Dim PathFull As String = IO.Path.GetFullPath(inPath)
        If PathFull.EndsWith("\") = False Then PathFull &= "\"
        Return PathFull.StartsWith(BaseFull, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Returns an array of at most one entry holding the first match, or Nothing when there is no
    ''' match or an error occurs. The shape mirrors dir /b (bare name) or dir /s /b (full path).
    ''' </summary>
    Private Function InternalGetFileList(inDirectory As String, inSubdirectories As Boolean, inFileSpec As String) As String()
        Try
            If inDirectory.EndsWith("\") = False Then inDirectory &= "\"

            ' A double quote would end the quoted argument passed to cmd, so such names are
            ' refused outright.
            If (inFileSpec IsNot Nothing AndAlso inFileSpec.Contains("""")) OrElse inDirectory.Contains("""") Then Return Nothing
            ' No cmd.exe off Windows: the same first match, a bare name, or a full path with subfolders.
            If IO.Path.DirectorySeparatorChar = "/"c Then
                ' On non-Windows systems, EnumerateFiles applies the same wildcard pattern and
                ' keeps only the first hit.
                Dim Found As String = IO.Directory.EnumerateFiles(inDirectory, inFileSpec, If(inSubdirectories, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly)).FirstOrDefault
                Return If(Found Is Nothing, Nothing, {If(inSubdirectories, Found, IO.Path.GetFileName(Found))})
            End If

            Dim Params As String = ""
            If inSubdirectories = True Then
                Params = "/C dir """ & inDirectory & inFileSpec & """ /s /b"
            Else
                Params = "/C dir """ & inDirectory & inFileSpec & """ /b"
            End If

            Dim TheProcess As New Process
            Dim SInfo As New ProcessStartInfo("cmd.exe", Params)
            SInfo.UseShellExecute = False
            SInfo.CreateNoWindow = True
            SInfo.RedirectStandardOutput = True
            SInfo.WindowStyle = ProcessWindowStyle.Hidden
            TheProcess.StartInfo = SInfo
            TheProcess.Start()

            Dim MyString As String
            Using MyReader As System.IO.StreamReader = TheProcess.StandardOutput
                ' Only the first output line is read, which is why no more than one match ever
                ' comes back.
                MyString = MyReader.ReadLine
            End Using

            TheProcess.Close()

            ' No output, for example when dir finds nothing and writes only to standard error,
            ' means no match.
            If MyString Is Nothing Then Return Nothing
            If MyString = "" Then Return Nothing

            Return MyString.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        Catch ex As Exception
            AddLogEntry("Error searching directory: " + ex.Message)
        End Try

        Return Nothing
    End Function
    Private Function FileNotFoundMessage(inSearchName As String) As String
        Try
            ' Each port has its own holding folder under the server root, created on first use.
            If My.Computer.FileSystem.DirectoryExists(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name) = False Then
                My.Computer.FileSystem.CreateDirectory(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name)
            End If

            ' The request's %FILENAME% placeholder is filled with the upper-cased search name, and
            ' the file is overwritten on every miss.
            Dim FileMsg As String = Config.RequestNotFoundMessage.Replace("%FILENAME%", inSearchName.ToUpper)

            My.Computer.FileSystem.WriteAllText(ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name & "\FILENOTFOUND.TXT", FileMsg, False)

            If Queue.Items Is Nothing = False Then
                If Queue.Items.Length > 0 Then
                    For I As Integer = 0 To Queue.Items.Length - 1
                        ' The name comparison is exact and case-sensitive.
                        If Queue.Items(I).FileName = "FILENOTFOUND.TXT" Then
                            Queue.Items(I) = Nothing
                        End If
                    Next
                End If
            End If

            Return ServerInfo.ServerRoot & "SHARED\HOLDING\" & Config.Name & "\FILENOTFOUND.TXT"

        Catch ex As Exception
            ' An empty string rather than Nothing signals that the notice could not be written.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the line filtered and terminated with inEob, or "" when the line is to be dropped.
    ''' State carries over between calls, so inFirstLine must be True on each new file's first line.
    ''' </summary>
    Protected Function ProcessLine(inLine As String, inEob As String, Optional inFirstLine As Boolean = False, Optional inNotFoundMessage As Boolean = False) As String
        '88888888888VARIABLE DECLARATION88888888888
        Static xBeyondSkipAfter As Boolean = False
        Static xSkipDataBefore As Boolean
        ' Static locals are captured on the first call for each Port instance and then kept for
        ' that instance's lifetime.
        Static xSkipAllDataAfter As String = Config.SkipAllDataAfter(True)
        Static xSkipDataBeforeString As String = Config.SkipDataUpToAndIncluding(True)
        Static xSendBlanks As Boolean = Config.SendBlankLines
        Static xSkipLinesThatStartWith As String = Config.SkipLinesThatStartWith(True)
        Static xSkipLinesThatContain As String = Config.SkipLinesThatContain(True)
        Static xSkipDataStartingWith As String = Config.SkipDataStartingWith(True)
        Static xForceUpperCase As Boolean = Config.SendForceUpperCase
        Dim xLine As String
        Static xCodePage As Integer = 0

        'Make sure the code page variable is set up
        If xCodePage = 0 Then
            ' Sets the highest character code allowed through: 127 for seven-bit or smaller
            ' serial/parallel framing, otherwise 255.
            If (Config.PortType = EvdeVan.ConfigFunctions.PortTypes.Standard) Or (Config.PortType = EvdeVan.ConfigFunctions.PortTypes.SerialDirectFile) Or (Config.PortType = EvdeVan.ConfigFunctions.PortTypes.Parallel) Then
                If Config.DataBits < 8 Then
                    xCodePage = 127
                Else
                    xCodePage = 255
                End If
            Else
                xCodePage = 255
            End If
        End If

        '88888888888MAIN ROUTINE88888888888
        If inFirstLine = True Then
            ' A not-found notice starts already past the start marker, so its text is not searched
            ' for one.
            xBeyondSkipAfter = inNotFoundMessage
            xSkipDataBefore = False
        End If

        ' After the end marker has been seen, every later line is dropped until the next first
        ' line resets this flag.
        If xSkipDataBefore = True Then
            Return ""
        End If


        Try
            Dim xLineData As String = ""
            Dim xSkipBefore As String = xSkipDataBeforeString
            If xSkipBefore = "" Then
                xBeyondSkipAfter = True
            End If

            Dim xSkipAfter As String = xSkipAllDataAfter

            If (xBeyondSkipAfter = False) And (inLine.Contains(xSkipBefore) = False) Then
                Return ""
            End If

            If xBeyondSkipAfter = False Then
                ' Keeps only the text after the start marker. For example, marker "%" and line
                ' "%O1000" give "O1000".
                xLineData = inLine.Substring(inLine.IndexOf(xSkipBefore) + xSkipBefore.Length)
                xBeyondSkipAfter = True

                If xLineData.Trim = "" Then Return ""
            ElseIf (inLine.Contains(xSkipAllDataAfter) = True) And (xSkipAfter.Length > 0) Then
                xSkipDataBefore = True
                xLineData = inLine.Substring(0, inLine.IndexOf(xSkipAllDataAfter))
            Else
                xLineData = inLine
            End If

            If xLineData.Trim = "" Then
                'Do not process empty lines (unless the send blank lines flag is true)
            ElseIf xLineData.StartsWith(xSkipLinesThatStartWith) = True And xSkipLinesThatStartWith.Length > 0 Then
                Return ""
            ElseIf xLineData.Contains(xSkipLinesThatContain) = True And xSkipLinesThatContain.Length > 0 Then
                Return ""
            Else
                If xLineData.Contains(xSkipDataStartingWith) = True And xSkipDataStartingWith.Length > 0 Then
                    xLineData = xLineData.Substring(0, xLineData.IndexOf(xSkipDataStartingWith))
                End If
            End If

            'Do not send data that exceeds allowable ASCII ranges
            xLine = ""
            For xTempScan As Integer = 0 To xLineData.Length - 1
                ' Characters above the limit become spaces. For example, with the 127 limit, a
                ' character whose Asc value is 233 is sent as " ".
                If Asc(xLineData(xTempScan)) > xCodePage Then
                    xLine &= " "
                Else
                    xLine &= xLineData(xTempScan)
                End If
            Next

            xLineData = xLine
            xLine = Nothing

            Static Substitutions() As EvdeVan.ConfigFunctions.SubstitutionStructure = Config.SendCharacterSubstitution
            If Substitutions Is Nothing = False Then
                Dim xString As String = ""
                If xLineData <> "" Then
                    For G As Integer = 0 To xLineData.Length - 1
                        For GG As Integer = 0 To Substitutions.Length - 1
                            ' The first substitution whose OldChar matches is applied. A character
                            ' that matches none is kept only once the last substitution has been
                            ' tried.
                            If xLineData(G) = Substitutions(GG).OldChar Then
                                xString &= Substitutions(GG).NewChar
                                Exit For
                            ElseIf GG = (Substitutions.Length - 1) Then
                                xString &= xLineData(G)
                            End If
                        Next
                    Next
                End If
                xLineData = xString
            End If

            'Reattach line terminator
            If xLineData.Trim = "" Then
                ' This reads Config directly, while the Catch below uses the cached copy of the
                ' same setting.
                If Config.SendBlankLines = True Then
                    xLineData &= inEob
                End If
            Else
                xLineData &= inEob
            End If

            If xForceUpperCase = True Then
                ' Upper-casing runs last, after substitution, so the terminator is upper-cased
                ' too.
                Return xLineData.ToUpper
            Else
                Return xLineData
            End If

        Catch ex As Exception
            ' On any error the line is either replaced by a bare terminator or dropped.
            If xSendBlanks = True Then
                Return inEob
            End If
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Moves a newly seen file into the queue folder and queues it, then deletes leftover
    ''' .AUTOQUEUE files that no queue entry refers to.
    ''' </summary>
    Private Sub AutoQueue(inName As String, inFullPath As String)
        ' One file at a time: the watcher raises its events on more than one thread at once.
        SyncLock stAutoQueueLock
        ' Files arriving while the port is disabled are left where they are.
        If stPortEnabled = True Then
            ' The short pause gives the writing process a moment before the file is moved.
            Thread.Sleep(250)

            Try
                If My.Computer.FileSystem.FileExists(inFullPath) = True Then
                    ' The name is made unique by appending a timestamp, for example
                    ' "O1000(yyyyMMddHHmmss).AUTOQUEUE".
                    Dim NewFileName As String = ServerInfo.QueuePath & inName & "(" & Now.ToString("yyyyMMddHHmmss") & ").AUTOQUEUE"
                    My.Computer.FileSystem.MoveFile(inFullPath, NewFileName)
                    Dim NewQueueItem As New QueueFunctions.QueueListItem(NewFileName, Config.AutoQueueType, 0, 1)
                    Queue.Add(NewQueueItem, QueueFunctions.QueueListItem.QueueLocationTypes.Back)
                Else
                    ' A second event for a file that has already been moved lands here; leaving
                    ' the SyncLock this way still releases the lock.
                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            Try
                Dim AutoQueueFiles As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(ServerInfo.QueuePath, FileIO.SearchOption.SearchTopLevelOnly, New String() {"*.AUTOQUEUE"})
                If AutoQueueFiles Is Nothing Then Exit Sub

                Dim QueueScan As String

                Dim QueueItems() As QueueFunctions.QueueListItem = Queue.Items

                ' With no queue entries at all, every .AUTOQUEUE file is an orphan and is deleted.
                If QueueItems Is Nothing Then
                    For Each QueueScan In AutoQueueFiles
                        My.Computer.FileSystem.DeleteFile(QueueScan)
                    Next
                Else
                    For Each QueueScan In AutoQueueFiles
                        Dim MasterScan As String = QueueScan
                        ' Reduces the path to its bare file name so it can be compared with queue
                        ' entries, ignoring case.
                        Do Until QueueScan.Contains("\") = False And QueueScan.Contains("/") = False
                            QueueScan = QueueScan.Substring(1)
                        Loop

                        Dim FileExistsInQueue As Boolean = False


                        For I As Integer = 0 To QueueItems.Length - 1
                            If QueueScan.ToUpper = QueueItems(I).FileName.ToUpper Then
                                FileExistsInQueue = True
                                Exit For
                            End If
                        Next

                        If FileExistsInQueue = False Then
                            My.Computer.FileSystem.DeleteFile(MasterScan)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
        End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Changed, Created and Renamed all route to AutoQueue. One file may raise several of these
    ''' events, and the existence check absorbs the repeats.
    ''' </summary>
    Private Sub AutoQueueWatcher_Changed(sender As Object, e As IO.FileSystemEventArgs) Handles AutoQueueWatcher.Changed
        AutoQueue(e.Name, e.FullPath)
    End Sub
    Private Sub AutoQueueWatcher_Created(sender As Object, e As IO.FileSystemEventArgs) Handles AutoQueueWatcher.Created
        AutoQueue(e.Name, e.FullPath)
    End Sub
    Private Sub AutoQueueWatcher_Renamed(sender As Object, e As IO.RenamedEventArgs) Handles AutoQueueWatcher.Renamed
        AutoQueue(e.Name, e.FullPath)
    End Sub
End Class
