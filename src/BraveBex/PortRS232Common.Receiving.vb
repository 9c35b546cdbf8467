Imports System.Text

Partial Friend MustInherit Class PortRS232Common
    Inherits Port

    Protected Enum StateCommandTypes As Short
        None
        OpenPort
        ClosePort
        SendNow
        Reset
        Receive
        Terminal
    End Enum

    Private Enum ObservedEOBValues As Short
        Unknown
        Contains_LF
        CR_Only
    End Enum
    ''' <summary>
    ''' One pass of the receive loop. State lives in Static locals, which persist per instance
    ''' between passes and are reset at the end of a file. Each pass either finishes the file after
    ''' the quiet period or sleeps 150 ms.
    ''' </summary>
    Private Sub WorkSubReceiving()
        Static sTimeoutCounter As Date = Nothing
        Static rxTempString As String = ""
        Static observedEob As ObservedEOBValues = ObservedEOBValues.Unknown
        Static outputFilename As String = ""
        Static outputStream As System.IO.StreamWriter
        Static outputStreamName As String = ""
        Static totalBytesReceived As Long = 0
        Dim newData As String
        ' Read on every pass, so mask and substitution settings follow a later Config.Reload.
        Dim maskCharacters As String = Config.ReceiveMaskCharacters
        Dim substitutionValues As ConfigFunctions.SubstitutionStructure() = Config.ReceiveCharacterSubstitution

        ' ClosePort and Reset close any open file and return before any new data is read.
        If internalStateCommand = StateCommandTypes.ClosePort Then
            If Not outputStream Is Nothing Then
                Try
                    outputStream.Close()
                    outputStream.Dispose()
                Catch

                End Try
                outputStream = Nothing
                outputFilename = ""
            End If
            CurrentState = PortStates.Closing
            Return
        ElseIf internalStateCommand = StateCommandTypes.Reset Then
            If Not outputStream Is Nothing Then
                Try
                    outputStream.Close()
                    outputStream.Dispose()
                Catch

                End Try
                outputStream = Nothing
                outputFilename = ""
            End If
            rxTempString = ""
            sTimeoutCounter = Date.MinValue
            observedEob = ObservedEOBValues.Unknown
            CurrentState = PortStates.Idle
            Return
        Else
            ' Any other command arriving mid-receive is logged and dropped.
            If internalStateCommand <> StateCommandTypes.None Then
                AddLogEntry("Unexpected state command ignored: " & internalStateCommand.ToString)
                internalStateCommand = StateCommandTypes.None
            End If

        End If

        If outputFilename = "" Then
            ' A name passed by a scheduled receive is used instead of one chosen by
            ' ValidateRxFilename.
            If internalReceiveFileName Is Nothing = False AndAlso internalReceiveFileName = "" = False Then
                'a specific filename was passed from the manually scheduled receive.  Use it.

                Dim binaryAllowed As Boolean = False
                ' Case-insensitive suffix match with blank entries skipped, e.g. ".nc " in the
                ' config matches "PART.NC".
                For Each f As String In Config.BinaryFileExtensions
                    If f.Trim.Length > 0 Then
                        If internalReceiveFileName.ToUpper.EndsWith(f.Trim.ToUpper) Then
                            binaryAllowed = True
                            Exit For
                        End If
                    End If
                Next

                ' Binary receives switch state without clearing internalReceiveFileName.
                If binaryAllowed = True Then
                    CurrentState = PortStates.Receiving_Binary
                    Return
                Else
                    outputFilename = internalReceiveFileName
                    ' Cleared so the following file, with no scheduled name, goes through the
                    ' unnamed ValidateRxFilename call.
                    internalReceiveFileName = ""

                    ValidateRxFilename(outputFilename, True, True, internalReceiveDestination)
                End If

            Else
                ValidateRxFilename(outputFilename, False, False, internalReceiveDestination)
            End If

        End If
        ' Opening falls back twice: first to a timestamped name in the first receive directory,
        ' then to a system temp file. If all three fail, outputStream stays Nothing and incoming
        ' data only builds up in rxTempString.
        If outputStream Is Nothing Then
            totalBytesReceived = 0
            outputStreamName = outputFilename
            Try
                AddLogEntry("Receiving file: " & outputFilename)
                outputStream = My.Computer.FileSystem.OpenTextFileWriter(outputFilename, False, System.Text.Encoding.ASCII)

            Catch
                Try
                    Dim a As String = Config.ReceiveDirectories(0)
                    If a.EndsWith("\") = False Then
                        a = a & "\"
                    End If
                    ' Underscores replace colons, which Windows file names cannot contain.
                    a = a & "File Received at " & Now.ToString("yyyy-MM-dd HH_mm_ss")
                    outputStream = My.Computer.FileSystem.OpenTextFileWriter(a, False, System.Text.Encoding.ASCII)
                    outputStreamName = a
                    AddLogEntry("Receiving file (temp name due to naming problem): " & a)
                Catch
                    Try
                        Dim a As String = My.Computer.FileSystem.GetTempFileName
                        AddLogEntry("Receiving file (temp location due to permission problem): " & a)
                        outputStream = My.Computer.FileSystem.OpenTextFileWriter(a, False, System.Text.Encoding.ASCII)
                        outputStreamName = a
                    Catch
                        'We tried our best.  Nothing we can do
                    End Try
                End Try
            End Try
            UpdateStatusFile(PortStates.Receiving, outputStreamName, totalBytesReceived, totalBytesReceived)

        End If


        newData = ""

        ' Handed-over bytes go ahead of new port data. Any data, even data later removed by
        ' masking, restarts the quiet-period timer.
        If internalPassRxBytes Is Nothing = False AndAlso internalPassRxBytes <> "" Then
            newData = internalPassRxBytes
            internalPassRxBytes = ""
            sTimeoutCounter = Now
        End If

        If RxBytesAvailable > 0 Then
            newData = newData & RxData
            sTimeoutCounter = Now
        End If

        ' Masking runs before substitution, so a masked character is never substituted and a
        ' substituted NewChar is never masked. An exception leaves newData as far as it got.
        Try
            If maskCharacters Is Nothing = False Then
                If maskCharacters.Length >= 1 Then
                    For i As Integer = 0 To maskCharacters.Length - 1
                        newData = newData.Replace(maskCharacters(i), "")
                    Next
                End If
            End If

            If substitutionValues Is Nothing = False Then
                For i As Integer = 0 To substitutionValues.Length - 1
                    newData = newData.Replace(substitutionValues(i).OldChar, substitutionValues(i).NewChar)
                Next
            End If
        Catch

        End Try

        rxTempString = rxTempString & newData
        ' Below this size, data stays buffered and is written only at the timeout.
        If rxTempString.Length >= 1023 Then
            'Need to dump the string buffer to file
            'We are in the middle of the file, so just dump everything we have to file
            'If we find junk (y/enq, etc) after the file has started,
            'it is probably control characters and not part of the file.
            WorkSubReceivingEobAdjust(rxTempString, observedEob)
            ' Up to 100 write attempts 50 ms apart, about 5 s. If all fail, rxTempString is kept
            ' and retried on a later pass. totalBytesReceived counts characters after conversion,
            ' not raw bytes.
            For i As Integer = 0 To 99
                Try
                    If outputStream Is Nothing = False Then
                        outputStream.Write(rxTempString)
                        totalBytesReceived = totalBytesReceived + rxTempString.Length
                        rxTempString = ""
                    Else
                        Exit For
                    End If
                    Try
                        UpdateStatusFile(PortStates.Receiving, outputStreamName, totalBytesReceived, totalBytesReceived)
                    Catch

                    End Try
                    Exit For
                Catch
                    Threading.Thread.Sleep(50)
                End Try
            Next

        End If

        'Concluding conditions
        If (sTimeoutCounter.AddSeconds(Config.ReceiveTimeout) < Now) And (sTimeoutCounter > Date.MinValue) Then
            ' Reached once Config.ReceiveTimeout seconds pass with no data. With a timeout of 10
            ' and last data at T, the file completes on the first pass after T+10 s. Date.MinValue
            ' means no data yet, so an idle port never completes.
            AddLogEntry("Receive completed (timeout)")
            If rxTempString.Length > 0 Then
                ' The last-block flag enables the trailing trims and resets the first-EOB state
                ' for the next file.
                WorkSubReceivingEobAdjust(rxTempString, observedEob, True)

                If outputStream Is Nothing = False Then
                    For i As Integer = 0 To 99
                        Try
                            outputStream.Write(rxTempString)
                            rxTempString = ""
                            Exit For
                        Catch
                            Threading.Thread.Sleep(50)
                        End Try
                    Next
                End If
            End If
            If outputStream Is Nothing = False Then
                outputStream.Close()
            End If
            outputStream = Nothing


            ' Any received name containing ".FWDIRECTORY", in any case, is treated as a listing.
            ' It becomes queue entries, is deleted, and is never raised as a received file.
            If outputFilename.ToUpper.Contains(".FWDIRECTORY") = True Then
                'Handle directory listing received
                'What I did not like about implementing this on the other side of the code,
                'is that when all connections are rx only, there is never anything to
                'trigger a call up here to process queue entries 
                Try
                    Dim dirListing As String = My.Computer.FileSystem.ReadAllText(outputStreamName)
                    Dim allDirectories As String() = DirectoryParse(True, Config.RemoteSearchUnderSendDirectories, dirListing)
                    If allDirectories Is Nothing = False Then
                        ' The queue is cleared only when parsing returned a result, so a failed
                        ' parse keeps the old queue.
                        If Config.RequestClearsQueue = True Then
                            Queue.Clear()
                        End If
                        ' Entries go to the front in reverse, so listing order is kept ahead of
                        ' older entries. A, B, C are added as C, B, A and end up A, B, C.
                        For i As Integer = 0 To allDirectories.Length - 1
                            Dim newEntry As New QueueFunctions.QueueListItem(allDirectories(allDirectories.Length - (1 + i)))
                            Queue.Add(newEntry, QueueFunctions.QueueListItem.QueueLocationTypes.Front)
                        Next
                    End If
                Catch

                End Try
                Try
                    ' Deleted even when parsing failed.
                    My.Computer.FileSystem.DeleteFile(outputStreamName)
                Catch

                End Try
            ElseIf SplitRxFile(outputStreamName, True) = False Then
                ' The received-file event is raised only when SplitRxFile returns False.
                RaiseRxEvent(outputStreamName)
            End If


            ' and clean up to wait for the next file.
            outputFilename = ""
            rxTempString = ""

            ' Disarms the timeout until the next data arrives.
            sTimeoutCounter = Date.MinValue
            observedEob = ObservedEOBValues.Unknown


            CurrentState = PortStates.Idle
        Else
            Threading.Thread.Sleep(150)
        End If
    End Sub
    ''' <summary>
    ''' Separators are CR, LF, Chr(0), "%" (Chr(37)), Chr(18) and Chr(20). Every consumed character,
    ''' separators included, is appended to inOutputString; the returned line has none. A line is
    ''' cut only when a CR, LF, Chr(18) or Chr(20) follows it somewhere. Example: vbCrLf &amp; "G01
    ''' X1" &amp; vbCrLf &amp; "G02" returns "G01 X1" and leaves "G02". Text after the last
    ''' separator stays in inInputString. "" is returned both when no line is found and when only
    ''' separators were consumed.
    ''' </summary>
    Private Function IdleProcessGetLine(ByRef inInputString As String, ByRef inOutputString As String) As String
        'Extracts the next line and strips it from the string.  if there is not a newline,
        'The entire string will be returned and entire string will be removed.

        'Technically many different operating systems use different
        'codes as end of line marker.
        'CR, LF, CR/LF
        'We are looking for a string containing one or more end of line
        'characters between non-end of line characters

        'First check to see if we have any end of line characters.
        'If so, there is at least 1 newline
        If inInputString.Contains(vbCr) = True Or inInputString.Contains(vbLf) = True Or inInputString.Contains(Chr(0)) Or inInputString.Contains(Chr(37)) = True Or inInputString.Contains(Chr(18)) Or inInputString.Contains(Chr(20)) Then
            'Start with a loop to strip off any leading newlines.
            Do While inInputString.StartsWith(vbCr) Or inInputString.StartsWith(vbLf) Or inInputString.StartsWith(Chr(0), StringComparison.Ordinal) Or inInputString.StartsWith(Chr(37)) Or inInputString.StartsWith(Chr(20)) Or inInputString.StartsWith(Chr(18))
                inOutputString = inOutputString & inInputString(0)
                If inInputString.Length > 1 Then
                    inInputString = inInputString.Substring(1)
                Else
                    inInputString = ""
                End If
            Loop
            'Check for edge case of the string containing only cr and/or LF
            If inInputString = "" Then
                'No data found other than newlines
                Return ""
            Else
                'we stripped off any leading newlines.  Start the search
                Dim output As String = ""
                'Keep adding characters to the string until we find the next end of line/new
                'command string
                Do While inInputString.StartsWith(vbCr) = False And inInputString.StartsWith(vbLf) = False And inInputString.StartsWith(Chr(0), StringComparison.Ordinal) = False And inInputString.StartsWith(Chr(37)) = False And inInputString.StartsWith(Chr(18)) = False And inInputString.StartsWith(Chr(20)) = False _
                    And (inInputString.Contains(vbCr) Or inInputString.Contains(vbLf) Or inInputString.Contains(Chr(18)) Or inInputString.Contains(Chr(20)))
                    output = output & (inInputString(0))
                    inOutputString = inOutputString & inInputString(0)
                    If inInputString.Length > 1 Then
                        inInputString = inInputString.Substring(1)
                    Else
                        inInputString = ""
                    End If
                Loop
                'return the end of line characters as well
                Do While inInputString.StartsWith(vbCr) Or inInputString.StartsWith(vbLf) Or inInputString.StartsWith(Chr(0), StringComparison.Ordinal) Or inInputString.StartsWith(Chr(37)) Or inInputString.StartsWith(Chr(18)) Or inInputString.StartsWith(Chr(20))
                    inOutputString = inOutputString & inInputString(0)
                    If inInputString.Length > 1 Then
                        inInputString = inInputString.Substring(1)
                    Else
                        inInputString = ""
                    End If
                Loop
                Return output
            End If
        Else
            'No end of line characters in the string.  Nothing to do
            Return ""
        End If
    End Function

    ''' <summary>
    ''' removedFirstEOB is Static, shared by every file of this instance, and reset only on a last
    ''' block. While inObservedEob stays Unknown, nothing is converted or trimmed, including on the
    ''' last block.
    ''' </summary>
    Private Sub WorkSubReceivingEobAdjust(ByRef inData As String, ByRef inObservedEob As ObservedEOBValues, Optional ByVal inLastBlock As Boolean = False)
        'This routine does 2 things.

        'First, convert the end of line character being used in the incoming file to
        'CR/LF

        'Second, bring the file start to a valid point.  Most formats allow some amount of garbage
        'before the start of the data, but this garbage is not an acceptable and parsable format.

        Static removedFirstEOB As Boolean = False
        ' An LF anywhere fixes Contains_LF. Without one, two or more CRs mean CR_Only, e.g. "%" &
        ' vbCr & "O1" & vbCr. A single CR decides nothing.
        If inObservedEob <> ObservedEOBValues.Contains_LF Then
            If inData.Contains(vbLf) Then
                inObservedEob = ObservedEOBValues.Contains_LF
            Else
                Dim cnt As Integer = 0
                For i As Integer = 0 To inData.Length - 1
                    If inData(i) = vbCr Then
                        cnt = cnt + 1
                    End If
                Next
                If cnt > 1 Then
                    inObservedEob = ObservedEOBValues.CR_Only
                End If
            End If
        End If

        If inObservedEob <> ObservedEOBValues.Unknown Then
            If inObservedEob = ObservedEOBValues.Contains_LF Then
                ' Dropping every CR first turns CR/LF, LF/CR and a lone LF each into one CR/LF,
                ' even when a pair is split between chunks. "A" & vbCrLf & "B" & vbLf becomes "A"
                ' & vbCrLf & "B" & vbCrLf.
                inData = inData.Replace(vbCr, "")
                inData = inData.Replace(vbLf, vbCrLf)

            ElseIf inObservedEob = ObservedEOBValues.CR_Only Then
                inData = inData.Replace(vbCr, vbCrLf)

            End If


            ' Chunks without any CR/LF are discarded whole until the first one is seen. Text up to
            ' and including it is then dropped, e.g. "junk" & vbCrLf & "O100" keeps "O100".
            If removedFirstEOB = False Then
                If Config.ReceiveIgnoreBeforeFirstEOB = True Then
                    If inData.Contains(vbCrLf) = False Then
                        inData = ""
                    Else
                        inData = inData.Substring(inData.IndexOf(vbCrLf) + 2)
                        removedFirstEOB = True
                    End If
                Else
                    removedFirstEOB = True
                End If
            End If

            If inLastBlock = True Then
                removedFirstEOB = False
                'we should be searching for last end of block
                If Config.ReceiveIgnoreFadalChecksum = True AndAlso inData.Contains("%") Then
                    Do While inData.EndsWith("%") = False And inData.Length > 1
                        inData = inData.Substring(0, inData.Length - 1)
                    Loop
                End If
                ' Runs after the "%" trim, so a "%" not followed by LF is cut too. Data with no LF
                ' at all becomes "".
                If Config.ReceiveIgnoreAfterLastEOB = True Then
                    Do While inData.EndsWith(vbLf) = False And inData.Length >= 1
                        inData = inData.Substring(0, inData.Length - 1)
                    Loop
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Close only posts a command, so the reload can run while the worker is still closing; Open
    ''' then waits up to 3 s for that. A changed port type throws without reopening.
    ''' </summary>
    Public Overrides Sub ReloadConfig()
        Close()
        For i As Integer = 0 To 29
            If CurrentState = PortStates.Closed OrElse CurrentState = PortStates.Closing OrElse CurrentState = PortStates.Closed_Retrying Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        Config.Reload()
        If Config.PortType = Type Then
            'parameters have not been changed.  Work normally
            Open()
        Else
            Throw New ArgumentException("Reloaded configuration is no longer valid for port type")
        End If
    End Sub
    ''' <summary>
    ''' Only acts during a transfer; in any other state the request is ignored.
    ''' </summary>
    Public Overrides Sub Reset()
        Select Case CurrentState
            Case PortStates.Sending, PortStates.Receiving, PortStates.Sending_Binary, PortStates.Sending_CMT, PortStates.Receiving_Binary, PortStates.Receiving_CMT
                internalStateCommand = StateCommandTypes.Reset
        End Select
    End Sub

    Public Overrides Sub Close()
        If CurrentState <> PortStates.Closed Then
            internalStateCommand = StateCommandTypes.ClosePort
            AutoQueueDecomission()
        End If
    End Sub
    Public Overrides Sub Open()
        ' 30 × 100 ms, about 3 s. If still Closing afterwards, the Select below does nothing and
        ' the port stays unopened.
        If CurrentState = PortStates.Closing Then
            'Wait for it to close
            For i As Integer = 0 To 29
                Threading.Thread.Sleep(100)
                If CurrentState <> PortStates.Closing Then
                    Exit For
                End If
            Next
        End If
        Select Case CurrentState
            Case PortStates.Closed, PortStates.Closed_Retrying
                'The port is closed and needs to be opened.
                Config.Reload()
                internalStateCommand = StateCommandTypes.OpenPort
                AutoQueueInitialize()
        End Select
    End Sub

    ''' <summary>
    ''' True only means the request was posted from Idle, not that the terminal started.
    ''' </summary>
    Public Overrides Function Terminal() As Boolean
        Dim success As Boolean
        If CurrentState = PortStates.Idle Then
            internalStateCommand = StateCommandTypes.Terminal
            success = True
        Else
            success = False
        End If
        Return success
    End Function
    ''' <summary>
    ''' Ends the terminal through the same Reset command.
    ''' </summary>
    Public Overrides Sub TerminalEnd()
        If CurrentState = PortStates.Terminal Then
            internalStateCommand = StateCommandTypes.Reset
        End If
    End Sub

    Protected Overrides Sub SendNow()
        If CurrentState = PortStates.Idle Then
            internalStateCommand = StateCommandTypes.SendNow
        End If
    End Sub

    ''' <summary>
    ''' Posted in any state, overwriting any pending command.
    ''' </summary>
    Protected Overrides Sub Receive(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional ByVal inNewFilename As String = "")
        internalReceiveFileName = inParams
        internalReceiveDestination = inDestination
        internalStateCommand = StateCommandTypes.Receive
    End Sub


    Protected Sub HandlePortClosed()
    End Sub

    Protected Sub HandleRxData()

    End Sub

    Protected Sub HandleTxComplete()

    End Sub

    Protected Sub HandleCtsChanged()

    End Sub

    Protected Sub HandleDsrChanged()

    End Sub

    Protected Sub HandleDeviceError()
    End Sub

End Class
