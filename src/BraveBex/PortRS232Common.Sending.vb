Imports System.Threading
Imports System.Runtime.InteropServices
Imports EvdeVan

Partial Friend MustInherit Class PortRS232Common
    Inherits Port

    ''' <summary>
    ''' Called repeatedly by the port worker, and each call does one step. Static locals keep the
    ''' open stream, buffer and timers between calls, so every exit path that ends a file must reset
    ''' them.
    ''' </summary>
    Private Sub WorkSubSending()
        Static tmeStaleDate As Date = Date.MinValue
        Static objBufferedStream As IO.BufferedStream = Nothing
        Static objFileStream As IO.FileStream = Nothing
        Static objStreamReader As IO.StreamReader = Nothing
        Static strSourceFile As String = ""
        Static strTempFile As String = ""
        Static blnIsDripFeed As Boolean = False
        Static blnLeaderSent As Boolean = False
        Static strLineSeparator As String = vbCrLf
        Static intTxBytesRemaining As Integer = 0
        Static strBuffer As String = ""
        Static intBlockSize As Integer = 128
        Static intBlockDelay As Integer = 100
        Static blnFirstBlock As Boolean = True
        Static lngSourceFileLength As Long = 0
        Static lngSourceFileReadCount As Long = 0
        Static tmeLastDataWrite As Date = Date.MinValue
        Static blnStartsWithLF As Boolean = False
        Static strBlockEnd As String = ""

        ''''''''''''''''''''''''''''''
        ' ClosePort requested
        ''''''''''''''''''''''''''''''
        If (Me.internalStateCommand = StateCommandTypes.ClosePort) Then
            Me.CurrentState = PortStates.Closing
            tmeStaleDate = Date.MinValue
            strSourceFile = ""
            strTempFile = ""
            strBuffer = ""
            lngSourceFileLength = 0
            lngSourceFileReadCount = 0

            ' When no file is open these references are Nothing, so the first Close throws. The
            ' exception is logged and the references below are still cleared.
            Try
                objStreamReader.Close()
                objStreamReader.Dispose()
                objBufferedStream.Close()
                objBufferedStream.Dispose()
            Catch objException As Exception
                Me.AddLogEntry("Error closing data stream: " & objException.Message)
            End Try
            objBufferedStream = Nothing
            objFileStream = Nothing
            objStreamReader = Nothing
            ' Cleared so the leader is prepended again to the next file sent.
            blnLeaderSent = False
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''
        ' Reset requested
        ''''''''''''''''''''''''''''''
        If (Me.internalStateCommand = StateCommandTypes.Reset) Then
            ' Unlike ClosePort, Reset leaves strTempFile as it is.
            Me.CurrentState = PortStates.Idle
            tmeStaleDate = Date.MinValue
            strSourceFile = ""
            strBuffer = ""
            lngSourceFileLength = 0
            lngSourceFileReadCount = 0

            Try
                objStreamReader.Close()
                objStreamReader.Dispose()
                objBufferedStream.Close()
                objBufferedStream.Dispose()
            Catch objException As Exception
                Me.AddLogEntry("Error closing data stream: " & objException.Message)
            End Try
            objStreamReader = Nothing
            objBufferedStream = Nothing
            objFileStream = Nothing
            blnLeaderSent = False
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''
        ' Clear any other command
        ''''''''''''''''''''''''''''''
        If Me.internalStateCommand <> StateCommandTypes.None Then
            ' Any other command is dropped after a single pass.
            Me.internalStateCommand = StateCommandTypes.None
        End If

        ''''''''''''''''''''''''''''''
        ' Ready to send another file?
        ''''''''''''''''''''''''''''''
        If strSourceFile = "" Then
            Dim objQueueCommand As QueueFunctions.QueueListItem() = Queue.Items
            If objQueueCommand Is Nothing Then
                If tmeStaleDate = Date.MinValue Then
                    ' The stale timer starts on the first empty poll. After 7 s with nothing
                    ' queued the port returns to Idle. Polls are about 500 ms apart.
                    tmeStaleDate = Now
                Else
                    If tmeStaleDate.AddSeconds(7) < Now Then
                        ' Send port command timed out - return to Idle
                        Me.CurrentState = PortStates.Idle
                        tmeStaleDate = Date.MinValue
                        Exit Sub
                    End If
                End If
                ' Nothing in queue - just chill...
                Thread.Sleep(500)
                Exit Sub
            ElseIf objQueueCommand.Length = 0 Then
                If tmeStaleDate = Date.MinValue Then
                    tmeStaleDate = Now
                Else
                    If tmeStaleDate.AddSeconds(7) < Now Then
                        ' Send port command timed out - return to Idle
                        Me.CurrentState = PortStates.Idle
                        tmeStaleDate = Date.MinValue
                        Exit Sub
                    End If
                End If
                ' Nothing in queue - just chill...
                Thread.Sleep(500)
                Exit Sub
            End If

            ' A name ending in one of BinaryFileExtensions (matched as the binary receive matches
            ' them) is left queued for WorkSubSendingBinary.
            If Config.BinaryFileExtensions IsNot Nothing Then
                For Each f As String In Config.BinaryFileExtensions
                    If f.Trim.Length > 0 AndAlso objQueueCommand(0).FullPath.ToUpper.EndsWith(f.Trim.ToUpper) Then
                        tmeStaleDate = Date.MinValue
                        Me.CurrentState = PortStates.Sending_Binary
                        Exit Sub
                    End If
                Next
            End If

            strBlockEnd = ""
            blnFirstBlock = True
            strLineSeparator = Config.EOB(True)

            ' Set block size
            If Config.BaudRate >= 115200 Then
                ' The block size caps how many characters are buffered before a write, and the
                ' delay is the pause after each write. At 9600 baud that is 384 characters with a
                ' 50 ms pause.
                intBlockSize = 1024
                intBlockDelay = 10
            ElseIf Config.BaudRate >= 57600 Then
                intBlockSize = 768
                intBlockDelay = 10
            ElseIf Config.BaudRate >= 19200 Then
                intBlockSize = 512
                intBlockDelay = 25
            ElseIf Config.BaudRate >= 9600 Then
                intBlockSize = 384
                intBlockDelay = 50
            ElseIf Config.BaudRate >= 4800 Then
                intBlockSize = 384
                intBlockDelay = 50
            Else
                intBlockSize = 128
                intBlockDelay = 50
            End If

            ' Get next file to send from queue
            strSourceFile = objQueueCommand(0).FullPath.Replace("%HOLDING%", Me.ServerInfo.ServerRoot & "SHARED\HOLDING")
            lngSourceFileReadCount = 0
            tmeStaleDate = Now
            If objQueueCommand(0).Type = QueueFunctions.QueueListItem.QueueTypes.DNC_Loop Or objQueueCommand(0).Type = QueueFunctions.QueueListItem.QueueTypes.DNC_Once Then
                blnIsDripFeed = True
            Else
                blnIsDripFeed = False
            End If
            ' If it's a drip feed then don't advance (delete) the item from the Queue
            If Not objQueueCommand(0).Type = QueueFunctions.QueueListItem.QueueTypes.DNC_Loop Then
                ' Only DNC_Loop stays queued. DNC_Once items are advanced like normal sends,
                ' though blnIsDripFeed is still set for them.
                Me.Queue.Advance(True)
            End If

            ' Create whitespace-compensated temp file
            strTempFile = CreateTempFile(strSourceFile)
            ' Nothing from CreateTempFile means it failed. The port goes Idle and the send is
            ' attempted again later.
            If strTempFile Is Nothing Then
                ' Failed.  Better try again in a short while
                If Not objQueueCommand(0).Type = QueueFunctions.QueueListItem.QueueTypes.DNC_Loop Then
                    Me.Queue.Add(objQueueCommand(0), QueueFunctions.QueueListItem.QueueLocationTypes.Front)
                End If
                strSourceFile = ""
                Me.CurrentState = PortStates.Idle
                Exit Sub
            End If

            ' Here we have a special check for *.AUTOQUEUE files to check for file not found!
            blnStartsWithLF = (strSourceFile.ToUpper.EndsWith("FILENOTFOUND.TXT"))

            ' This checks the source path, while the data is read from strTempFile. The queue item
            ' has already been advanced by this point.
            If My.Computer.FileSystem.FileExists(strSourceFile) = False Then
                ' File no longer exists.  Oops.
                Me.AddLogEntry("File no longer exists: """ & strSourceFile & """")
                strSourceFile = Nothing
                Me.CurrentState = PortStates.Idle
                Exit Sub
            End If
        End If

        ''''''''''''''''''''''''''''''
        ' Create new data stream reader
        ''''''''''''''''''''''''''''''
        If objBufferedStream Is Nothing Then
            ' The port is flushed before a new file's stream is opened.
            Me.Flush()
            Try
                objFileStream = New IO.FileStream(strTempFile, IO.FileMode.Open, IO.FileAccess.Read)
                objBufferedStream = New IO.BufferedStream(objFileStream, 32768)
                objStreamReader = New IO.StreamReader(objBufferedStream, System.Text.Encoding.ASCII)
                Try
                    lngSourceFileLength = My.Computer.FileSystem.GetFileInfo(strTempFile).Length
                Catch objException As Exception
                    Me.AddLogEntry("Error determining file length: " & objException.Message)
                End Try
                Me.UpdateStatusFile(PortStates.Sending, strSourceFile, lngSourceFileReadCount, lngSourceFileLength)
                If blnIsDripFeed = True Then
                    Me.AddLogEntry("Sending file (drip feed): " & strSourceFile)
                Else
                    Me.AddLogEntry("Sending file: " & strSourceFile)
                End If
            Catch objException As Exception
                Me.AddLogEntry("Error opening data stream: " & objException.Message)
                Me.CurrentState = PortStates.Idle
                Exit Sub
            End Try
        End If

        ' Static initializers run once per instance, so the mask and substitution settings are
        ' read on the first pass only.
        Static chrMask As Char() = Config.SendMaskCharacters
        Static chrReplace As ConfigFunctions.SubstitutionStructure() = Config.SendCharacterSubstitution

        ' A call either refills an empty buffer or writes the current one, never both.
        If objStreamReader.EndOfStream = False And strBuffer.Length = 0 Then
            ' 1/31/2016 (as release) This code fills a buffer [a]until EOL, or [b]until full, and then (if anything there) adds to the tranmission queue
            ' This allows bigger blocks to go down to the port in one shot, and significantly improves performance for certain printers

            ' Get characters from file until CR+LF
            Dim chrEobChar As Char = vbCr
            Dim strLine As String = ""
            ' Only whole lines are appended, so the buffer can exceed intBlockSize by up to one
            ' processed line.
            Do Until objStreamReader.EndOfStream = True Or strBuffer.Length >= intBlockSize
                Try
                    ' chrEobChar set to vbCr means "read the next character". A CR is counted and
                    ' dropped, and an LF ends the line. CRLF and a bare LF therefore both end a
                    ' line, and a bare CR vanishes.
                    If chrEobChar = vbCr Then
                        Dim intByte As Integer = objStreamReader.Read
                        ' Characters above 255 are skipped and the next one is read instead.
                        Do Until intByte <= 255
                            intByte = objStreamReader.Read
                        Loop
                        chrEobChar = Chr(intByte)
                    End If
                    ' Every character read counts toward progress, including CR and skipped
                    ' characters, so it can be compared with the file length.
                    lngSourceFileReadCount += 1
                    If chrEobChar = vbCr Then Continue Do
                    If chrEobChar = vbLf Then
                        Dim strLine2 As String = Me.ProcessLine(strLine, strLineSeparator, blnFirstBlock, blnStartsWithLF)
                        ' Masking runs before substitution. A NewChar is therefore sent even if it
                        ' also appears in the mask list.
                        If Not chrMask Is Nothing Then
                            If chrMask.Length >= 1 Then
                                For intMaskIndex = 0 To chrMask.Length - 1
                                    strLine2 = strLine2.Replace(chrMask(intMaskIndex), "")
                                Next
                            End If
                        End If
                        If Not chrReplace Is Nothing Then
                            For intReplaceIndex = 0 To chrReplace.Length - 1
                                strLine2 = strLine2.Replace(chrReplace(intReplaceIndex).OldChar, chrReplace(intReplaceIndex).NewChar)
                            Next
                        End If
                        strBuffer &= strLine2
                        ' blnFirstBlock is True only while the first line of the file is
                        ' processed.
                        If blnFirstBlock = True Then blnFirstBlock = False

                        chrEobChar = vbCr
                        strLine = ""
                    Else
                        strLine &= chrEobChar
                        chrEobChar = vbCr
                    End If
                Catch objException As Exception
                    Me.AddLogEntry("Error while transmitting file: " & objException.Message)
                    Continue Do
                End Try
            Loop
            If objStreamReader.EndOfStream = True And Not strLine = "" Then
                ' A final line with no LF goes through ProcessLine only. Masking and substitution
                ' are not applied to it.
                strBuffer &= Me.ProcessLine(strLine, strLineSeparator, blnFirstBlock, blnStartsWithLF)
                blnFirstBlock = False
                strLine = ""
            End If
            If objStreamReader.EndOfStream = True Then
                ' The trailer is appended once, to the buffer filled when the end of the stream is
                ' reached.
                strBuffer &= Config.Trailer(True)
                stLastBlock = True
            Else
                stLastBlock = False
            End If

            If tmeLastDataWrite < Now() Then
                tmeLastDataWrite = Now()
                Me.UpdateStatusFile(PortStates.Sending, strSourceFile, lngSourceFileReadCount, lngSourceFileLength)
                ' Returning here leaves the write to the next call.
                Exit Sub
            End If
        Else
            ' Write the data stream
            If strBuffer.Length > 0 And blnLeaderSent = False Then
                ' The leader is prepended once per file, to the
                ' first non-empty buffer.
                blnLeaderSent = True
                strBuffer = Config.Leader(True) & strBuffer
            End If
            If strBuffer.Length > 0 Then
                If Me.TxData(strBuffer) > 0 Then
                    ' The stall timer is refreshed only when TxData reports more than zero
                    ' characters written.
                    tmeStaleDate = Now()
                End If

                intTxBytesRemaining = Me.TxBytesRemaining
            End If

            ''''''''''''''''''''''
            ' Drip feed?  We do things a little differently here
            ''''''''''''''''''''''
            Static tmeLastTxTime As Date = Date.MinValue
            Static intLastBytesRemaining As Integer = 0

            ' Check for completion, timeout, etc.
            If (blnIsDripFeed = False And tmeStaleDate.AddSeconds(Config.SafetyTimeout + 2) < Now) _
            Or (objStreamReader.EndOfStream = True And strBuffer = "") Then
                ' This branch runs at end of data with an empty buffer, or for non-drip sends
                ' after SafetyTimeout + 2 s without a successful write (30 gives 32 s). Drip feeds
                ' never time out here. An unfinished send is requeued at the front as a new
                ' Default item when SendAdvanceOnReset is False, so the whole file is resent.
                If objStreamReader.EndOfStream = True And strBuffer = "" Then
                    Me.AddLogEntry("Send completed")
                Else
                    Me.AddLogEntry("Send aborted by timeout")
                End If

                ' Advance to next item in queue...
                If Config.SendAdvanceOnReset = False And objStreamReader.EndOfStream = False Then
                    ' Let's add it back into the queue for retry
                    ' (automatic "send on error" - or maybe the send was aborted)
                    ' User can cancel this future operation by sending it to "delete" from the main queues
                    Me.Queue.Add(New QueueFunctions.QueueListItem(strSourceFile, QueueFunctions.QueueListItem.QueueTypes.Send_Once, 0, 1), QueueFunctions.QueueListItem.QueueLocationTypes.Front)
                End If

                ' +++ Added 02-07-2006
                ' This code will hold up the next transmission until we know we've sent everything out of the serial port
                ' Helps when the next device in the chain is slow (Pharmacy printer tray)
                If blnIsDripFeed = False Then
                    ' A completed send waits up to 15 s for the port to drain before the next
                    ' file. A timed-out send is only flushed.
                    If objStreamReader.EndOfStream = True And strBuffer = "" Then
                        Me.WaitForTx(15000, True)
                    End If
                    Me.Flush()
                Else
                    ' A drip feed with 10 or more bytes still pending returns and is checked again
                    ' on the next call. With 1 to 9 bytes pending it keeps waiting while the count
                    ' changes. If the count stays the same for 30 s, the send is finished with a
                    ' short wait and a flush.
                    Me.WaitForTx(3000, False)

                    Dim intBytesRemaining As Integer = Me.TxBytesRemaining
                    If intBytesRemaining <= 0 Then
                        ' We are done.  All data sent.
                    ElseIf intBytesRemaining >= 10 Then
                        ' Not sure I like the following line (use 8 instead of 10)
                        ' Works OK at 9600 baud
                        Exit Sub
                    Else
                        If intLastBytesRemaining <> intBytesRemaining Then
                            ' Corrected 1/18/2005 - drip feed feature
                            ' Fixes a hang situation that existed
                            ' TxBytesRemaining was returning 11906, and the port never did anything else "ever" again!
                            intLastBytesRemaining = intBytesRemaining
                            tmeLastTxTime = Now
                        End If
                        ' Example: 5 bytes remain unchanged from 10:00:00, so the send finishes on
                        ' the first check after 10:00:30.
                        If tmeLastTxTime.AddSeconds(30) >= Now Then
                            Exit Sub
                        Else
                            WaitForTx(100, True)
                            Flush()
                        End If
                    End If
                End If

                ' Done sending - ready to exit the Send state
                intLastBytesRemaining = 0
                tmeLastTxTime = Date.MinValue
                tmeStaleDate = Date.MinValue
                strBuffer = ""

                Try
                    objStreamReader.Close()
                    objStreamReader.Dispose()
                    objBufferedStream.Close()
                    objBufferedStream.Dispose()
                Catch objException As Exception
                    Me.AddLogEntry("Error closing data stream: " & objException.Message)
                End Try
                objStreamReader = Nothing
                objBufferedStream = Nothing
                objFileStream = Nothing
                blnLeaderSent = False

                ' Only sources ending in ".AUTOQUEUE" (case-sensitive) or inside the shared
                ' holding folder (any case) are deleted. Up to 50 tries are made 100 ms apart,
                ' about 5 s, and a failure on the last try leaves the file in place.
                If strSourceFile.EndsWith(".AUTOQUEUE") Or strSourceFile.ToUpper.Contains("\SHARED\HOLDING\") Then
                    For intCount As Integer = 0 To 49
                        Thread.Sleep(100)
                        Try
                            My.Computer.FileSystem.DeleteFile(strSourceFile)
                        Catch objException As Exception
                            Me.AddLogEntry("Error deleting temporary file: " & objException.Message)
                            Continue For
                        End Try
                        Exit For
                    Next
                End If
                strSourceFile = ""

                Me.CurrentState = PortStates.Idle
                Exit Sub
            ElseIf strBuffer.Length > 0 Then
                ' Pause the thread for a moment...
                Thread.Sleep(intBlockDelay)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of WorkSubReceivingBinary for a queue item that WorkSubSending left for it: the file's
    ''' bytes go out unchanged (no line handling, leader or trailer) at 8 data bits and no parity, one
    ''' block per call. The backup parity and data bits are taken from Config when a file starts.
    ''' </summary>
    Private Sub WorkSubSendingBinary()
        Static SendData() As Byte = Nothing
        Static SendCount As Integer = 0
        Static SourceFile As String = ""
        Static BackupParity As ConfigFunctions.ParityTypes = Config.Parity
        Static BackupDatabits As Integer = Config.DataBits

        If internalStateCommand = StateCommandTypes.ClosePort Then
            ' STOP
            CurrentState = PortStates.Closing

            ' Restore the parameters to their original state
            Parity = BackupParity
            DataBits = BackupDatabits
            SendData = Nothing

            Exit Sub

        ElseIf internalStateCommand = StateCommandTypes.Reset Then
            ' RESET
            CurrentState = PortStates.Idle

            ' Drop the bytes not yet handed to the driver, then restore the parameters
            Flush()
            Parity = BackupParity
            DataBits = BackupDatabits
            SendData = Nothing

            Exit Sub

        Else
            internalStateCommand = Nothing

        End If

        ' An unset SendData marks a new file. The queue item is advanced when it is taken, as the
        ' text sender does.
        If SendData Is Nothing Then
            '  Initialization
            Dim objQueueCommand As QueueFunctions.QueueListItem() = Queue.Items
            If objQueueCommand Is Nothing OrElse objQueueCommand.Length = 0 Then
                CurrentState = PortStates.Idle
                Exit Sub
            End If
            SourceFile = objQueueCommand(0).FullPath.Replace("%HOLDING%", Me.ServerInfo.ServerRoot & "SHARED\HOLDING")
            Me.Queue.Advance(True)
            Try
                SendData = My.Computer.FileSystem.ReadAllBytes(SourceFile)
            Catch ex As Exception
                AddLogEntry("Error opening data stream: " & ex.Message)
                CurrentState = PortStates.Idle
                Exit Sub
            End Try
            SendCount = 0
            BackupParity = Config.Parity
            BackupDatabits = Config.DataBits
            ' Set all port parameters to allow for true binary data - no parity and 8 bits
            Parity = ConfigFunctions.ParityTypes.None
            DataBits = 8
            AddLogEntry("Sending file (binary): " & SourceFile)
        End If

        If SendCount < SendData.Length Then
            ' Latin-1 maps bytes 00-FF to characters 0-255 one to one, and TxData passes them on
            ' as such. TxData takes nothing while the previous block is still pending.
            Dim strBlock As String = System.Text.Encoding.GetEncoding(28591).GetString(SendData, SendCount, Math.Min(512, SendData.Length - SendCount))
            Dim intSent As Integer = TxData(strBlock)
            If intSent > 0 Then
                SendCount += intSent
                UpdateStatusFile(PortStates.Sending_Binary, SourceFile, SendCount, SendData.Length)
            Else
                Thread.Sleep(50)
            End If
        Else
            ' The last bytes leave the port before its parameters change back
            WaitForTx(15000, True)
            AddLogEntry("Send completed")
            SendData = Nothing
            SourceFile = ""
            CurrentState = PortStates.Idle

            ' Restore the parameters to their original state
            Parity = BackupParity
            DataBits = BackupDatabits
        End If
    End Sub

End Class
