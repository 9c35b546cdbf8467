' Sends machine values to a monitoring SOAP service, builds the port's status text, keeps a
' size-limited activity log and produces a text listing of the files in the configured send
' directories. Each monitoring setter checks stPortMonitoringEnabled and a non-Nothing
' ServerInfo.MonitoringDBSoap, and swallows any exception. UpdateStatusFile remembers its last
' call in Static locals so it can drop repeated identical updates. It stores the rendered text as
' a StatusFileStruct in the shared stPendingStatus field and updates stPortState, which the State
' property returns. AddLogEntry passes text through ConvertToString before writing it.
Imports System.Threading
Imports EvdeVan

Partial Friend MustInherit Class Port
#Region "   Class-Wide Fields Declarations" '=====================================================================================
    ' BEGIN OF CODE CONTENT (HEADING, SEPARATOR OF REGIONS)
    'Fields Declarations------------------------------------------------------------------------------------

    ' END OF CODE CONTENT
#End Region 'CONTAINS ALL CLASS-WIDE FIELDS DECLARATIONS===============================================================================


#Region "   Class-Wide Subroutines and Functions" '=====================================================================================
    ' BEGIN OF CODE CONTENT (HEADING, SEPARATOR OF REGIONS)
    'Monitoring Subroutines---------------------------------------------------------------------------------
    Protected Sub MonitoringSetPermPartCount(ByVal inPermPartCount As Integer)
        ' Every monitoring setter below follows the same pattern. It does nothing when monitoring
        ' is disabled or the SOAP client is Nothing. It sends Config.MonitoringMachineName as the
        ' key, and any exception from the service call is discarded so the caller carries on.
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetPermPartCount(Config.MonitoringMachineName, inPermPartCount)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetResettablePartCount(ByVal inResettablePartCount As Integer)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetResettablePartCount(Config.MonitoringMachineName, inResettablePartCount)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetReferenceRuntime(ByVal inReferenceRuntime As Integer)
        If stPortMonitoringEnabled Then
            Try
                ' The service method called here is SetProjectedRuntime, although the parameter
                ' holds the reference runtime.
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetProjectedRuntime(Config.MonitoringMachineName, inReferenceRuntime)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetPartsPerCycle(ByVal inPartsPerCycle As Integer)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetPartsPerCycle(Config.MonitoringMachineName, inPartsPerCycle)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetSequence(ByVal inSequenceNumber As Integer)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetSequence(Config.MonitoringMachineName, inSequenceNumber)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetBatchQty(ByVal inBatchQty As Integer)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetBatchQty(Config.MonitoringMachineName, inBatchQty)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetBatchName(ByVal inBatchName As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetBatch(Config.MonitoringMachineName, inBatchName)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomNumber(ByVal inCustomNumberString As String)
        If stPortMonitoringEnabled Then
            Try
                ' CInt on the trimmed text turns " 42 " into 42 and "2.5" into 2. Text such as
                ' "abc", an empty string or Nothing throws inside the Try, so nothing is sent for
                ' that call.
                Dim tmpCustomNumber As Integer = CInt(inCustomNumberString.Trim)
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomNumber(Config.MonitoringMachineName, tmpCustomNumber)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText1(ByVal inCustomText1 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText1(Config.MonitoringMachineName, inCustomText1)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText2(ByVal inCustomText2 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText2(Config.MonitoringMachineName, inCustomText2)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText3(ByVal inCustomText3 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText3(Config.MonitoringMachineName, inCustomText3)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText4(ByVal inCustomText4 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText4(Config.MonitoringMachineName, inCustomText4)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText5(ByVal inCustomText5 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText5(Config.MonitoringMachineName, inCustomText5)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText6(ByVal inCustomText6 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText6(Config.MonitoringMachineName, inCustomText6)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText7(ByVal inCustomText7 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText7(Config.MonitoringMachineName, inCustomText7)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText8(ByVal inCustomText8 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText8(Config.MonitoringMachineName, inCustomText8)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Sub MonitoringSetCustomText9(ByVal inCustomText9 As String)
        If stPortMonitoringEnabled Then
            Try
                If ServerInfo.MonitoringDBSoap IsNot Nothing Then ServerInfo.MonitoringDBSoap.SetCustomText9(Config.MonitoringMachineName, inCustomText9)
            Catch ex As Exception
            End Try
        End If
    End Sub

    'Status and Logfile Functions and Subroutines----------------------------------------------------------
    Protected Sub UpdateStatusFile(ByVal inPortState As PortStates,
                                   Optional ByVal inFileName As String = "",
                                   Optional ByVal inBytes As Long = 0,
                                   Optional ByVal inBytesTotal As Long = 0)
        ' Turning Nothing into "" lets the part-ID parsing and the comparison with stLastFileName
        ' treat a missing name as an empty one.
        If inFileName Is Nothing Then inFileName = ""
        ' These Static locals keep their values between calls, one set per Port instance. They
        ' record the last accepted update and the last part ID sent.
        Static stLastFileName As String = ""
        Static stLastFileSize As Long = 0
        Static stLastFileSizeTotal As Long = 0
        Static stLastUpdateTime As Date = Date.MinValue
        Static stLastPartID As String = ""
        Static stLastPartIDSendTime As Date = Date.MinValue

        'Send partID if:
        ' 1. Filename same and last send more than 30 sec ago or never
        ' 2. Filename changed
        If inPortState = PortStates.Sending Then
            ' The part ID is only derived when the port is Sending and the configuration enables
            ' it; an empty file name is skipped.
            If Config.FilenameSetsPartID Then
                Try
                    If IsNothing(inFileName) Then Exit Try
                    If inFileName = "" Then Exit Try
                    'Get partID
                    Dim tmpPartId As String = inFileName
                    ' This drops leading characters until no backslash remains, which leaves only
                    ' the file name, so "C:\NC\O1234.NC" becomes "O1234.NC". A name with no
                    ' backslash is left unchanged.
                    Do Until Not tmpPartId.Contains("\")
                        tmpPartId = tmpPartId.Substring(1)
                    Loop
                    ' This cuts characters from the end until no dot remains, so everything from
                    ' the first dot onward is removed. "O1234.NC" becomes "O1234" and "A.B.C"
                    ' becomes "A".
                    Do Until Not tmpPartId.Contains(".")
                        tmpPartId = tmpPartId.Substring(0, tmpPartId.Length - 1)
                    Loop
                    'Send if changed, or if 30 second have passed
                    If tmpPartId <> stLastPartID Then
                        ' A new part ID is sent at once, and the send time is recorded for the
                        ' 30-second repeat rule.
                        MonitoringSetPartID(tmpPartId)
                        stLastPartID = tmpPartId
                        stLastPartIDSendTime = Now
                    ElseIf stLastPartIDSendTime.AddSeconds(30) < Now Then
                        ' The same ID is sent again only when more than 30 seconds have passed
                        ' since the last send. For example, a first send at 10:00:00, a call at
                        ' 10:00:20 sends nothing and a call at 10:00:31 sends again.
                        MonitoringSetPartID(tmpPartId)
                        stLastPartIDSendTime = Now
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            ' Any state other than Sending clears the memory, so the next Sending call sends the
            ' part ID immediately, even for the same file.
            stLastPartID = ""
            stLastPartIDSendTime = Date.MinValue
        End If

        'Skip the update when state, filename and byte counts are unchanged
        If stPortState = inPortState AndAlso (inFileName = stLastFileName And inBytes = stLastFileSize And inBytesTotal = stLastFileSizeTotal) Then Exit Sub

        'Make sure no new status is entered too soon after the previous one
        Do While stLastUpdateTime.AddMilliseconds(100) > Now
            ' The thread blocks in 20 ms steps until 100 ms have passed since the last accepted
            ' update. If the last update was 50 ms ago, this sleeps about three times.
            Thread.Sleep(20)
        Loop

        ' Each state becomes a fixed block of lines: the state name first, then either a blank
        ' line or the file name and byte counts. Sending "O1234.NC" with 512 of 2048 bytes gives
        ' "Sending", "O1234.NC", "512", "2048", each ending in a newline.
        Try
            'Convert port-state to string
            Dim stPortStateString As String = ""
            If inPortState = PortStates.Closed Then
                stPortStateString = "Closed" & vbNewLine & vbNewLine
            ElseIf inPortState = PortStates.Closed_Retrying Then
                stPortStateString = "Closed (Retrying)" & vbNewLine & vbNewLine
            ElseIf inPortState = PortStates.Closing Then
                stPortStateString = "Closing" & vbNewLine & vbNewLine
            ElseIf inPortState = PortStates.Haas_Polling Then
                ' Haas_Polling leaves before anything is stored, after the 100 ms wait.
                ' stPortState and the Static values therefore keep the previous state.
                Exit Sub
            ElseIf inPortState = PortStates.Idle Or inPortState = PortStates.Initializing_CMT Then
                ' Initializing_CMT is reported with the same "Idle" text as Idle.
                stPortStateString = "Idle" & vbNewLine & vbNewLine
            ElseIf inPortState = PortStates.Opening Then
                stPortStateString = "Opening" & vbNewLine & vbNewLine
            ElseIf inPortState = PortStates.Receiving Then
                ' Receiving states report only the bytes received so far. inBytesTotal still takes
                ' part in the duplicate check above.
                stPortStateString = "Receiving" & vbNewLine &
                                inFileName & vbNewLine &
                                inBytes.ToString.Trim & vbNewLine
            ElseIf inPortState = PortStates.Receiving_Binary Then
                stPortStateString = "Receiving (Binary)" & vbNewLine &
                                inFileName & vbNewLine &
                                inBytes.ToString.Trim & vbNewLine
            ElseIf inPortState = PortStates.Receiving_CMT Then
                stPortStateString = "Receiving (CMT)" & vbNewLine &
                                inFileName & vbNewLine &
                                inBytes.ToString.Trim & vbNewLine
            ElseIf inPortState = PortStates.Sending Then
                stPortStateString = "Sending" & vbNewLine &
                                inFileName & vbNewLine &
                                inBytes.ToString.Trim & vbNewLine &
                                inBytesTotal.ToString.Trim & vbNewLine
            ElseIf inPortState = PortStates.Sending_Binary Then
                stPortStateString = "Sending (Binary)" & vbNewLine &
                                inFileName & vbNewLine &
                                inBytes.ToString.Trim & vbNewLine &
                                inBytesTotal.ToString.Trim & vbNewLine
            ElseIf inPortState = PortStates.Sending_CMT Then
                stPortStateString = "Sending (CMT)" & vbNewLine &
                                inFileName & vbNewLine &
                                inBytes.ToString.Trim & vbNewLine &
                                inBytesTotal.ToString.Trim & vbNewLine
            ElseIf inPortState = PortStates.Terminal Then
                stPortStateString = "Terminal" & vbNewLine & vbNewLine
            ElseIf inPortState = PortStates.Unlicensed Then
                stPortStateString = "Unlicensed" & vbNewLine & vbNewLine
            Else
                ' Unknown states add the enum name as a third line, so values without their own
                ' branch can still be identified.
                stPortStateString = "Unknown" & vbNewLine & vbNewLine & inPortState.ToString.Trim & vbNewLine
            End If
            'Save the new state in the pending statusfile field
            stPendingStatus = New StatusFileStruct(ServerInfo.MessagePath & Config.Name & ".FWDNCStatus", stPortStateString)

            ' Save status in static variables so we don't write the same thing several times as repeated updates come in
            stLastUpdateTime = Now
            ' These values are recorded only after the text is built. If building it throws, the
            ' next identical call is not treated as a duplicate and is tried again.
            stPortState = inPortState
            stLastFileName = inFileName
            stLastFileSize = inBytes
            stLastFileSizeTotal = inBytesTotal
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns stPortState, which UpdateStatusFile sets after each accepted update. Duplicate and
    ''' Haas_Polling calls leave it unchanged.
    ''' </summary>
    Friend ReadOnly Property State As PortStates
        Get
            Return stPortState
        End Get
    End Property
    ''' <summary>
    ''' Adds one timestamped line to ServerInfo.ConfigPath &amp; Config.Name &amp; ".FWDNCLog" using
    ''' ASCII encoding. It trims the oldest lines when the file grows past the configured size.
    ''' </summary>
    Protected Sub AddLogEntry(ByVal inText As String)
        ' The write loop runs from 0 to WRITERETRIES, so it makes up to 51 attempts with a 50 ms
        ' pause after each failure, about 2.5 seconds in all.
        Const WRITERETRIES As Integer = 50
        Dim tmpNewContent As String = ""
        Dim tmpAppend As Boolean = True
        Try
            'Remove CrLf from text, make sure length is < 255
            If inText Is Nothing Then Exit Sub
            ' The cut to 255 characters happens before escaping, so the logged text can be longer
            ' once ConvertToString expands characters into <n> tokens.
            If inText.Length > 255 Then inText = inText.Substring(0, 255)

            'Make the new message
            Dim tmpMsg As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " &
                                   ConvertToString(inText) & vbNewLine

            'If file doesn't exist, create it and exit
            Dim tmpFileName As String = ServerInfo.ConfigPath & Config.Name & ".FWDNCLog"
            ' The first entry creates the file with only this message and returns.
            If Not My.Computer.FileSystem.FileExists(tmpFileName) Then
                tmpNewContent = tmpMsg
                tmpAppend = False
                My.Computer.FileSystem.WriteAllText(tmpFileName, tmpMsg, True, Text.Encoding.ASCII)
                Exit Sub
            End If

            'Get the old contents, and create the new contents
            Thread.Sleep(10)
            Dim tmpOldContent As String
            Dim tmpLogSizeLimit As Integer
            ' ActivityLogSize counts kilobytes, as the multiplication by 1024 below shows.
            tmpLogSizeLimit = Config.ActivityLogSize

            ' Trimming starts only once the file is more than 1 KB over the limit. With a limit of
            ' 100, the file must pass 104448 bytes before it is cut back to at most 102400
            ' characters. Between cuts, each entry is a plain append, and the whole file is
            ' rewritten only about once per extra kilobyte.
            If My.Computer.FileSystem.GetFileInfo(tmpFileName).Length > ((tmpLogSizeLimit + 1) * 1024) Then
                tmpOldContent = My.Computer.FileSystem.ReadAllText(tmpFileName) & tmpMsg
                'If file > max size + 1 kb, remove "lines" until it's within the limit
                Do Until tmpOldContent.Length <= (tmpLogSizeLimit * 1024)
                    'remove all characters until the next CrLf
                    Do Until tmpOldContent.StartsWith(vbNewLine)
                        ' Characters are removed from the front up to the next CrLf, and then the
                        ' CrLf itself, so whole lines go, oldest first. The new message is already
                        ' on the end, so it is kept.
                        tmpOldContent = tmpOldContent.Substring(1)
                    Loop
                    'remove the CrLf
                    tmpOldContent = tmpOldContent.Substring(2)
                Loop
                ' The trimmed text replaces the whole file (append off) instead of being added to
                ' it.
                tmpNewContent = tmpOldContent
                tmpAppend = False
            Else
                tmpNewContent = tmpMsg
                tmpAppend = True
            End If

            'Write the file
            For tmpCount As Integer = 0 To WRITERETRIES
                Try
                    ' A successful write ends the retry loop. A failed one, for example while
                    ' another process has the file open, waits and tries again.
                    My.Computer.FileSystem.WriteAllText(tmpFileName, tmpNewContent, tmpAppend, Text.Encoding.ASCII)
                    Exit For
                Catch ex As Exception
                    Thread.Sleep(50)
                End Try
            Next
        Catch ex As Exception
            ' If anything in the main path fails, such as reading or sizing the file, the message
            ' is rebuilt and appended once with no trimming. A second failure is discarded.
            Try
                'Remove CrLf from text, make sure length is < 255
                If inText.Length > 255 Then inText = inText.Substring(0, 255)

                'Make the new message
                Dim tmpMsg As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " &
                                       ConvertToString(inText) & vbNewLine

                'just append the new message
                Dim tmpFileName As String = ServerInfo.ConfigPath & Config.Name & ".FWDNCLog"
                My.Computer.FileSystem.WriteAllText(tmpFileName, tmpMsg, True, Text.Encoding.ASCII)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Replaces each character with code 0 to 30 or 126 to 255 by its code in angle brackets, so
    ''' "A" &amp; Chr(9) &amp; "B~" becomes "A&lt;9&gt;B&lt;126&gt;". The inserted "&lt;", digits
    ''' and "&gt;" all fall outside the replaced range, so the order of the replacements never
    ''' changes the result.
    ''' </summary>
    Private Function ConvertToString(inString As String) As String
        Dim tmpRetString As String
        Try
            If inString Is Nothing Then Return ""
            Dim tmpString As String = inString
            For tmpNumber As Integer = 0 To 255
                If tmpNumber < 31 Or tmpNumber >= 126 Then
                    tmpString = tmpString.Replace(Chr(tmpNumber), "<" & tmpNumber.ToString.Trim & ">")
                End If
            Next
            tmpRetString = tmpString
        Catch ex As Exception
            ' On any failure the caller gets an empty string, never Nothing.
            tmpRetString = ""
        End Try
        Return tmpRetString
    End Function
    ''' <summary>
    ''' Builds a text block that lists the matching files of the send directories, one per line, and
    ''' closes it with an "M30" line. Problems are written into the text itself, and the method does
    ''' not throw.
    ''' </summary>
    Protected Function DirectoryGenerate(inMultiplePaths As Boolean, inSubdirectories As Boolean, Optional inFileFilter As String = "") As String
        Try
            ' The header starts with Config.RemoteCommandDirProgramID, and every later listing
            ' line takes the "/(...)" form.
            Dim tmpBuildingProgName As String = Config.RemoteCommandDirProgramID & "(VALNONIA DIRECTORY)" & vbNewLine &
                                            "/(--DELETE WHEN FINISHED READING--)" & vbNewLine &
                                            "/(--OR AFTER EACH REQUEST--)" & vbNewLine & vbNewLine &
                                            "/(--TO REQUEST A FILE, DELETE--)" & vbNewLine &
                                            "/(--THE PRECEEDING BLOCK SKIP / --)" & vbNewLine &
                                            "/(--AND SEND THIS ENTIRE LIST--)" & vbNewLine &
                                            "/(--BACK TO THE NETWORK--)" & vbNewLine & vbNewLine
            Dim tmpAllDirectories() As String = Config.SendDirectories
            Dim tmpOptions As Microsoft.VisualBasic.FileIO.SearchOption
            ' inSubdirectories chooses between searching only the top level and searching all
            ' subdirectories for every directory listed.
            If inSubdirectories Then tmpOptions = FileIO.SearchOption.SearchAllSubDirectories Else tmpOptions = FileIO.SearchOption.SearchTopLevelOnly
            ' With no directories, or one blank entry, a short notice starting with
            ' ReceiveConfirmationProgramId is returned instead of the header.
            If tmpAllDirectories.Length < 1 Then
                Return Config.ReceiveConfirmationProgramId & vbNewLine & "/(--DELETE WHEN FINISHED READING--)" &
                                            vbNewLine & vbNewLine & "/(--NO DIRECTORIES CONFIGURED--)" & vbNewLine & "M30" & vbNewLine
            ElseIf tmpAllDirectories.Length = 1 And tmpAllDirectories(0).Trim = "" Then
                Return Config.ReceiveConfirmationProgramId & vbNewLine & "/(--DELETE WHEN FINISHED READING--)" &
                                            vbNewLine & vbNewLine & "/(--NO DIRECTORIES CONFIGURED--)" & vbNewLine & "M30" & vbNewLine
            Else
                ' Only one trailing backslash is removed from each directory, so the relative-path
                ' cut below leaves a single leading separator.
                For tmpLoop As Integer = 0 To tmpAllDirectories.Length - 1
                    'Check and remove trailing backslashes
                    If tmpAllDirectories(tmpLoop).EndsWith("\") Then tmpAllDirectories(tmpLoop) = tmpAllDirectories(tmpLoop).Substring(0, tmpAllDirectories(tmpLoop).Length - 1)
                    ' A failure inside one directory keeps any lines already added for it and
                    ' moves on to the next directory.
                    Try
                        If My.Computer.FileSystem.DirectoryExists(tmpAllDirectories(tmpLoop)) Then
                            tmpBuildingProgName = tmpBuildingProgName & vbNewLine & vbNewLine &
                                                  "/(--NOW VIEWING DIRECTORY #" & (tmpLoop + 1).ToString.Trim & "--)" & vbNewLine &
                                                  "/(-- " & tmpAllDirectories(tmpLoop).Replace(")", "*CP*").Replace("(", "*OP*").Replace("\", "/").ToUpper.Replace(":", "*") &
                                                  " --)" & vbNewLine & vbNewLine

                            Dim tmpFilter As String
                            ' With no filter, or an empty one, the pattern is prefix*suffix.
                            ' Otherwise the cleaned filter goes between wildcards, so prefix "O",
                            ' suffix ".NC" and filter "12" give "O*12*.NC".
                            If inFileFilter Is Nothing Then
                                tmpFilter = Config.SendFilenamePrefix & "*" & Config.SendFilenameSuffix
                            ElseIf inFileFilter = "" Then
                                tmpFilter = Config.SendFilenamePrefix & "*" & Config.SendFilenameSuffix
                            Else
                                'embed filter text
                                'make sure the filter does not contain any "sub-directory limiting characters" - forward slashes, backslashes or colon
                                inFileFilter = inFileFilter.Replace("/", "").Replace("\", "").Replace(":", "")
                                tmpFilter = Config.SendFilenamePrefix & "*" & inFileFilter & "*" & Config.SendFilenameSuffix
                            End If

                            ' GetFiles returns full paths, which the loop below turns into paths
                            ' relative to the listed directory.
                            Dim tmpFileNames As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(tmpAllDirectories(tmpLoop), tmpOptions, tmpFilter)

                            'Adds all filenames to the request
                            Dim stNewFilename As String
                            For Each stFullPath As String In tmpFileNames
                                stNewFilename = stFullPath
                                ' The directory text is removed from the uppercased path, and
                                ' Substring(1) drops the separator. With directory "C:\NC",
                                ' "C:\NC\SUB\O12.NC" becomes "SUB\O12.NC" and is written as
                                ' "/(SUB/O12.NC)".
                                tmpBuildingProgName = tmpBuildingProgName & "/(" &
                                       stNewFilename.ToUpper.Replace(tmpAllDirectories(tmpLoop).ToUpper, "").Substring(1).Replace(")", "*CP*").Replace("(", "*OP*").Replace("\", "/") & ")" & vbNewLine
                            Next
                        Else
                            ' A missing directory still gets a listing block, so the reader of the
                            ' text sees which configured entry was skipped.
                            tmpBuildingProgName = tmpBuildingProgName &
                                       "/(--INVALID DIRECTORY CONFIGURED--)" & vbNewLine &
                                   "/(-- " & tmpAllDirectories(tmpLoop).Replace(")", "*CP*").Replace("(", "*OP*").Replace("\", "/").ToUpper.Replace(":", "*") & " --)" & vbNewLine & vbNewLine
                        End If
                    Catch ex As Exception
                    End Try
                    ' When inMultiplePaths is False, only the first configured directory is
                    ' listed.
                    If Not inMultiplePaths Then Exit For
                Next
                ' Every successful listing ends with an "M30" line, including one with no files
                ' found.
                tmpBuildingProgName = tmpBuildingProgName & vbNewLine & "M30" & vbNewLine
                Return tmpBuildingProgName
            End If
        Catch ex As Exception
        End Try
        ' Reached only when an exception escapes the outer Try, for example when
        ' Config.SendDirectories is Nothing.
        Return Config.ReceiveConfirmationProgramId & vbNewLine & "/(--DELETE WHEN FINISHED READING--)" &
                           vbNewLine & vbNewLine & "/(--NO FILES FOUND--)" & vbNewLine & vbNewLine & "M30" & vbNewLine
    End Function

    ' END OF CODE CONTENT
#End Region 'CONTAINS ALL CLASS-WIDE SUBROUTINES AND FUNCTIONS=========================================================================


#Region "   Class-Wide Types Declarations" '=====================================================================================
    ' BEGIN OF CODE CONTENT (HEADING, SEPARATOR OF REGIONS)

    ' END OF CODE CONTENT
#End Region 'CONTAINS ALL CLASS-WIDE TYPES DECLARATIONS===============================================================================


End Class
