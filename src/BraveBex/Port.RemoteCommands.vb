' Turns text lines received from a machine port into actions. Each line goes to
' ProcessRemoteCommands, which checks it against configured command strings in a fixed order, and
' the first match wins. A match runs one action: update monitoring values, start an external
' program, queue a file at the front of the send queue, or write a directory listing for pickup.
' ReceiveProcessMatch does all the matching and pulls out the text after the command.
' QuoteLaunchArgument escapes that text before it is passed to a launched program, and CleanQueue
' drops queue entries whose files no longer exist.
Imports System.Management
Imports System.IO
Imports FluentFTP
Imports System.Threading

Partial Friend MustInherit Class Port

#Region "Monitoring Settings"

#End Region

#Region "Remote Command Processing"

    ''' <summary>
    ''' Branch order matters: matching is by substring, so when one configured command is contained
    ''' in another, the branch checked first takes the line. Every branch ends the call, so one line
    ''' runs at most one action.
    ''' </summary>
    Protected Sub ProcessRemoteCommands(ByVal inLine As String)

        ' ReceiveProcessMatch only writes Param when it returns True, so Param holds the text for
        ' the branch that matched.
        Dim Param As String = ""

        ' As a Static local in an instance method, this is read from Config once per Port on the
        ' first call and then kept. Later changes to Config.MonitoringType do not change which
        ' DPRNT branches are active.
        Static MonitoringType As EvdeVan.ConfigFunctions.MonitoringTypes = Config.MonitoringType

        ' The ignore command is checked first, so a line containing it is dropped even if it also
        ' holds another command.
        If ReceiveProcessMatch(inLine, Config.RemoteCommandToIgnore, Param) Then
            AddLogEntry("Ignored command " & Config.RemoteCommandToIgnore & " received in line: " & inLine)
            Exit Sub
        End If

        ' Lines containing this literal prefix are logged and dropped before any monitoring or
        ' remote command is considered.
        If ReceiveProcessMatch(inLine, "&HE:", Param) Then
            AddLogEntry("Ignored prefix received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntAlarmCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT alarm command " & Config.DprntAlarmCommand & " received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntBatchNameCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT batch name command " & Config.DprntBatchNameCommand & " received in line: " & inLine)
            MonitoringSetBatchName(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntBatchQtyCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT batch quantity command " & Config.DprntBatchQtyCommand & " received in line: " & inLine)
            ' CInt rejects text that cannot convert, and such values are dropped without a log
            ' entry. The same pattern is used for part counter, reference time, parts per cycle,
            ' sequence and tool.
            Try
                MonitoringSetBatchQty(CInt(Param.Trim()))
            Catch ex As Exception
                'Ignore floats
            End Try
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustDoubleCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom double command " & Config.DprntCustDoubleCommand & " received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustNumberCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom number command " & Config.DprntCustNumberCommand & " received in line: " & inLine)
            MonitoringSetCustomNumber(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText1Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 1 command " & Config.DprntCustText1Command & " received in line: " & inLine)
            MonitoringSetCustomText1(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText2Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 2 command " & Config.DprntCustText2Command & " received in line: " & inLine)
            MonitoringSetCustomText2(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText3Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText3Command & " received in line: " & inLine)
            MonitoringSetCustomText3(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText4Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText4Command & " received in line: " & inLine)
            MonitoringSetCustomText4(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText5Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText5Command & " received in line: " & inLine)
            MonitoringSetCustomText5(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText6Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText6Command & " received in line: " & inLine)
            MonitoringSetCustomText6(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText7Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText7Command & " received in line: " & inLine)
            MonitoringSetCustomText7(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText8Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText8Command & " received in line: " & inLine)
            MonitoringSetCustomText8(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCustText9Command, Param) And MonitoringType Then
            AddLogEntry("DPRNT custom text 3 command " & Config.DprntCustText9Command & " received in line: " & inLine)
            MonitoringSetCustomText9(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntEmailCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT email command " & Config.DprntEmailCommand & " received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntFinishCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT finish command " & Config.DprntFinishCommand & " received in line: " & inLine)
            ' DT60 monitoring, or a setup with no start command, treats finish as a completed
            ' cycle. Otherwise finish closes the running period that the start command opened by
            ' setting the status to Idle.
            If Config.MonitoringType = EvdeVan.ConfigFunctions.MonitoringTypes.DT60 Then
                MonitoringRegisterManualCompletionSignal()
            ElseIf Config.DprntStartCommand = "" Then
                MonitoringRegisterManualCompletionSignal()
            Else
                MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Idle)
            End If
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntCommitIdleCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT commit idle command " & Config.DprntCommitIdleCommand & " received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntIdleCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT idle command " & Config.DprntIdleCommand & " received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntJobCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT job command " & Config.DprntJobCommand & " received in line: " & inLine)
            MonitoringSetJob(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntModeCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT mode command " & Config.DprntModeCommand & " received in line: " & inLine)
            MonitoringSetMode(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntOperatorCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT operator command " & Config.DprntOperatorCommand & " received in line: " & inLine)
            MonitoringSetOperatorName(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntPartCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT part id command " & Config.DprntPartCommand & " received in line: " & inLine)
            MonitoringSetPartID(Param)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntPartCounterCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT part counter command " & Config.DprntPartCounterCommand & " received in line: " & inLine)
            Try
                MonitoringSetResettablePartCount(CInt(Param.Trim()))
            Catch ex As Exception
                'Ignore floats
            End Try
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntPausedCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT paused command " & Config.DprntPausedCommand & " received in line: " & inLine)
            MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Paused)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntReferenceTimeCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT reference time command " & Config.DprntReferenceTimeCommand & " received in line: " & inLine)
            Try
                MonitoringSetReferenceRuntime(CInt(Param.Trim()))
            Catch ex As Exception
                'Ignore floats & timespans
            End Try
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntPartsPerCycleCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT parts per cycle command " & Config.DprntPartsPerCycleCommand & " received in line: " & inLine)
            Try
                MonitoringSetPartsPerCycle(CInt(Param.Trim()))
            Catch ex As Exception
                'Ignore floats
            End Try
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntResumeCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT resume command " & Config.DprntResumeCommand & " received in line: " & inLine)
            MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Running)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntSequenceCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT sequence command " & Config.DprntSequenceCommand & " received in line: " & inLine)
            Try
                MonitoringSetSequence(CInt(Param.Trim()))
            Catch ex As Exception
                'Ignore floats
            End Try
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntStartCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT start command " & Config.DprntStartCommand & " received in line: " & inLine)
            MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Running)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntPartIncrementCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT part counter increment command " & Config.DprntPartIncrementCommand & " received in line: " & inLine)
            MonitoringRegisterManualCompletionSignal()
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntToolCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT tool command " & Config.DprntToolCommand & " received in line: " & inLine)
            Try
                MonitoringSetTool(CInt(Param.Trim))
            Catch ex As Exception
                'Ignore floats
            End Try
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.LaunchCommand, Param) Then
            AddLogEntry("Launch command " & Config.LaunchCommand & " received in line: " & inLine)
            Try
                Dim LaunchProgramScrubbed As String = Config.LaunchProgram
                ' A bare file name is resolved under the server root. For example, LaunchProgram
                ' "run.exe" with ServerRoot "C:\Srv" gives "C:\Srv\run.exe", and the separator is
                ' added only when the root lacks it.
                If Not LaunchProgramScrubbed.Contains("\") Then
                    LaunchProgramScrubbed = ServerInfo.ServerRoot
                    If Not LaunchProgramScrubbed.EndsWith("\") Then LaunchProgramScrubbed &= "\"
                    LaunchProgramScrubbed &= Config.LaunchProgram
                End If
                If My.Computer.FileSystem.FileExists(LaunchProgramScrubbed) Then
                    Dim LaunchProc As Process
                    ' The machine name is wrapped in quotes as it is, while Param goes through
                    ' QuoteLaunchArgument. The log line shows Param raw, not in its escaped form.
                    If Config.LaunchCommandArguments = EvdeVan.ConfigFunctions.LaunchCommandArgTypes.Both Then
                        AddLogEntry("Launched program """ & LaunchProgramScrubbed & """ with arguments """"" & Config.Name & """ " & Param & """")
                        LaunchProc = Process.Start(LaunchProgramScrubbed, """" & Config.Name & """ " & QuoteLaunchArgument(Param))
                    ElseIf Config.LaunchCommandArguments = EvdeVan.ConfigFunctions.LaunchCommandArgTypes.MachineName Then
                        AddLogEntry("Launched program """ & LaunchProgramScrubbed & """ with arguments """ & Config.Name & """")
                        LaunchProc = Process.Start(LaunchProgramScrubbed, """" & Config.Name & """")
                    ElseIf Config.LaunchCommandArguments = EvdeVan.ConfigFunctions.LaunchCommandArgTypes.Arguments Then
                        AddLogEntry("Launched program """ & LaunchProgramScrubbed & """ with arguments """ & Param & """")
                        LaunchProc = Process.Start(LaunchProgramScrubbed, QuoteLaunchArgument(Param))
                    Else
                        AddLogEntry("Launched program """ & LaunchProgramScrubbed & """ with no arguments")
                        LaunchProc = Process.Start(LaunchProgramScrubbed)
                    End If
                    ' Polls every 100 ms for up to about five seconds. Dispose releases the
                    ' process handle whether or not the program has exited.
                    Dim Timeout As DateTime = Now()
                    While Not LaunchProc.HasExited
                        System.Threading.Thread.Sleep(100)
                        If Timeout.AddSeconds(5) < Now Then Exit While
                    End While
                    LaunchProc.Dispose()
                Else
                    AddLogEntry("Unable to find launch program: " & LaunchProgramScrubbed)
                End If
            Catch ex As Exception
                AddLogEntry("Unable to start launch program: " & ex.Message)
            End Try
            Exit Sub
            'We don't process redirect command for this port type
        ElseIf ReceiveProcessMatch(inLine, Config.RedirectCommand, Param) Then
            AddLogEntry("Redirect command " & Config.RedirectCommand & " received in line: " & inLine)
            Exit Sub
            'Remote Command commands
        ElseIf ReceiveProcessMatch(inLine, Config.RemoteCommandDNC, Param) Then
            AddLogEntry("Remote DNC command " & Config.RemoteCommandDNC & " received in line: " & inLine)
            ' A null result means nothing is queued. A path ending in FILENOTFOUND.TXT is still
            ' queued, just not logged as found.
            Dim TestParam As String = FindFileSendFolders(Param)
            If TestParam IsNot Nothing Then
                If Not TestParam.ToUpper.EndsWith("FILENOTFOUND.TXT") Then
                    AddLogEntry("Requested file found: " & TestParam)
                End If
                ' Queued as a single send at the front, so it goes ahead of files already waiting.
                ' RequestClearsQueue empties the queue first.
                Dim Qitem As New QueueFunctions.QueueListItem(TestParam, EvdeVan.QueueFunctions.QueueListItem.QueueTypes.Send_Once, 0, 1)
                If Config.RequestClearsQueue Then Queue.Clear()
                Queue.Add(Qitem, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
            End If
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.RemoteCommandGet, Param) Then
            AddLogEntry("Remote request command " & Config.RemoteCommandGet & " received in line: " & inLine)
            Dim TestParam As String = FindFileSendFolders(Param)
            If TestParam IsNot Nothing Then
                If Not TestParam.ToUpper().EndsWith("FILENOTFOUND.TXT") Then
                    AddLogEntry("Requested file found: " & TestParam)
                End If
                ' Same flow as the DNC branch, except the item is queued with the GET type.
                Dim Qitem As New QueueFunctions.QueueListItem(TestParam, EvdeVan.QueueFunctions.QueueListItem.QueueTypes.GET, 0, 1)
                If Config.RequestClearsQueue Then Queue.Clear()
                Queue.Add(Qitem, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
            End If
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.RemoteCommandPut, Param) Then
            AddLogEntry("Remote save command " & Config.RemoteCommandPut & " received in line: " & inLine)
            ' Everything from the first occurrence of the receive truncate string onward is
            ' removed from the file name text.
            If Config.ReceiveFilenameTruncateString.Length > 0 Then
                If Param.Contains(Config.ReceiveFilenameTruncateString) Then
                    Param = Param.Substring(0, Param.IndexOf(Config.ReceiveFilenameTruncateString))
                End If
            End If
            ' Pauses 250 ms, then optionally clears the queue. Both paths end the call.
            Thread.Sleep(250)
            If Config.RequestClearsQueue Then
                Queue.Clear()
                Exit Sub
            Else
                Exit Sub
            End If
        ElseIf ReceiveProcessMatch(inLine, Config.RemoteCommandDir, Param) Then
            AddLogEntry("Remote request command " & Config.RemoteCommandDir & " (NOT VALID FOR PORT TYPE) received in line: " & inLine)
            ' The listing text is written to a fixed file under the holding folder. The path is
            ' joined without adding a separator, so ServerRoot must already end with one.
            Dim myString As String = DirectoryGenerate(True, Config.RemoteSearchUnderSendDirectories, Param.Trim())
            Try
                Dim myFilename As String = ServerInfo.ServerRoot & "SHARED\HOLDING\DIR FOR " & Config.Name & ".FWDNCAutoQueue"
                My.Computer.FileSystem.WriteAllText(myFilename, myString, False)
                ' The listing file is queued at the front as a GET item. Any error while writing
                ' or queuing is dropped, and the 100 ms pause still follows.
                Dim MyQueueItem As New QueueFunctions.QueueListItem(myFilename, EvdeVan.QueueFunctions.QueueListItem.QueueTypes.GET, 0, 1)
                If Config.RequestClearsQueue Then Queue.Clear()
                Queue.Add(MyQueueItem, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
            Catch ex As Exception
                'Ignore the Exception
            End Try
            Thread.Sleep(100)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, "(VALNONIA DIRECTORY)", Param) Then
            AddLogEntry("Remote directory response (NOT VALID FOR PORT TYPE) (VALNONIA DIRECTORY) received in line: " & inLine)
            Exit Sub
        ElseIf ReceiveProcessMatch(inLine, Config.DprntVariableCommand, Param) And MonitoringType Then
            AddLogEntry("DPRNT variable save command (A) " & Config.DprntVariableCommand & " received in line: " & inLine)
            Dim Parameters As String()
            ' Splits on "=", space and "*" and drops empty pieces. For example, " 500 = 12.5"
            ' becomes {"500", "12.5"}, which sets macro 500 to 12.5.
            Parameters = Param.Split(New String() {"=", " ", "*"}, StringSplitOptions.RemoveEmptyEntries)
            If Parameters IsNot Nothing AndAlso Parameters.Length >= 2 Then
                If Parameters(0).Length > 0 And Parameters(1).Length > 0 Then
                    Try
                        ' The first piece must convert to an integer and the second to a double.
                        ' If either fails, the line is ignored.
                        Dim VarMacro As Integer = CInt(Parameters(0).Trim)
                        Dim VarValue As Double = CDbl(Parameters(1).Trim)
                        MonitoringSetMacroVariable(VarMacro, VarValue)
                    Catch ex As Exception
                        'Ignore file read errors and such
                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes entries from the head of the queue until the head's file exists or the queue is
    ''' empty. Entries behind a present file are not checked.
    ''' </summary>
    Protected Sub CleanQueue()
        Do
            Dim Items As QueueFunctions.QueueListItem() = Queue.Items
            ' %HOLDING% is expanded to the holding folder before the check. For example,
            ' "%HOLDING%\A.NC" becomes ServerRoot & "SHARED\HOLDING\A.NC", which relies on
            ' ServerRoot ending with a separator.
            If Items Is Nothing OrElse Items.Length = 0 OrElse My.Computer.FileSystem.FileExists(Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")) Then
                Exit Do
            End If
            AddLogEntry("File in queue is unavailable: " & Items(0).FullPath)
            ' Advances past the missing head, then the loop rereads Items so the new head is
            ' checked.
            Queue.Advance(False)
        Loop
    End Sub

    ''' <summary>
    ''' Returns True when inDataLine contains inCommand, and sets outParam to the cleaned text after
    ''' the first occurrence. A null or blank command or line never matches, which lets unused
    ''' config commands be left empty.
    ''' </summary>
    Protected Function ReceiveProcessMatch(ByVal inDataLine As String, ByVal inCommand As String, ByRef outParam As String) As Boolean
        Dim Result As Boolean
        If inCommand Is Nothing Then
            Result = False
        ElseIf inCommand.Trim() = "" Then
            Result = False
        ElseIf inDataLine Is Nothing Then
            Result = False
        ElseIf inDataLine.Trim() = "" Then
            Result = False
        ElseIf inDataLine.Contains(inCommand) Then
            ' Takes everything after the command, then removes the ASCII device control characters
            ' 17 through 20, every "%", and null characters.
            outParam = inDataLine.Substring(inDataLine.IndexOf(inCommand) + inCommand.Length).Replace(ChrW(17), "").Replace(ChrW(18), "").Replace(ChrW(19), "").Replace(ChrW(20), "").Replace("%", "").Replace(vbNullChar, "")
            ' A ")" with no "(" is treated as the end of a comment wrapper. For example, line
            ' "(GET PART1)" with command "GET " gives "PART1)", which becomes "PART1".
            If outParam.Contains(")") And Not outParam.Contains("(") Then
                outParam = outParam.Substring(0, outParam.IndexOf(")"))
            End If
            ' The optional truncate string cuts the parameter at its first occurrence. This runs
            ' after the parenthesis trim.
            If Config.RemoteCommandTruncate IsNot Nothing AndAlso Config.RemoteCommandTruncate.Length > 0 AndAlso outParam.Contains(Config.RemoteCommandTruncate) Then
                Try
                    outParam = outParam.Substring(0, outParam.IndexOf(Config.RemoteCommandTruncate))
                Catch ex As Exception
                    'Ignore truncate errors
                End Try
            End If
            Result = True
        Else
            Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Wraps value in double quotes using the Windows command-line escaping rules, so the launched
    ''' program gets it back as one argument. Null is treated as empty and gives "".
    ''' </summary>
    Private Shared Function QuoteLaunchArgument(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each c As Char In If(value, "")
            ' Backslashes are counted rather than written, because how many to emit depends on the
            ' character that follows.
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                ' Backslashes before a quote are doubled, then one more escapes the quote itself.
                ' For example, a\"b becomes "a\\\"b".
                sb.Append("\"c, backslashes * 2 + 1)
                sb.Append(""""c)
                backslashes = 0
            Else
                ' Backslashes not followed by a quote are literal and are written unchanged.
                sb.Append("\"c, backslashes)
                sb.Append(c)
                backslashes = 0
            End If
        Next
        ' Trailing backslashes are doubled so they do not escape the closing quote. For example,
        ' C:\dir\ becomes "C:\dir\\".
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

#End Region

End Class
