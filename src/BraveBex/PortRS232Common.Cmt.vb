' Runs a polled, character-based handshake over the serial port in three handlers: one waits for
' the peer to pick a direction, one sends the lines of a queued file block by block, and one
' collects incoming blocks into a file. Each call does one step and returns, while Static locals
' carry buffers, timers and line positions between calls and are cleared on most exit paths so the
' next session starts fresh. The initializing handler moves CurrentState to Sending_CMT or
' Receiving_CMT, and each handler acts on a pending ClosePort or Reset before reading data. Every
' message ends with the CMT_EOT character, and most replies are "p00" acknowledgements sent after
' a configured delay.
Partial Friend MustInherit Class PortRS232Common
    Inherits Port

    ''' <summary>
    ''' Waits for the peer's opening command. Received text builds up in rxString across calls: "pA"
    ''' and "q" are answered without changing state, "p8" switches to sending without a reply here,
    ''' and "p9" is acknowledged and then switches to receiving. Fifteen seconds without incoming
    ''' bytes returns the port to Idle.
    ''' </summary>
    Private Sub WorkSubInitializingCMT()
        ' MinValue means no session is running, and each exit path writes it back so the next call
        ' starts a new 15-second window.
        Static initStartTime As DateTime = DateTime.MinValue
        Static rxString As String = ""
        ' A Static initializer runs only once, so this delay is read from Config on the first call
        ' and later changes to Config are not seen here.
        Static cmtResponseDelay As Integer = Config.CmtResponseDelay

        If initStartTime = #12:00:00 AM# Then
            initStartTime = Now
        End If


        ' Close and Reset are checked before the command is cleared below, so they take effect
        ' even when data is waiting.
        If internalStateCommand = StateCommandTypes.ClosePort Then
            initStartTime = DateTime.MinValue
            rxString = ""
            Me.CurrentState = PortStates.Closing
            Exit Sub
        End If

        If internalStateCommand = StateCommandTypes.Reset Then
            initStartTime = DateTime.MinValue
            rxString = ""
            Me.CurrentState = PortStates.Idle
            Exit Sub
        End If

        ' Any other command is dropped because this state does not act on it.
        If internalStateCommand <> StateCommandTypes.None Then internalStateCommand = StateCommandTypes.None


        If RxBytesAvailable > 0 Then
            rxString &= RxData

            ' Each arrival of data restarts the window, so the 15 seconds measure silence rather
            ' than total session length.
            initStartTime = Now
        End If

        ' Example: with the last data at t=0 s, a call at t=16 s finds initStartTime plus 15 s
        ' earlier than Now, CompareTo returns a negative value, and the port goes Idle.
        If initStartTime.AddSeconds(15).CompareTo(Now) < 0 Then
            initStartTime = DateTime.MinValue
            rxString = ""
            Me.CurrentState = PortStates.Idle
            Exit Sub
        End If

        ' Commands are matched anywhere in the buffer, so noise in front of them is tolerated. The
        ' branches are tested in order, so if the buffer holds several commands only the first
        ' match is handled.
        If rxString.Contains("pA" & Chr(Port.CMT_EOT)) Then
            MazakLog("pA<04> received")

            System.Threading.Thread.Sleep(cmtResponseDelay)

            TxData("p00" & Chr(Port.CMT_EOT))
            MazakLog("p00<04> sent")

            rxString = ""
        ElseIf rxString.Contains("p8" & Chr(Port.CMT_EOT)) Then
            MazakLog("p8<04> received")

            rxString = ""

            initStartTime = DateTime.MinValue
            rxString = ""

            Me.CurrentState = PortStates.Sending_CMT

            System.Threading.Thread.Sleep(cmtResponseDelay)
        ElseIf rxString.Contains("p9" & Chr(Port.CMT_EOT)) Then
            MazakLog("p9<04> received")

            rxString = ""

            System.Threading.Thread.Sleep(cmtResponseDelay)

            TxData("p00" & Chr(Port.CMT_EOT))
            MazakLog("p00<04> sent")

            initStartTime = DateTime.MinValue
            rxString = ""

            Me.CurrentState = PortStates.Receiving_CMT

        ElseIf rxString.Contains("q" & Chr(Port.CMT_EOT)) Then
            MazakLog("q<04> received")
            System.Threading.Thread.Sleep(cmtResponseDelay)
            TxData("q00" & Chr(Port.CMT_EOT))
            rxString = ""
            MazakLog("q00<04> sent")
        ElseIf rxString.Length > 0 Then
            MazakLog("unknown received: " & rxString)
        End If

        ' The pause applies only while still waiting; after a state change the next handler runs
        ' without it.
        If Me.CurrentState = PortStates.Initializing_CMT Then
            System.Threading.Thread.Sleep(100)
        End If
    End Sub
    ''' <summary>
    ''' Empty log hook, so the protocol log calls throughout these handlers have no effect.
    ''' </summary>
    Private Sub MazakLog(ByVal inString As String)
        ' nothing for now
    End Sub

    ''' <summary>
    ''' Serves the head of the queue to the peer. The first call of a session loads the file, splits
    ''' it into lines and sends "p00". After that, each "pD" moves to the section after the next
    ''' "p2" line, each "p4" sends the next line as a data block, and "pA" ends the exchange.
    ''' Failures answer "p01" and return to Idle.
    ''' </summary>
    Private Sub WorkSubSendingCMT()
        Static cmtLineIndex As Integer = 0
        Static cmtLines() As String = Nothing
        Static startTime As DateTime = DateTime.MinValue
        Static rxString As String = ""
        ' Counts the "pD" requests in this session; it decides how "pA" is handled.
        Static aCount As Integer = 0
        Static blockDelay As Integer = Config.CmtBlockDelay
        ' Holds a deadline five minutes after a "pA" that followed at most one "pD". Until then,
        ' the loaded lines are kept for another request.
        Static restartTimer As DateTime = DateTime.MinValue

        If startTime = #12:00:00 AM# Then
            startTime = Now
        End If


        ' Example: if sending starts again two minutes after such a "pA", the deadline is still
        ' ahead, so the kept lines are reused without touching the queue and "p00" is sent here.
        ' After six minutes the lines are dropped and the next queue item is loaded.
        If restartTimer > DateTime.MinValue And restartTimer < Now Then
            cmtLines = Nothing
            restartTimer = DateTime.MinValue
        ElseIf restartTimer > DateTime.MinValue Then
            TxData("p00" & Chr(Port.CMT_EOT))
            MazakLog("p00<04> sent")
            restartTimer = DateTime.MinValue
        End If

        If internalStateCommand = StateCommandTypes.ClosePort Then
            cmtLines = Nothing
            cmtLineIndex = 0
            aCount = 0
            restartTimer = DateTime.MinValue
            startTime = DateTime.MinValue
            rxString = ""
            Me.CurrentState = PortStates.Closing
            Exit Sub
        End If

        If internalStateCommand = StateCommandTypes.Reset Then
            cmtLines = Nothing
            cmtLineIndex = 0
            aCount = 0
            rxString = ""
            restartTimer = DateTime.MinValue
            startTime = DateTime.MinValue
            Me.CurrentState = PortStates.Idle
            Exit Sub
        End If

        If internalStateCommand <> StateCommandTypes.None Then internalStateCommand = StateCommandTypes.None

        ' The file is loaded only when no lines are kept: on a first entry, after a reset or
        ' failure, or after the restart deadline has passed.
        If cmtLines Is Nothing Then
            Dim localQueue() As QueueFunctions.QueueListItem = Me.Queue.Items

            ' A missing list and an empty list get the same refusal: "p01", then Idle.
            If localQueue Is Nothing Then
                AddLogEntry("CMT send requested but no files queued")
                System.Threading.Thread.Sleep(blockDelay)
                TxData("p01" & Chr(Port.CMT_EOT))
                MazakLog("p01<04> sent")
                Me.CurrentState = PortStates.Idle
                restartTimer = DateTime.MinValue
                startTime = DateTime.MinValue
                cmtLines = Nothing
                cmtLineIndex = 0
                aCount = 0
                rxString = ""
                Exit Sub
            ElseIf localQueue.Length < 1 Then
                AddLogEntry("CMT send requested but no files queued")
                System.Threading.Thread.Sleep(blockDelay)
                TxData("p01" & Chr(Port.CMT_EOT))
                MazakLog("p01<04> sent")
                Me.CurrentState = PortStates.Idle
                restartTimer = DateTime.MinValue
                startTime = DateTime.MinValue
                cmtLines = Nothing
                cmtLineIndex = 0
                aCount = 0
                rxString = ""
                Exit Sub
            End If

            ' The configured extension is matched without regard to case anywhere in the file
            ' name, not only at its end.
            If localQueue(0).FileName.ToUpper.Contains(Config.CmtFileExtension.ToUpper.Trim) Then
                Dim cmtFile As String = ""
                Try
                    ' The "%HOLDING%" placeholder in queued paths is expanded to the
                    ' SHARED\HOLDING folder under the server root.
                    Dim filepath As String = (localQueue(0).FullPath).Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")
                    AddLogEntry("Loading CMT file from queue: " & filepath)
                    cmtFile = My.Computer.FileSystem.ReadAllText(filepath)
                    ' Files in the holding folder, or ending in ".AUTOQUEUE" (a case-sensitive
                    ' check), are deleted once read. The loop makes at most two attempts with 100
                    ' ms before each, and if the file remains, the failure is only logged while
                    ' sending continues.
                    If filepath.EndsWith(".AUTOQUEUE") Or (filepath.ToUpper.Contains("\SHARED\HOLDING\")) Then
                        ' User wants to queue other file types that are then converted into the current controlled CMT program.  We are done with the other file, delete it to keep things clean.
                        Dim cc As Integer = 0
                        Do
                            System.Threading.Thread.Sleep(100)
                            Try
                                My.Computer.FileSystem.DeleteFile(filepath)
                                Exit Do
                            Catch ex As Exception
                                AddLogEntry("Exception: " & ex.Message)
                            End Try
                            cc += 1
                        Loop Until cc > 1
                        If My.Computer.FileSystem.FileExists(filepath) Then AddLogEntry("Unable to delete auto queue file: " & filepath)
                    End If
                Catch
                    AddLogEntry("Unable to load CMT file: " & localQueue(0).FileName)
                    System.Threading.Thread.Sleep(blockDelay)
                    TxData("p01" & Chr(Port.CMT_EOT))
                    MazakLog("p01<04> sent")
                    Me.CurrentState = PortStates.Idle
                    restartTimer = DateTime.MinValue
                    startTime = DateTime.MinValue
                    cmtLines = Nothing
                    cmtLineIndex = 0
                    aCount = 0
                    rxString = ""
                    Exit Sub
                End Try
                ' The queue is advanced before the content is checked, so a file that then fails
                ' validation is still removed from the queue.
                Me.Queue.Advance(True)
                ' Splitting on both CR and LF with RemoveEmptyEntries handles CRLF, LF or CR line
                ' endings and drops blank lines, so every index counts only non-empty lines.
                cmtLines = cmtFile.Split(New String() {vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                ' A file with fewer than eight non-empty lines is refused.
                If cmtLines.Length < 8 Then
                    AddLogEntry("Invalid CMT file: " & localQueue(0).FileName)
                    System.Threading.Thread.Sleep(blockDelay)
                    TxData("p01" & Chr(Port.CMT_EOT))
                    MazakLog("p01<04> sent")
                    Me.CurrentState = PortStates.Idle
                    restartTimer = DateTime.MinValue
                    startTime = DateTime.MinValue
                    cmtLines = Nothing
                    cmtLineIndex = 0
                    aCount = 0
                    rxString = ""
                    Exit Sub
                End If
                TxData("p00" & Chr(Port.CMT_EOT))
                MazakLog("p00<04> sent")
            Else
                AddLogEntry("CMT send requested but next file not CMT: " & localQueue(0).FileName)
                System.Threading.Thread.Sleep(blockDelay)
                TxData("p01" & Chr(Port.CMT_EOT))
                MazakLog("p01<04> sent")
                Me.CurrentState = PortStates.Idle
                restartTimer = DateTime.MinValue
                startTime = DateTime.MinValue
                cmtLines = Nothing
                cmtLineIndex = 0
                aCount = 0
                rxString = ""
                Exit Sub
            End If
        End If


        ' The buffer is examined only when new bytes arrive; otherwise the 5-second timeout is
        ' checked.
        If RxBytesAvailable > 0 Then
            rxString &= RxData
            startTime = Now

            If rxString.Contains("pA" & Chr(Port.CMT_EOT)) Then
                MazakLog("pA<04> received")
                ' More than one "pD" in the session means the exchange is complete, so the lines
                ' are dropped. Otherwise the else branch keeps them, rewinds the index and arms
                ' the five-minute restart deadline.
                If aCount > 1 Then
                    cmtLines = Nothing
                    cmtLineIndex = 0
                    aCount = 0
                    rxString = ""

                    System.Threading.Thread.Sleep(blockDelay)
                    TxData("p00" & Chr(Port.CMT_EOT))
                    MazakLog("p00<04> sent")
                    Me.CurrentState = PortStates.Idle
                    restartTimer = DateTime.MinValue
                    startTime = DateTime.MinValue
                    Exit Sub
                Else
                    cmtLineIndex = 0
                    aCount = 0
                    rxString = ""
                    TxData("p00" & Chr(Port.CMT_EOT))
                    MazakLog("p00<04> sent")
                    ' The pause before the bare end marker is at least 250 ms: with blockDelay 100
                    ' it waits 250 ms, with 400 it waits 400 ms.
                    If blockDelay > 250 Then
                        System.Threading.Thread.Sleep(blockDelay)
                    Else
                        System.Threading.Thread.Sleep(250)
                    End If
                    TxData(Chr(Port.CMT_EOT))
                    MazakLog("<04> sent")
                    Me.CurrentState = PortStates.Idle
                    startTime = DateTime.MinValue
                    restartTimer = Now.AddMinutes(5)
                    Exit Sub
                End If

            ElseIf rxString.Contains("p8" & Chr(Port.CMT_EOT)) Then
                MazakLog("p8<04> received")
                rxString = ""
                System.Threading.Thread.Sleep(blockDelay)
                TxData("p00" & Chr(Port.CMT_EOT))
                MazakLog("p00<04> sent")
                Exit Sub
            ElseIf rxString.StartsWith("q" & Chr(Port.CMT_EOT)) Then
                MazakLog("q<04> received")
                rxString = ""
                System.Threading.Thread.Sleep(blockDelay)
                TxData("p00" & Chr(Port.CMT_EOT))
                MazakLog("p00<04> sent")
                Exit Sub
            ElseIf rxString.Contains("pD" & Chr(Port.CMT_EOT)) Then
                MazakLog("pD<04> received")
                aCount += 1

                For ln As Integer = cmtLineIndex To cmtLines.Length - 1
                    If cmtLines(ln).Trim.StartsWith("p2") Then
                        cmtLineIndex = ln + 1
                        Exit For
                    End If
                    ' Reaching the last line without a match refuses the file. If the index is
                    ' already past the end, the loop body never runs and the index stays as it is.
                    If ln = cmtLines.Length - 1 Then
                        AddLogEntry("Invalid or incomplete CMT file")
                        TxData("p01" & Chr(Port.CMT_EOT))
                        MazakLog("p01<04> sent (incomplete file)")
                        If blockDelay > 250 Then
                            System.Threading.Thread.Sleep(blockDelay)
                        Else
                            System.Threading.Thread.Sleep(250)
                        End If
                        TxData(Chr(Port.CMT_EOT))
                        MazakLog("<04> sent")
                        Me.CurrentState = PortStates.Idle
                        restartTimer = DateTime.MinValue
                        startTime = DateTime.MinValue
                        cmtLines = Nothing
                        cmtLineIndex = 0
                        aCount = 0
                        rxString = ""
                        Exit Sub
                    End If
                Next

                rxString = ""
                System.Threading.Thread.Sleep(blockDelay)
                TxData("p00" & Chr(Port.CMT_EOT))
                MazakLog("p00<04> sent")
                Exit Sub
            ElseIf rxString.Contains("p4" & Chr(Port.CMT_EOT)) Then
                MazakLog("p4<04> received")
                rxString = ""
                ' Every data block must be exactly 131 characters as stored, before underscores
                ' are replaced and the line is trimmed. A request after the last line is refused
                ' the same way.
                If cmtLineIndex >= cmtLines.Length OrElse cmtLines(cmtLineIndex).Length <> 131 Then
                    AddLogEntry("Invalid or incomplete CMT file")
                    TxData("p01" & Chr(Port.CMT_EOT))
                    MazakLog("p01<04> sent")
                    If blockDelay > 250 Then
                        System.Threading.Thread.Sleep(blockDelay)
                    Else
                        System.Threading.Thread.Sleep(250)
                    End If
                    TxData(Chr(Port.CMT_EOT))
                    MazakLog("<04> sent")
                    Me.CurrentState = PortStates.Idle
                    restartTimer = DateTime.MinValue
                    startTime = DateTime.MinValue
                    cmtLines = Nothing
                    cmtLineIndex = 0
                    aCount = 0
                    rxString = ""
                    Exit Sub
                End If
                System.Threading.Thread.Sleep(blockDelay)
                ' A data block is "p00", Chr(2), the line with each underscore turned into Chr(3)
                ' and then trimmed, and the end marker. The receiving handler turns Chr(3) back
                ' into underscores.
                TxData("p00" & Chr(2) & cmtLines(cmtLineIndex).Replace("_", Chr(3)).Trim & Chr(Port.CMT_EOT))
                MazakLog("p00" & "<02>" & cmtLines(cmtLineIndex).Replace("_", "<03>").Trim & "<04> sent")
                ' Moving the index forward makes consecutive "p4" requests walk through the lines
                ' in order.
                cmtLineIndex += 1
                Exit Sub
            Else
                ' Other text stays in the buffer so it can join bytes that arrive later.
                Exit Sub
            End If

        Else
            ' no data available

            If startTime.AddSeconds(5).CompareTo(Now) < 0 Then
                AddLogEntry("CMT Send Timeout")
                TxData("p01" & Chr(Port.CMT_EOT))
                MazakLog("p01<04> sent (timeout)")
                Me.CurrentState = PortStates.Idle
                restartTimer = DateTime.MinValue
                startTime = DateTime.MinValue
                cmtLines = Nothing
                cmtLineIndex = 0
                rxString = ""
            Else
                System.Threading.Thread.Sleep(150)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects a file from the peer. "p3" is only acknowledged, "p2" adds a section line, "p1"
    ''' blocks are appended as data lines, and "pA" saves the result with True. Silence beyond the
    ''' timeout saves whatever was collected with False.
    ''' </summary>
    Private Sub WorkSubReceivingCMT()
        Static restartTimer As DateTime = DateTime.MinValue
        Static rxString As String = ""
        Static cmtRxFile As String = ""
        Static startTime As DateTime = DateTime.MinValue
        Static blockDelay As Integer = Config.CmtBlockDelay

        If internalStateCommand = StateCommandTypes.ClosePort Then
            restartTimer = DateTime.MinValue
            rxString = ""
            cmtRxFile = ""
            startTime = DateTime.MinValue
            Me.CurrentState = PortStates.Closing
            Exit Sub
        End If

        If internalStateCommand = StateCommandTypes.Reset Then
            restartTimer = DateTime.MinValue
            rxString = ""
            cmtRxFile = ""
            startTime = DateTime.MinValue
            Me.CurrentState = PortStates.Idle
            Exit Sub
        End If


        If internalStateCommand <> StateCommandTypes.None Then internalStateCommand = StateCommandTypes.None


        If RxBytesAvailable > 0 Then
            rxString &= RxData
            ' This timer measures silence since the last received bytes; startTime is cleared but
            ' never read in this handler.
            restartTimer = Now
        End If
        ' The timer starts on the first call, so silence is counted from entry even if no data
        ' arrives.
        If restartTimer = #12:00:00 AM# Then restartTimer = Now

        If rxString.Contains("p3" & Chr(Port.CMT_EOT)) Then
            MazakLog("p3<04> received")
            System.Threading.Thread.Sleep(blockDelay)
            TxData("p00" & Chr(Port.CMT_EOT))
            MazakLog("p00<04> sent")
            rxString = ""
        ElseIf rxString.Contains("p2" & Chr(Port.CMT_EOT)) Then
            MazakLog("p2<04> received")
            ' The first "p2" line of a file carries a fixed descriptive text; later ones are bare.
            If cmtRxFile = "" Then
                cmtRxFile = "p2    (Mazatrol CMT file from ValnoNia DNC)" & vbCrLf
            Else
                cmtRxFile &= "p2" & vbCrLf
            End If
            System.Threading.Thread.Sleep(blockDelay)
            TxData("p00" & Chr(Port.CMT_EOT))
            MazakLog("p00<04> sent")
            rxString = ""
        ElseIf rxString.Contains("p1" & Chr(2)) And rxString.Contains(Chr(3)) And rxString.Contains(Chr(Port.CMT_EOT)) Then
            MazakLog("p1<04> received")

            Try
                ' Leading bytes are removed until the buffer starts with "p1" and Chr(2), then
                ' trailing bytes after the last end marker are removed.
                While rxString.StartsWith("p1" & Chr(2)) = False
                    rxString = rxString.Substring(1)
                End While
                While rxString.EndsWith(Chr(Port.CMT_EOT)) = False And rxString.Contains(Chr(Port.CMT_EOT))
                    rxString = rxString.Substring(0, rxString.Length - 1)
                End While
            Catch ex As Exception
            End Try
            ' Example: "p1", Chr(2), "AB", Chr(3), "C" and the end marker become the line "AB_C"
            ' followed by CRLF.
            cmtRxFile &= rxString.Replace(Chr(3), "_").Replace("p1" & Chr(2), "").Replace(Chr(Port.CMT_EOT), "") & vbCrLf
            System.Threading.Thread.Sleep(blockDelay)
            TxData("p00" & Chr(Port.CMT_EOT))
            MazakLog("p00<04> sent")
            rxString = ""
        ElseIf rxString.Contains("pA" & Chr(Port.CMT_EOT)) Then
            MazakLog("pA<04> received")
            System.Threading.Thread.Sleep(blockDelay)
            TxData("p00" & Chr(Port.CMT_EOT) & "0" & Chr(0))  ' jic
            MazakLog("p00<04> sent")
            System.Threading.Thread.Sleep(blockDelay)
            TxData(Chr(Port.CMT_EOT))
            MazakLog("<04> sent")
            rxString = ""
            ' The file is saved before the buffer is reset, and True marks a completed transfer,
            ' unlike the False passed on timeout.
            WorkSubReceivingCMTSave(cmtRxFile, True)
            cmtRxFile = ""
            Me.CurrentState = PortStates.Idle
            startTime = DateTime.MinValue
            restartTimer = DateTime.MinValue
            Exit Sub
        ElseIf rxString.Contains("q" & Chr(Port.CMT_EOT)) Then
            MazakLog("q<04> received")
            System.Threading.Thread.Sleep(blockDelay)
            TxData("q00" & Chr(Port.CMT_EOT))
            MazakLog("q00<04> sent")
            rxString = ""
        End If

        ' Both conditions must hold, so the timeout is ReceiveTimeout seconds but never less than
        ' 2. Example: with ReceiveTimeout 0 it ends after 2 s, and with 30 after 30 s. The partial
        ' text is saved even when empty.
        If restartTimer.AddSeconds(Config.ReceiveTimeout).CompareTo(Now) < 0 And restartTimer.AddSeconds(2).CompareTo(Now) < 0 Then
            WorkSubReceivingCMTSave(cmtRxFile, False)
            Me.CurrentState = PortStates.Idle
            restartTimer = DateTime.MinValue
            rxString = ""
            startTime = DateTime.MinValue
            cmtRxFile = ""
        End If

        ' This pause runs on every call, including calls that handled a block.
        System.Threading.Thread.Sleep(100)
    End Sub
End Class
