' Connects to a CNC over Ethernet through the FOCAS library and moves program data between the
' controller and local text files. Setting Connected to True runs Connect. Connect allocates
' FHandle and then fills FCNCInfo, and most later calls use both that handle and the cached
' Is30Series flag to choose between number-based and path-based FOCAS calls. Uploads (ReadFile,
' ReadFile2, ReadFile3) pull fixed-size character blocks, retry while the CNC reports a busy
' buffer, and write the text with CR LF line ends. Downloads (both PutFile overloads) strip
' percent signs, send blocks with pauses and retries, and raise UpdateProgress. Results come back
' as ReturnCodes, which hold FOCAS codes unchanged alongside codes raised locally.
Imports BraveBex.Focas1

''' <summary>
''' An instance holds at most one library handle at a time, because Connect frees any open handle
''' before it allocates a new one.
''' </summary>
Friend Class FocasInterface
    ''' <summary>
    ''' Library handle that cnc_allclibhndl3 writes during Connect. Every Focas1 call in the class
    ''' receives it, and it only refers to a live connection while FConnected is True.
    ''' </summary>
    Private FHandle As Integer
    Private FIPAddress As String

    Private FPortNumber As Short
    Private FTimeout As Short
    ''' <summary>
    ''' Becomes True only after a normal handle allocation. Disconnect and a failed Connect set it
    ''' back to False, and methods that check it return error_ZENDERIA_disconnected without calling
    ''' the library.
    ''' </summary>
    Private FConnected As Boolean = False

    ''' <summary>
    ''' The values from -17 to 17 line up with the Short codes that Focas1 calls return, so a FOCAS
    ''' result can be assigned or returned as this enum directly. The ZENDERIA values, -35 to -32
    ''' and 18 to 21, lie outside that span and mark conditions that this class detects itself.
    ''' </summary>
    Public Enum ReturnCodes As Short
        error_ZENDERIA_file_write_denied = -35
        error_ZENDERIA_unanticipated_exception = -34
        error_ZENDERIA_not_implemented = -33
        error_ZENDERIA_disconnected = -32
        error_FOCAS_ethernet_protocol = -17
        error_FOCAS_ethernet_socket = -16
        error_FOCAS_dll = -15
        error_FOCAS_unassigned_3 = -14
        error_FOCAS_unassigned_2 = -13
        error_FOCAS_unassigned_1 = -12
        error_FOCAS_hssb_bus = -11
        error_FOCAS_hssb_system_2 = -10
        error_FOCAS_hssb_comm = -9
        error_FOCAS_handle_number = -8
        error_FOCAS_cnc_library_mismatch = -7
        error_FOCAS_abnormal_library_state = -6
        error_FOCAS_hssb_system = -5
        error_FOCAS_hssb_shared_ram_parity = -4
        error_FOCAS_hssb_fanuc_drivers_installation = -3
        error_FOCAS_reset_stop_request_pending = -2
        error_FOCAS_busy = -1
        normal = 0
        error_FOCAS_function_not_available = 1
        error_FOCAS_data_block_length = 2
        error_FOCAS_data_number = 3
        error_FOCAS_data_attribute = 4
        error_FOCAS_data = 5
        error_FOCAS_no_option = 6
        error_FOCAS_write_protection = 7
        error_FOCAS_memory_overflow = 8
        error_FOCAS_cnc_parameter = 9
        error_FOCAS_buffer_empty_or_full = 10
        error_FOCAS_path_number = 11
        error_FOCAS_cnc_mode = 12
        error_FOCAS_cnc_execution_rejection = 13
        error_FOCAS_data_server = 14
        error_FOCAS_alarm = 15
        error_FOCAS_stop = 16
        error_FOCAS_password = 17
        error_ZENDERIA_retry_count_exceeded = 18
        error_ZENDERIA_function_for_30_series_only = 19
        error_ZENDERIA_file_does_not_exist = 20
        error_ZENDERIA_invalid_parameter_value = 21
    End Enum

    ''' <summary>
    ''' Parallel arrays that share one index. ReadDirectory fills them from index 1 up to
    ''' ProgramCount, so loops over them run from 1 to ProgramCount, as DoesProgramExist does.
    ''' </summary>
    Public Structure FocasProgramList
        Public ProgramCount As Short
        Public ProgramNumber() As Integer
        Public ProgramComment() As String
        Public ProgramLength() As Integer
        Public ProgramLocation() As String
    End Structure

    ''' <summary>
    ''' Zero-based parallel arrays that AddDSProgramToList resizes to exactly ProgramCount entries.
    ''' When a listing finds nothing, or the caller is disconnected, all four arrays stay Nothing.
    ''' </summary>
    Public Structure FocasDSProgramList
        Public ProgramCount As Short
        Public ProgramFileName() As String
        Public ProgramComment() As String
        Public ProgramLength() As Integer
        Public ProgramLocation() As String
    End Structure

    ''' <summary>
    ''' Controller facts cached per connection. InitializeFCNCInfo fills them on every connect and
    ''' after SetPath, and SetDir and SetDirBG refresh the directory and HDDPresent. Is30Series
    ''' decides which FOCAS family the read, list and put methods use.
    ''' </summary>
    Public Structure FocasCNCInfo
        Public Is30Series As Boolean
        Public CurrentDirectory30Series As String 'This has a length of 212 bytes
        Public NumAxes As Short
        Public MachineSeries As String
        Public MachineType As String
        Public HDDPresent As Boolean
        Public MaxPaths As Short
    End Structure

    Public Structure FocasAxisInfo
        Public Absolute As String
        Public Machine As String
        Public Relative As String
        Public Axis As Short
    End Structure

    ''' <summary>
    ''' ReadOperatorStatus fills this one to one from the ODBST fields alarm, aut, edit, emergency,
    ''' motion, mstb and run. It writes the fields only when the status read succeeds.
    ''' </summary>
    Public Structure FocasMachineStatus
        Public Emergency As Short
        Public Alarm As Short
        Public Edit As Short
        Public Automatic As Short
        Public Run As Short
        Public Motion As Short
        Public MSTBstatus As Short
    End Structure

    Public Structure FocasOperatorMessageList
        Public MessageCount As Short
        Public MessageText() As String
        Public MessageCategory() As Short
    End Structure

    Public Structure FocasAlarmList
        Public AlarmCount As Short
        Public AlarmNumber() As Short
        Public AlarmMessage() As String
        Public AlarmCategory() As Short
    End Structure


    ''' <summary>
    ''' The PutFile overloads raise this after each block the CNC accepts on its first send, passing
    ''' the reader's underlying stream position and length in bytes. A StreamReader fills its buffer
    ''' ahead of what has been sent, so the position can run ahead of the data actually delivered.
    ''' Exceptions thrown by handlers are swallowed.
    ''' </summary>
    Public Event UpdateProgress(ByVal outProgress As Long, ByVal outTotal As Long)
    ''' <summary>
    ''' Public so callers can read the cached controller facts. Connect, SetPath, SetDir and
    ''' SetDirBG overwrite it.
    ''' </summary>
    Public FCNCInfo As FocasCNCInfo

    ''' <summary>
    ''' Stores the connection target without connecting, using port 8193 and timeout value 3. The
    ''' string fields start empty rather than Nothing so later comparisons and Trim calls have a
    ''' value. MaxPaths and HDDPresent keep their default values of 0 and False until a connect or
    ''' SetDir fills them.
    ''' </summary>
    Public Sub New(ByVal inIpAddress As String)
        FIPAddress = inIpAddress
        FPortNumber = 8193
        FTimeout = 3
        FCNCInfo.CurrentDirectory30Series = ""
        FCNCInfo.Is30Series = False
        FCNCInfo.MachineSeries = ""
        FCNCInfo.MachineType = ""
        FCNCInfo.NumAxes = 0
    End Sub

    ''' <summary>
    ''' Same as the one-argument constructor except that the caller chooses the port and timeout.
    ''' Both are UInt16 values stored into the Short fields.
    ''' </summary>
    Public Sub New(ByVal inIpAddress As String, ByVal inTcpPortNumber As UInt16, ByVal inTimeout As UInt16)
        FIPAddress = inIpAddress
        FPortNumber = inTcpPortNumber
        FTimeout = inTimeout
        FCNCInfo.CurrentDirectory30Series = ""
        FCNCInfo.Is30Series = False
        FCNCInfo.MachineSeries = ""
        FCNCInfo.MachineType = ""
        FCNCInfo.NumAxes = 0
    End Sub

    ''' <summary>
    ''' Opens a fresh handle. An existing connection is freed first, so reconnecting never keeps two
    ''' handles. On success the result is whatever InitializeFCNCInfo returns, so Connect can report
    ''' a non-normal code while FConnected is already True. On an allocation failure the allocation
    ''' code is returned. An exception gives error_ZENDERIA_unanticipated_exception with FConnected
    ''' False.
    ''' </summary>
    Private Function Connect() As ReturnCodes
        If FConnected Then
            Disconnect()
        End If

        Dim returnVal As ReturnCodes = ReturnCodes.normal
        Dim dwnEndReturnVal As ReturnCodes = ReturnCodes.normal
        Dim errInfo As Focas1.ODBERR

        Try
            ' FHandle is an output of this call. Its value only matters when the returned code is
            ' normal.
            dwnEndReturnVal = Focas1.cnc_allclibhndl3(FIPAddress, FPortNumber, FTimeout, FHandle)
            returnVal = dwnEndReturnVal
            If (dwnEndReturnVal = ReturnCodes.normal) Then
                FConnected = True
                dwnEndReturnVal = InitializeFCNCInfo()

                Exit Try
            Else
                ' Collects detail for the failed allocation into errInfo. The method still returns
                ' the allocation code, not this detail.
                Call Focas1.cnc_getdtailerr(FHandle, errInfo)
                FConnected = False
                ' Each failed attempt waits 200 ms before returning, which also spaces out
                ' repeated attempts by a caller.
                Threading.Thread.Sleep(200)
                Exit Try
            End If
        Catch ex As Exception
            returnVal = ReturnCodes.error_ZENDERIA_unanticipated_exception
            FConnected = False
            Return returnVal
        End Try

        returnVal = dwnEndReturnVal
        Return returnVal
    End Function

    ''' <summary>
    ''' Refreshes FCNCInfo from the open handle. It reads system info, stores the path count in
    ''' MaxPaths, marks the 30 series, reads the current directory on a 30 series, and parses the
    ''' axis count. The returned code is the last FOCAS result stored in retVal: cnc_sysinfo, or
    ''' cnc_rdpdf_curdir on a 30 series. The ReadPaths result is ignored. Exceptions end the method
    ''' early with that same last code, and the fields set so far stay in place.
    ''' </summary>
    Private Function InitializeFCNCInfo() As ReturnCodes
        Dim retVal As Short = 0

        Try
            Dim tempSysInfo As Focas1.ODBSYS

            retVal = Focas1.cnc_sysinfo(FHandle, tempSysInfo)
            ' cnc_type and mt_type arrive as character arrays. New String copies every character
            ' of each array.
            FCNCInfo.MachineSeries = New String(tempSysInfo.cnc_type)
            FCNCInfo.MachineType = New String(tempSysInfo.mt_type)

            ' The ByRef argument writes the path count straight into FCNCInfo.MaxPaths.
            ReadPaths(FCNCInfo.MaxPaths)

            ' Only the exact strings "30", "31" and "32" select the 30 series. For example, "31"
            ' sets Is30Series True and "16" sets it False. Or evaluates all three conversions even
            ' after one matches.
            If New String(tempSysInfo.cnc_type) = "30" Or New String(tempSysInfo.cnc_type) = "31" Or New String(tempSysInfo.cnc_type) = "32" Then
                FCNCInfo.Is30Series = True

                ' An upper bound of 212 gives a 213-element buffer. The same size is used at every
                ' cnc_rdpdf_curdir call in the class.
                Dim tempCurrentProgramDirectory(212) As Char
                Try
                    ' The 1 here is also used by SetDir, while SetDirBG passes 2 to the same call.
                    ' A failed read leaves the previous cached directory in place.
                    retVal = Focas1.cnc_rdpdf_curdir(FHandle, 1, tempCurrentProgramDirectory)
                    If (retVal = 0) Then
                        FCNCInfo.CurrentDirectory30Series = New String(tempCurrentProgramDirectory)
                        FCNCInfo.CurrentDirectory30Series = FCNCInfo.CurrentDirectory30Series.Trim
                    End If
                Catch ex As Exception
                End Try
            Else
                FCNCInfo.Is30Series = False

            End If

            Dim sAxisCount As String = ""
            Try
                ' axes is a character array. Null characters are stripped so that only the digits
                ' are left for the conversion below.
                sAxisCount = New String(tempSysInfo.axes)
                sAxisCount = sAxisCount.Replace(vbNullChar, "")
            Catch ex As Exception
            End Try

            ' Implicit String to Short conversion: "3" followed by nulls becomes "3" and then 3.
            ' Empty text leaves NumAxes unchanged. Text that isn't numeric throws, and the outer
            ' Catch absorbs it, also leaving NumAxes unchanged.
            If sAxisCount.Length > 0 Then FCNCInfo.NumAxes = sAxisCount
        Catch ex As Exception

        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Returns 0 without calling the library when no handle is open. Otherwise it returns
    ''' cnc_freelibhndl's code, or 0 if that call throws.
    ''' </summary>
    Private Function Disconnect() As Short
        If Not FConnected Then Return 0

        Dim returnVal As Short = 0

        Try
            returnVal = Focas1.cnc_freelibhndl(FHandle)
        Catch ex As Exception
        End Try

        ' Cleared even when the free call failed or threw, so the class never reuses a handle it
        ' has tried to release.
        FConnected = False

        Return returnVal
    End Function


    ''' <summary>
    ''' Connection control. Reading returns the flag. Writing True runs Connect and writing False
    ''' runs Disconnect, and both return codes are discarded. Callers learn the outcome by reading
    ''' Connected back afterwards.
    ''' </summary>
    Public Property Connected() As Boolean
        Get
            Return FConnected
        End Get
        Set(ByVal value As Boolean)
            ' Writing the current value does nothing, so setting True again does not force a
            ' reconnect. To reconnect, set False and then True.
            If value = FConnected Then Exit Property
            If value Then
                Connect()
            Else
                Disconnect()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the current directory fresh from a 30 series CNC without updating the FCNCInfo cache.
    ''' For other series it reports normal with an empty string even when disconnected, because that
    ''' check comes first. A FOCAS error is returned as is. An exception is caught, and the method
    ''' still reports normal with currentDir left as the caller passed it.
    ''' </summary>
    Public Function ReadCurrentDir(ByRef currentDir As String) As ReturnCodes
        Dim returnVal As ReturnCodes = ReturnCodes.error_ZENDERIA_unanticipated_exception

        If Not FCNCInfo.Is30Series Then
            currentDir = ""
            Return ReturnCodes.normal
        End If

        If Not FConnected Then
            Return ReturnCodes.error_ZENDERIA_disconnected
        End If

        Try

            Dim focasRet As Short = 0
            Dim tempCurrentProgramDirectory(212) As Char


            ' Uses the same 1 argument as SetDir and InitializeFCNCInfo. A directory set through
            ' SetDirBG is therefore not what this call reads.
            focasRet = Focas1.cnc_rdpdf_curdir(FHandle, 1, tempCurrentProgramDirectory)


            If (focasRet = 0) Then
                currentDir = New String(tempCurrentProgramDirectory).Trim
            Else
                Return focasRet
            End If

        Catch ex As Exception

        End Try

        returnVal = ReturnCodes.normal
        Return returnVal
    End Function

    ''' <summary>
    ''' Walks the folder tree depth first. For each index from 0 to 1024, it asks the CNC for the
    ''' subfolder at that index and stops at the first failed call or empty name. Each found folder
    ''' is appended as rootPath + name + "/" and a newline, then walked before its next sibling.
    ''' Example: with rootPath "/ROOT/", a child A that holds B, and a second child C, the lines are
    ''' /ROOT/A/, /ROOT/A/B/, /ROOT/C/. folderList is only appended to, so pass an empty string.
    ''' rootPath needs a trailing slash because names are joined to it directly.
    ''' </summary>
    Public Function ReadSubFolders(ByVal rootPath As String, ByRef folderList As String) As ReturnCodes
        If Not FConnected Then
            Return ReturnCodes.error_ZENDERIA_disconnected
        End If

        If Not FCNCInfo.Is30Series Then
            Return ReturnCodes.error_ZENDERIA_function_for_30_series_only
        End If

        Try

            Dim tempDBPDFSDIR As Focas1.IDBPDFSDIR
            Dim tempPDFSDIR As Focas1.ODBPDFSDIR
            tempPDFSDIR = New Focas1.ODBPDFSDIR

            Dim i As Integer

            ' At most 1025 subfolders are read per folder level.
            For i = 0 To 1024

                tempPDFSDIR = New Focas1.ODBPDFSDIR
                tempDBPDFSDIR.req_num = i
                tempDBPDFSDIR.path = rootPath


                ' A nonzero FOCAS code or an empty name ends the listing for this folder only. The
                ' calling level carries on with its own next index.
                If Focas1.cnc_rdpdf_subdir(FHandle, 1, tempDBPDFSDIR, tempPDFSDIR) = 0 And tempPDFSDIR.d_f <> "" Then

                    Dim subFolderPath As String

                    subFolderPath = rootPath + tempPDFSDIR.d_f + "/"

                    folderList &= subFolderPath & vbNewLine

                    ' The nested call's return code is ignored. An error deeper down only cuts
                    ' that branch short.
                    If tempPDFSDIR.sub_exist > 0 Then
                        ReadSubFolders(subFolderPath, folderList)
                    End If
                Else
                    Exit For
                End If


            Next

            Return ReturnCodes.normal

        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try


    End Function

    ''' <summary>
    ''' Sets the 30 series current directory with the same 1 argument that InitializeFCNCInfo and
    ''' ReadCurrentDir read back. On success it reads the directory again into the cache, which
    ''' Read30seriesDirectory and PutFile(localFileName) use later. It then refreshes HDDPresent.
    ''' The value returned after a successful write is cnc_rdetherinfo's code, not the reread's.
    ''' DirectoryPath is not modified even though it is passed ByRef.
    ''' </summary>
    Public Function SetDir(ByRef DirectoryPath As String) As ReturnCodes
        Dim returnVal As Short = 0
        If Not FCNCInfo.Is30Series Then
            Return ReturnCodes.error_ZENDERIA_function_for_30_series_only
        End If

        ' The path goes over as its characters only, with no terminating null added.
        returnVal = Focas1.cnc_wrpdf_curdir(FHandle, 1, DirectoryPath.ToCharArray)

        If (returnVal = 0) Then
            Dim tempCurrentProgramDirectory(212) As Char
            Try
                ' Storing the CNC's own echo of the path, rather than the caller's text, keeps the
                ' cache in the form the CNC reports.
                returnVal = Focas1.cnc_rdpdf_curdir(FHandle, 1, tempCurrentProgramDirectory)
                If (returnVal = 0) Then
                    FCNCInfo.CurrentDirectory30Series = New String(tempCurrentProgramDirectory)
                    FCNCInfo.CurrentDirectory30Series = FCNCInfo.CurrentDirectory30Series.Trim
                End If


                Dim tempMtNum As Short = 0
                Dim tempTransactionCondition As Short = 0

                returnVal = Focas1.cnc_rdetherinfo(FHandle, tempMtNum, tempTransactionCondition)

                If returnVal = 0 Then

                    ' The second output of cnc_rdetherinfo decides HDDPresent. A value of 1 gives
                    ' True, 0 gives False, and a failed call also gives False.
                    If tempTransactionCondition > 0 Then
                        FCNCInfo.HDDPresent = True
                    Else
                        FCNCInfo.HDDPresent = False
                    End If
                Else
                    FCNCInfo.HDDPresent = False
                End If


            Catch ex As Exception
            End Try

        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Same steps as SetDir but with 2 in both the write and the reread. The result lands in the
    ''' same CurrentDirectory30Series field, so after this call the cached directory used by
    ''' Read30seriesDirectory and PutFile is the one read with 2.
    ''' </summary>
    Public Function SetDirBG(ByRef DirectoryPath As String) As ReturnCodes
        Dim returnVal As Short = 0

        If Not FCNCInfo.Is30Series Then
            Return ReturnCodes.error_ZENDERIA_function_for_30_series_only
        End If

        returnVal = Focas1.cnc_wrpdf_curdir(FHandle, 2, DirectoryPath.ToCharArray)

        If (returnVal = 0) Then
            Dim tempCurrentProgramDirectory(212) As Char
            Try
                returnVal = Focas1.cnc_rdpdf_curdir(FHandle, 2, tempCurrentProgramDirectory)
                If (returnVal = 0) Then
                    FCNCInfo.CurrentDirectory30Series = New String(tempCurrentProgramDirectory)
                    FCNCInfo.CurrentDirectory30Series = FCNCInfo.CurrentDirectory30Series.Trim
                End If


                Dim tempMtNum As Short = 0
                Dim tempTransactionCondition As Short = 0

                returnVal = Focas1.cnc_rdetherinfo(FHandle, tempMtNum, tempTransactionCondition)

                If returnVal = 0 Then

                    If tempTransactionCondition > 0 Then
                        FCNCInfo.HDDPresent = True
                    Else
                        FCNCInfo.HDDPresent = False
                    End If
                Else
                    FCNCInfo.HDDPresent = False
                End If


            Catch ex As Exception
            End Try

        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Builds the number-based program listing by paging through cnc_rdprogdir3 ten entries at a
    ''' time. The first page starts at program number 1, and each later page starts one past the
    ''' tenth entry of the previous page. Entries with a number of 0 or less are skipped. The arrays
    ''' are created and blanked before the connection check, so a disconnected caller gets empty
    ''' arrays with ProgramCount 0.
    ''' </summary>
    Public Function ReadDirectory(ByRef programList As FocasProgramList) As ReturnCodes
        Dim currentDirectoryPath(212) As Char

        If FCNCInfo.Is30Series Then
            currentDirectoryPath = Me.FCNCInfo.CurrentDirectory30Series.ToCharArray()
        End If

        ' The count resets on every call, so a list passed in again is rebuilt rather than
        ' extended.
        programList.ProgramCount = 0
        ' A bound of 10000 gives 10001 slots, and index 0 goes unused. An 10001st program
        ' raises IndexOutOfRangeException, which the Catch turns into
        ' error_ZENDERIA_unanticipated_exception.
        Dim tempProgramNumber(10000) As Integer
        Dim tempProgramLength(10000) As Integer
        Dim tempProgramComment(10000) As String
        Dim tempProgramLocation(10000) As String

        Dim i As Integer

        For i = 0 To 10000
            tempProgramNumber(i) = 0
            tempProgramLength(i) = 0
            tempProgramComment(i) = ""
            tempProgramLocation(i) = ""
        Next

        programList.ProgramNumber = tempProgramNumber
        programList.ProgramLength = tempProgramLength
        programList.ProgramComment = tempProgramComment
        programList.ProgramLocation = tempProgramLocation

        ' Checked after the arrays are set up so callers never receive Nothing arrays from this
        ' method.
        If Not FConnected Then
            Return ReturnCodes.error_ZENDERIA_disconnected
        End If

        Dim prgdirCount As Integer = 0
        Dim lastProgramNumberInList As Integer = 0

        Try
            Dim tempPrgDir As PRGDIR3

            ' The 10 matches the fields dir1 through dir10 of PRGDIR3. The starting number of 1
            ' corresponds to the lastProgramNumberInList + 1 used for later pages.
            prgdirCount = Focas1.cnc_rdprogdir3(FHandle, 1, 1, 10, tempPrgDir)

            ' A nonzero code on the first page yields an empty listing. The method still returns
            ' normal.
            If (prgdirCount <> 0) Then
                lastProgramNumberInList = 0
            Else

                If tempPrgDir.dir1.number > 0 Then
                    AddProgramToList(tempPrgDir.dir1.number, tempPrgDir.dir1.comment, tempPrgDir.dir1.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir2.number > 0 Then
                    AddProgramToList(tempPrgDir.dir2.number, tempPrgDir.dir2.comment, tempPrgDir.dir2.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir3.number > 0 Then
                    AddProgramToList(tempPrgDir.dir3.number, tempPrgDir.dir3.comment, tempPrgDir.dir3.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir4.number > 0 Then
                    AddProgramToList(tempPrgDir.dir4.number, tempPrgDir.dir4.comment, tempPrgDir.dir4.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir5.number > 0 Then
                    AddProgramToList(tempPrgDir.dir5.number, tempPrgDir.dir5.comment, tempPrgDir.dir5.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir6.number > 0 Then
                    AddProgramToList(tempPrgDir.dir6.number, tempPrgDir.dir6.comment, tempPrgDir.dir6.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir7.number > 0 Then
                    AddProgramToList(tempPrgDir.dir7.number, tempPrgDir.dir7.comment, tempPrgDir.dir7.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir8.number > 0 Then
                    AddProgramToList(tempPrgDir.dir8.number, tempPrgDir.dir8.comment, tempPrgDir.dir8.length, (New String(currentDirectoryPath)), programList)
                End If

                If tempPrgDir.dir9.number > 0 Then
                    AddProgramToList(tempPrgDir.dir9.number, tempPrgDir.dir9.comment, tempPrgDir.dir9.length, (New String(currentDirectoryPath)), programList)
                End If


                If tempPrgDir.dir10.number > 0 Then
                    AddProgramToList(tempPrgDir.dir10.number, tempPrgDir.dir10.comment, tempPrgDir.dir10.length, (New String(currentDirectoryPath)), programList)
                End If

                ' A full page sets the next start. If the tenth entry is program 2000, the next
                ' request starts at 2001. A page with fewer than ten programs leaves dir10.number
                ' at 0, and the loop below does not run.
                lastProgramNumberInList = tempPrgDir.dir10.number
            End If
        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try


        Try


            ' Keeps going while the previous page was full. It ends when a request fails or
            ' returns a page whose tenth slot is 0.
            While (lastProgramNumberInList > 0)
                Dim tempPrgDir As Focas1.PRGDIR3

                tempPrgDir = New Focas1.PRGDIR3

                prgdirCount = Focas1.cnc_rdprogdir3(FHandle, 1, lastProgramNumberInList + 1, 10, tempPrgDir)

                If (prgdirCount <> 0) Then
                    lastProgramNumberInList = 0
                Else

                    If tempPrgDir.dir1.number > 0 Then
                        AddProgramToList(tempPrgDir.dir1.number, tempPrgDir.dir1.comment, tempPrgDir.dir1.length, "", programList)
                    End If

                    If tempPrgDir.dir2.number > 0 Then
                        AddProgramToList(tempPrgDir.dir2.number, tempPrgDir.dir2.comment, tempPrgDir.dir2.length, "", programList)
                    End If

                    If tempPrgDir.dir3.number > 0 Then
                        AddProgramToList(tempPrgDir.dir3.number, tempPrgDir.dir3.comment, tempPrgDir.dir3.length, "", programList)
                    End If

                    If tempPrgDir.dir4.number > 0 Then
                        AddProgramToList(tempPrgDir.dir4.number, tempPrgDir.dir4.comment, tempPrgDir.dir4.length, "", programList)
                    End If

                    If tempPrgDir.dir5.number > 0 Then
                        AddProgramToList(tempPrgDir.dir5.number, tempPrgDir.dir5.comment, tempPrgDir.dir5.length, "", programList)
                    End If

                    If tempPrgDir.dir6.number > 0 Then
                        AddProgramToList(tempPrgDir.dir6.number, tempPrgDir.dir6.comment, tempPrgDir.dir6.length, "", programList)
                    End If

                    If tempPrgDir.dir7.number > 0 Then
                        AddProgramToList(tempPrgDir.dir7.number, tempPrgDir.dir7.comment, tempPrgDir.dir7.length, "", programList)
                    End If

                    If tempPrgDir.dir8.number > 0 Then
                        AddProgramToList(tempPrgDir.dir8.number, tempPrgDir.dir8.comment, tempPrgDir.dir8.length, "", programList)
                    End If

                    If tempPrgDir.dir9.number > 0 Then
                        AddProgramToList(tempPrgDir.dir9.number, tempPrgDir.dir9.comment, tempPrgDir.dir9.length, "", programList)
                    End If


                    If tempPrgDir.dir10.number > 0 Then
                        AddProgramToList(tempPrgDir.dir10.number, tempPrgDir.dir10.comment, tempPrgDir.dir10.length, "", programList)
                    End If

                    lastProgramNumberInList = tempPrgDir.dir10.number
                End If
            End While

        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try

        Return ReturnCodes.normal
    End Function

    ''' <summary>
    ''' Reads the programs in the current directory of a connected 30 series CNC
    ''' </summary>
    ''' <param name="programList">A structure to be filled with programs in the directory</param>
    ''' <returns>A return code</returns>
    Public Function Read30seriesDirectory(ByRef programList As FocasDSProgramList) As ReturnCodes
        ' Uses the cached directory last stored by InitializeFCNCInfo, SetDir or SetDirBG. No
        ' fresh read from the CNC is made.
        If Not FCNCInfo.Is30Series Then Return ReturnCodes.error_ZENDERIA_function_for_30_series_only
        Return Read30seriesDirectory(programList, FCNCInfo.CurrentDirectory30Series)
    End Function

    ''' <summary>
    ''' Reads the programs in the specified directory of a connected 30 series CNC
    ''' </summary>
    ''' <param name="programList">A structure to be filled with programs in the directory</param>
    ''' <returns>A return code</returns>
    Public Function Read30seriesDirectory(ByRef programList As FocasDSProgramList, ByVal inDirectory As String) As ReturnCodes
        If Not FCNCInfo.Is30Series Then Return ReturnCodes.error_ZENDERIA_function_for_30_series_only
        Dim currentDirectoryPath(212) As Char
        currentDirectoryPath = inDirectory.ToCharArray()

        ' The list is cleared before the disconnected check, so a failed call hands back Nothing
        ' arrays and a count of 0.
        programList.ProgramCount = 0
        programList.ProgramFileName = Nothing
        programList.ProgramLength = Nothing
        programList.ProgramComment = Nothing
        programList.ProgramLocation = Nothing

        ' Checked after the clearing, so a disconnected caller still receives the emptied list.
        If Not FConnected Then Return ReturnCodes.error_ZENDERIA_disconnected
        Dim tempBufferSize As Short = 10
        Dim tempADIR As Focas1.IDBPDFADIR = New Focas1.IDBPDFADIR
        Dim tempODbPdf As Focas1.ODBPDFADIR = New Focas1.ODBPDFADIR


        Try
            ' req_num is the zero-based index of the first entry requested. It advances by 10
            ' after each page.
            tempADIR.type = 1
            tempADIR.size_kind = 1
            tempADIR.req_num = 0

            ' Pads the path with null characters up to 212 characters, and leaves longer paths as
            ' they are. This padded string, not the caller's text, is what each entry records as
            ' its location.
            While (inDirectory.Length < 212)
                inDirectory &= ControlChars.NullChar
            End While

            tempADIR.path = inDirectory

            While True
                tempODbPdf = New Focas1.ODBPDFADIR

                ' Asks for ten entries per call, matching the numbered fields _1 to _10. Any
                ' nonzero code ends the listing, and the method still reports normal.
                If Focas1.cnc_rdpdf_alldir(FHandle, tempBufferSize, tempADIR, tempODbPdf) <> 0 Then
                    Exit While
                End If


                ' An empty name marks the end of the directory and stops the whole loop, even in
                ' the middle of a page. Entries whose data kind is not 1 are skipped but do not
                ' stop the loop.
                If tempODbPdf.d_f_1.Length < 1 Then Exit While
                If tempODbPdf.data_kind_1 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_1, tempODbPdf.comment_1, tempODbPdf.size_1, inDirectory, programList)
                End If

                If tempODbPdf.d_f_2.Length < 1 Then Exit While
                If tempODbPdf.data_kind_2 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_2, tempODbPdf.comment_2, tempODbPdf.size_2, inDirectory, programList)
                End If

                If tempODbPdf.d_f_3.Length < 1 Then Exit While
                If tempODbPdf.data_kind_3 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_3, tempODbPdf.comment_3, tempODbPdf.size_3, inDirectory, programList)
                End If

                If tempODbPdf.d_f_4.Length < 1 Then Exit While
                If tempODbPdf.data_kind_4 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_4, tempODbPdf.comment_4, tempODbPdf.size_4, inDirectory, programList)
                End If

                If tempODbPdf.d_f_5.Length < 1 Then Exit While
                If tempODbPdf.data_kind_5 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_5, tempODbPdf.comment_5, tempODbPdf.size_5, inDirectory, programList)
                End If

                If tempODbPdf.d_f_6.Length < 1 Then Exit While
                If tempODbPdf.data_kind_6 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_6, tempODbPdf.comment_6, tempODbPdf.size_6, inDirectory, programList)
                End If

                If tempODbPdf.d_f_7.Length < 1 Then Exit While
                If tempODbPdf.data_kind_7 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_7, tempODbPdf.comment_7, tempODbPdf.size_7, inDirectory, programList)
                End If

                If tempODbPdf.d_f_8.Length < 1 Then Exit While
                If tempODbPdf.data_kind_8 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_8, tempODbPdf.comment_8, tempODbPdf.size_8, inDirectory, programList)
                End If

                If tempODbPdf.d_f_9.Length < 1 Then Exit While
                If tempODbPdf.data_kind_9 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_9, tempODbPdf.comment_9, tempODbPdf.size_9, inDirectory, programList)
                End If

                If tempODbPdf.d_f_10.Length < 1 Then Exit While
                If tempODbPdf.data_kind_10 = 1 Then
                    AddDSProgramToList(tempODbPdf.d_f_10, tempODbPdf.comment_10, tempODbPdf.size_10, inDirectory, programList)
                End If

                ' Example: the first call covers entries 0 to 9 and the second covers 10 to 19.
                ' With 23 entries, the third call returns three names, and the empty fourth name
                ' ends the loop.
                tempADIR.req_num += 10
            End While

        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try

        Return ReturnCodes.normal
    End Function

    ''' <summary>
    ''' Passes the full CNC path straight to ReadFile3. Unlike ReadFile, it does not delete the
    ''' local file first. Passing False for inAppend makes the writer overwrite the file.
    ''' </summary>
    Public Function ReadFile30Series(CNCfilePath As String, ByVal LocalFileName As String, inAppend As Boolean) As ReturnCodes
        Return Me.ReadFile3(CNCfilePath, LocalFileName, inAppend)
    End Function

    ''' <summary>
    ''' Increments the count before storing, so the first program lands at index 1. The arrays are
    ''' not resized, so ReadDirectory's array bound sets the capacity.
    ''' </summary>
    Private Sub AddProgramToList(ByVal ProgramNumber As Integer, ByVal ProgramComment As String, ByVal ProgramLength As Integer, ByVal ProgramLocation As String, ByRef progList As FocasProgramList)
        progList.ProgramCount += 1
        progList.ProgramNumber(progList.ProgramCount) = ProgramNumber
        progList.ProgramLength(progList.ProgramCount) = ProgramLength
        progList.ProgramComment(progList.ProgramCount) = ProgramComment
        progList.ProgramLocation(progList.ProgramCount) = ProgramLocation
    End Sub

    ''' <summary>
    ''' Grows all four arrays by one element per entry, placing the new entry at ProgramCount - 1.
    ''' Each ReDim Preserve copies the existing elements, so the work grows with the square of the
    ''' listing size.
    ''' </summary>
    Private Sub AddDSProgramToList(ByVal ProgramFileName As String, ByVal ProgramComment As String, ByVal ProgramLength As Integer, ByVal ProgramLocation As String, ByRef progList As FocasDSProgramList)
        progList.ProgramCount += 1

        ReDim Preserve progList.ProgramFileName(progList.ProgramCount - 1)
        ReDim Preserve progList.ProgramLength(progList.ProgramCount - 1)
        ReDim Preserve progList.ProgramComment(progList.ProgramCount - 1)
        ReDim Preserve progList.ProgramLocation(progList.ProgramCount - 1)

        progList.ProgramFileName(progList.ProgramCount - 1) = ProgramFileName
        progList.ProgramLength(progList.ProgramCount - 1) = ProgramLength
        ' Strips one pair of enclosing parentheses. "()" becomes "", "(SHAFT)" becomes "SHAFT",
        ' and "(SHAFT" becomes "SHAFT". Parentheses behind leading or trailing spaces stay in
        ' place.
        If ProgramComment = "()" Then
            ProgramComment = ""
        Else

            If ProgramComment.StartsWith("(") Then ProgramComment = ProgramComment.Substring(1)
            If ProgramComment.EndsWith(")") Then ProgramComment = ProgramComment.Substring(0, ProgramComment.Length - 1)

        End If
        progList.ProgramComment(progList.ProgramCount - 1) = ProgramComment
        progList.ProgramLocation(progList.ProgramCount - 1) = ProgramLocation

    End Sub

    Public Function ReadDSFile() As ReturnCodes
        Return ReturnCodes.error_ZENDERIA_not_implemented
    End Function

    Public Function PutDSFile() As ReturnCodes
        Return ReturnCodes.error_ZENDERIA_not_implemented
    End Function

    Public Function ReadDSDirectory(ByRef programList As FocasDSProgramList) As ReturnCodes
        Return ReturnCodes.error_ZENDERIA_not_implemented
    End Function

    ''' <summary>
    ''' Rebuilds the full number-based listing on every call, so the cost grows with the number of
    ''' programs stored. A listing error is returned and programExists is left as passed in.
    ''' </summary>
    Public Function DoesProgramExist(ByVal ProgramNumber As Integer, ByRef programExists As Boolean) As ReturnCodes
        Dim directoryPrograms As FocasProgramList
        Dim retVal As ReturnCodes

        retVal = ReadDirectory(directoryPrograms)

        If retVal <> ReturnCodes.normal Then Return retVal

        Dim programIteration As Integer

        ' A linear search over the 1-based entries. The first match ends it.
        For programIteration = 1 To directoryPrograms.ProgramCount
            If directoryPrograms.ProgramNumber(programIteration) = ProgramNumber Then
                programExists = True
                Return retVal
            End If
        Next

        programExists = False

        Return retVal
    End Function

    ''' <summary>
    ''' Looks the number up in the number-based listing first. A number not found returns
    ''' error_ZENDERIA_file_does_not_exist without calling cnc_delete.
    ''' </summary>
    Public Function DeleteProgram(ByVal ProgramNumber As Short) As ReturnCodes
        Dim programExists As Boolean = False
        Dim retVal As ReturnCodes = DoesProgramExist(ProgramNumber, programExists)
        If retVal <> ReturnCodes.normal Then Return retVal

        If Not programExists Then Return ReturnCodes.error_ZENDERIA_file_does_not_exist

        Return Focas1.cnc_delete(FHandle, ProgramNumber)

    End Function

    ''' <summary>
    ''' Returns a 17-element array. Index 0 stays "", and indexes 1 to 16 hold drive1 to drive16
    ''' when the call returns 0. A failed or throwing call leaves every element "".
    ''' </summary>
    Public Function ReadDrives() As String()
        Dim tempDrives As Focas1.ODBPDFDRV = New Focas1.ODBPDFDRV
        Dim resultDrives(16) As String
        Dim i As Integer

        For i = 0 To 16
            resultDrives(i) = ""
        Next

        Try
            If Focas1.cnc_rdpdf_drive(FHandle, tempDrives) = 0 Then
                resultDrives(1) = tempDrives.drive1
                resultDrives(2) = tempDrives.drive2
                resultDrives(3) = tempDrives.drive3
                resultDrives(4) = tempDrives.drive4
                resultDrives(5) = tempDrives.drive5
                resultDrives(6) = tempDrives.drive6
                resultDrives(7) = tempDrives.drive7
                resultDrives(8) = tempDrives.drive8
                resultDrives(9) = tempDrives.drive9
                resultDrives(10) = tempDrives.drive10
                resultDrives(11) = tempDrives.drive11
                resultDrives(12) = tempDrives.drive12
                resultDrives(13) = tempDrives.drive13
                resultDrives(14) = tempDrives.drive14
                resultDrives(15) = tempDrives.drive15
                resultDrives(16) = tempDrives.drive16
            End If
        Catch ex As Exception

        End Try

        Return resultDrives
    End Function

    ''' <summary>
    ''' Entry point for number-based uploads. When not appending, it deletes any existing local file
    ''' first. ReadFile2 always opens its writer in append mode, so this delete is what turns a
    ''' non-30 series read into an overwrite. On a 30 series the number becomes a name: 1234 gives
    ''' "O1234".
    ''' </summary>
    Public Function ReadFile(ByVal CNCFileNumber As Short, ByVal LocalFileName As String, ByVal AppendToExisting As Boolean) As ReturnCodes
        Dim retVal As ReturnCodes

        Try
            If Not AppendToExisting Then
                If My.Computer.FileSystem.FileExists(LocalFileName) Then My.Computer.FileSystem.DeleteFile(LocalFileName)
            End If

            If FCNCInfo.Is30Series Then
                retVal = Me.ReadFile3("O" & CStr(CNCFileNumber).Trim, LocalFileName, AppendToExisting)
            Else
                retVal = Me.ReadFile2(CNCFileNumber, LocalFileName)
            End If
        Catch ex As Exception
            retVal = ReturnCodes.error_ZENDERIA_unanticipated_exception

        End Try

        Return retVal

    End Function


    ''' <summary>
    ''' Uploads one numbered program. cnc_upstart3 receives the same number as both bounds, and
    ''' cnc_upload3 then returns blocks into a 1025-character buffer. Each block is trimmed of
    ''' trailing nulls and carriage returns, converted to CR LF line ends, and appended to the file.
    ''' Reading continues while the code is normal or error_FOCAS_buffer_empty_or_full, pausing 500
    ''' ms on the latter. Any other code ends the loop, and cnc_upend closes the transfer.
    ''' </summary>
    Private Function ReadFile2(ByVal CNCFileNumber As Short, ByVal LocalFileName As String) As ReturnCodes
        Dim returnVal As ReturnCodes

        Try

            returnVal = ReturnCodes.normal
            Dim cncFileLine As String = ""
            Dim cncFileBuffer(1024) As Char
            Dim charsToTrim(1) As Char
            Dim charLen As Integer
            charsToTrim(0) = ControlChars.NullChar
            charsToTrim(1) = ControlChars.Cr


            Dim i As Integer


            For i = 0 To 1024

                cncFileBuffer(i) = ControlChars.NullChar

            Next

            charLen = 1024

            If Not FConnected Then
                Return ReturnCodes.error_ZENDERIA_disconnected
            End If


            Dim fileWrite As IO.StreamWriter = Nothing
            Try
                ' A failed start returns its code before any local file is opened.
                returnVal = Focas1.cnc_upstart3(FHandle, 0, CNCFileNumber, CNCFileNumber)

                If (returnVal <> ReturnCodes.normal) Then
                    Return returnVal
                End If


                ' Opens the file in append mode with ASCII encoding. Characters outside ASCII are
                ' written as "?".
                fileWrite = My.Computer.FileSystem.OpenTextFileWriter(LocalFileName, True, System.Text.Encoding.ASCII)

                If (returnVal = ReturnCodes.normal) Then

                    ' Waits 200 ms between starting the upload and requesting the first block.
                    System.Threading.Thread.Sleep(200)

                    For i = 0 To cncFileBuffer.Length - 1

                        cncFileBuffer(i) = ControlChars.NullChar

                    Next

                    returnVal = Focas1.cnc_upload3(FHandle, charLen, cncFileBuffer)
                    charLen = cncFileBuffer.Length

                    If (returnVal <> ReturnCodes.normal) Then
                        ' A failed first block writes nothing and goes straight to the loop test.
                        ' A busy buffer is then retried there, and any other code ends the upload.
                        GoTo skipWrite
                    End If

                    ' VB converts the character array to a string of all 1025 characters, trailing
                    ' nulls included, which TrimEnd removes next.
                    cncFileLine = cncFileBuffer

                    ' Only nulls and carriage returns are trimmed, so a trailing line feed
                    ' survives. "N10\nN20\n" followed by nulls becomes "N10\nN20\n", and EOBAdjust
                    ' then gives "N10\r\nN20\r\n".
                    cncFileLine = cncFileLine.TrimEnd(charsToTrim)
                    cncFileLine = EOBAdjust(cncFileLine)

                    fileWrite.Write(cncFileLine)

skipWrite:
                    ' Repeats until a call returns something other than normal or a busy buffer.
                    ' The buffer is cleared before each call so that leftovers from a longer block
                    ' cannot leak into a shorter one.
                    While (returnVal = ReturnCodes.normal) Or (returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full)
                        If (returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full) Then
                            System.Threading.Thread.Sleep(500)
                        End If


                        For i = 0 To cncFileBuffer.Length - 1

                            cncFileBuffer(i) = ControlChars.NullChar

                        Next

                        returnVal = Focas1.cnc_upload3(FHandle, charLen, cncFileBuffer)
                        charLen = cncFileBuffer.Length

                        If (returnVal <> ReturnCodes.normal) Then
                            GoTo skipWrite2
                        End If


                        cncFileLine = cncFileBuffer

                        cncFileLine = cncFileLine.TrimEnd(charsToTrim)
                        cncFileLine = EOBAdjust(cncFileLine)

                        fileWrite.Write(cncFileLine)


skipWrite2:
                    End While

                    ' The local file is closed before cnc_upend ends the transfer.
                    fileWrite.Close()

                    returnVal = Focas1.cnc_upend(FHandle)
                Else
                    'cnc_upend must be called after unsuccessful call to cnc_upstart
                    returnVal = Focas1.cnc_upend(FHandle)

                    Exit Try

                End If

            Catch ex As Exception

                ' Each cleanup step sits in its own Try, so a failing cnc_upend cannot keep the
                ' writer open.
                Try
                    returnVal = Focas1.cnc_upend(FHandle)
                Catch ex2 As Exception

                End Try
                Try
                    If fileWrite IsNot Nothing Then fileWrite.Close()
                Catch ex2 As Exception
                End Try
                Return ReturnCodes.error_ZENDERIA_unanticipated_exception

            End Try

            Return ReturnCodes.normal

        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try


    End Function

    ''' <summary>
    ''' Uploads a 30 series program by path with cnc_upstart4 and cnc_upload4 in blocks of 1024
    ''' characters. If the first block reports a busy buffer, it is retried up to ten times, 500 ms
    ''' apart. Later blocks are retried up to ten times, 200 ms apart, on a busy buffer or
    ''' error_FOCAS_reset_stop_request_pending. Any other code ends the transfer with cnc_upend4 and
    ''' is returned. Blocks are trimmed and converted to CR LF before writing, with a 25 ms pause
    ''' between blocks.
    ''' </summary>
    Private Function ReadFile3(ByVal CNCfilePath As String, ByVal LocalFileName As String, ByVal inAppend As Boolean) As ReturnCodes

        Dim cncFileLine As String = "" 'stores the current line
        Dim returnVal As ReturnCodes = ReturnCodes.normal
        Dim cncFileBuffer(1024) As Char
        Dim tempDataBufferSize As Integer = 1024
        Dim charsToTrim(1) As Char
        charsToTrim(0) = ControlChars.NullChar
        charsToTrim(1) = ControlChars.Cr

        If Not FConnected Then
            Return ReturnCodes.error_ZENDERIA_disconnected
        End If

        Dim fileWrite As IO.StreamWriter = Nothing
        Try

            ' A failed start returns its code before the local file is touched. The caller's file
            ' therefore stays as it was.
            returnVal = Focas1.cnc_upstart4(FHandle, 0, CNCfilePath)

            If (returnVal <> ReturnCodes.normal) Then
                Return returnVal
            End If


            ' inAppend decides between appending and overwriting. The text is written as ASCII.
            fileWrite = My.Computer.FileSystem.OpenTextFileWriter(LocalFileName, inAppend, System.Text.Encoding.ASCII)

            If (returnVal = ReturnCodes.normal) Then

                System.Threading.Thread.Sleep(500)

                returnVal = Focas1.cnc_upload4(FHandle, tempDataBufferSize, cncFileBuffer)

                Dim errorCount As Integer = 0
                ' errorCount counts from 0 to 9, which allows ten retries after the initial
                ' request.
                While (errorCount <= 9) 'try ten time

                    If returnVal = ReturnCodes.normal Then
                        GoTo FirstBlockRead
                    End If

                    ' The buffer is cleared and the size reset to 1024 before every retry, so a
                    ' retry starts from the same state as a first request.
                    If returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full Then
                        System.Threading.Thread.Sleep(500)
                        tempDataBufferSize = 1024
                        cncFileLine = ""
                        Dim j As Integer = 0
                        While (j <= 1024)
                            cncFileBuffer(j) = ControlChars.NullChar
                            j += 1
                        End While
                        returnVal = Focas1.cnc_upload4(FHandle, tempDataBufferSize, cncFileBuffer)
                    Else
                        Try
                            Focas1.cnc_upend4(FHandle)
                            fileWrite.Close()
                        Catch ex As Exception
                        End Try

                        Return returnVal
                    End If

                    errorCount += 1
                End While
FirstBlockRead:
                cncFileLine = New String(cncFileBuffer)

                cncFileLine = cncFileLine.TrimEnd(charsToTrim)

                fileWrite.Write(EOBAdjust(cncFileLine))


                While (returnVal = ReturnCodes.normal)

                    cncFileLine = ""
                    tempDataBufferSize = 1024
                    Dim j As Integer = 0
                    While (j <= 1024)
                        cncFileBuffer(j) = ControlChars.NullChar
                        j += 1
                    End While

                    returnVal = Focas1.cnc_upload4(FHandle, tempDataBufferSize, cncFileBuffer)

                    errorCount = 0
                    While (errorCount <= 9)
                        If (returnVal = ReturnCodes.normal) Then
                            Exit While
                        End If

                        ' Later blocks also retry on code -2
                        ' (error_FOCAS_reset_stop_request_pending), which the first-block loop
                        ' treats as a fatal error.
                        If (returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full) Or (returnVal = ReturnCodes.error_FOCAS_reset_stop_request_pending) Then
                            System.Threading.Thread.Sleep(200)
                            tempDataBufferSize = 1024
                            cncFileLine = ""
                            j = 0
                            While (j <= 1024)
                                cncFileBuffer(j) = ControlChars.NullChar
                                j += 1
                            End While

                            returnVal = Focas1.cnc_upload4(FHandle, tempDataBufferSize, cncFileBuffer)
                        Else
                            Try
                                Focas1.cnc_upend4(FHandle)
                                ReadFile3 = returnVal
                                fileWrite.Close()

                            Catch ex As Exception

                            End Try

                            Return returnVal

                        End If

                        errorCount += 1
                    End While

                    ' The whole 1025-character buffer becomes the string. Trailing nulls left over
                    ' from the clearing are trimmed on the next line.
                    cncFileLine = New String(cncFileBuffer)

                    cncFileLine = cncFileLine.TrimEnd(charsToTrim)

                    Try
                        fileWrite.Write(EOBAdjust(cncFileLine))
                    Catch ex As Exception
                        ' A failed local write returns error_ZENDERIA_file_write_denied.
                        Try
                            Focas1.cnc_upend4(FHandle)
                            fileWrite.Close()
                        Catch ex2 As Exception
                        End Try
                        Return ReturnCodes.error_ZENDERIA_file_write_denied
                    End Try

                    ' A 25 ms pause follows every written block before the next request.
                    System.Threading.Thread.Sleep(25)

                End While

                fileWrite.Close()

                returnVal = Focas1.cnc_upend4(FHandle)
            Else
                returnVal = Focas1.cnc_upend(FHandle)
            End If

        Catch ex As Exception
            ' Cleanup after an unexpected exception. The transfer is ended and the writer closed
            ' in separate Try blocks so one failure does not skip the other.
            Try
                returnVal = Focas1.cnc_upend4(FHandle)
            Catch ex2 As Exception
            End Try
            Try
                If fileWrite IsNot Nothing Then fileWrite.Close()
            Catch ex2 As Exception
            End Try

            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try

        Return ReturnCodes.normal

    End Function


    'FOCAS function to put program into CNC
    Public Function PutFile(ByVal localFileName As String) As ReturnCodes
        ' A 30 series CNC is routed to the path overload with the cached directory as the target.
        ' Everything below handles other series through the cnc_dwnstart3 family.
        If FCNCInfo.Is30Series Then
            Return PutFile(localFileName, FCNCInfo.CurrentDirectory30Series)
        End If

        Dim startTime As DateTime = Now
        Dim tempInt32 As Int32
        Dim blockLength As Integer = 1024
        ' Used as the pause in milliseconds before each block is sent. It starts at 36 and grows
        ' by 1 each time a block needs a third retry, and the growth lasts for the rest of the
        ' download. After two such blocks the pause is 38 ms.
        Dim maxLineBlockLength As Integer = 36

        If Not FConnected Then
            Return ReturnCodes.error_ZENDERIA_disconnected
        End If

        Dim totalBytesRead As Int64 = 0

        If Not My.Computer.FileSystem.FileExists(localFileName) Then
            Return ReturnCodes.error_ZENDERIA_file_does_not_exist
        End If
        Dim cncFileLine As String = ""
        Dim charsToTrim(1) As Char
        charsToTrim(0) = ControlChars.NullChar
        charsToTrim(1) = ControlChars.Cr

        Dim percentSignNotSent As Boolean = True


        Dim fileRead As IO.StreamReader = Nothing
        Try
            fileRead = My.Computer.FileSystem.OpenTextFileReader(localFileName)

            Dim returnVal As ReturnCodes = Focas1.cnc_dwnstart3(FHandle, 0)
            Dim currChars() As Char


            If (returnVal = ReturnCodes.normal) Then
                tempInt32 = 2
                ' The opening "%" and line feed are two characters, which is why the length is set
                ' to 2.
                cncFileLine = "%" & ControlChars.Lf

                returnVal = Focas1.cnc_download3(FHandle, tempInt32, cncFileLine)

                While (Not fileRead.EndOfStream)

                    ' A new 1024-character array is made for each block. When the final read
                    ' returns fewer characters, the rest stay null and are trimmed away later.
                    ReDim currChars(blockLength - 1)
                    cncFileLine = ""

                    fileRead.Read(currChars, 0, blockLength)

                    cncFileLine = New String(currChars)

                    If percentSignNotSent Then
                        percentSignNotSent = False
                        ' Only the first block is checked for a header. If "%" comes before the
                        ' first line feed, everything through that line feed is dropped. Example:
                        ' "%\r\nO0001\r\nG00 X0" becomes "O0001\r\nG00 X0". A block that starts
                        ' "O0001\n%" is left as is here.
                        If cncFileLine.Contains("%") AndAlso cncFileLine.Contains(ControlChars.Lf) AndAlso cncFileLine.IndexOf("%") < cncFileLine.IndexOf(ControlChars.Lf) Then
                            'remove characters up to and including the first line feed following the percent sign
                            cncFileLine = cncFileLine.Substring(cncFileLine.IndexOf(ControlChars.Lf) + 1)
                        End If
                        ' Also removes blank lines at the start, because carriage returns and line
                        ' feeds count as whitespace.
                        cncFileLine = cncFileLine.TrimStart() 'remove any whitespace (typically spaces) that might exist after line feed
                    End If

                    ' Every remaining "%" is dropped because the method sends its own opening and
                    ' closing percent signs.
                    cncFileLine = RemovePercentSign(cncFileLine)

                    ' After trimming and EOBAdjust, the CNC receives CR LF line ends. For example,
                    ' "G00 X0\n" is sent as "G00 X0\r\n".
                    cncFileLine = cncFileLine.TrimEnd(charsToTrim)

                    cncFileLine = EOBAdjust(cncFileLine)

                    System.Threading.Thread.Sleep(maxLineBlockLength)

                    tempInt32 = cncFileLine.Length

                    returnVal = Focas1.cnc_download3(FHandle, tempInt32, cncFileLine)

                    If (returnVal <> ReturnCodes.normal) Then

                        ' A busy buffer starts up to 128 more sends of the same block, 300 ms
                        ' apart. During these retries any non-normal code keeps retrying. Failing
                        ' all 128 ends the download and returns
                        ' error_ZENDERIA_retry_count_exceeded, after roughly 38.4 s of waiting.
                        If (returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full) Then
                            Dim i As Integer = 1

                            While (i <= 128)
                                ' The third retry of a block raises the per-block pause by 1 ms.
                                If i = 3 Then
                                    maxLineBlockLength += 1
                                End If
                                totalBytesRead += 1
                                System.Threading.Thread.Sleep(300)
                                returnVal = Focas1.cnc_download3(FHandle, cncFileLine.Length, cncFileLine)

                                If returnVal = ReturnCodes.normal Then
                                    Exit While
                                End If

                                If i = 128 Then
                                    returnVal = Focas1.cnc_dwnend3(FHandle)
                                    fileRead.Close()
                                    Return ReturnCodes.error_ZENDERIA_retry_count_exceeded
                                End If

                                i += 1
                            End While

                            ' Skips the progress event for blocks that only succeeded after
                            ' retries.
                            GoTo next70
                        Else

                            ' Any error other than a busy buffer ends the download and returns the
                            ' send's code. The code from cnc_dwnend3 is discarded.
                            returnVal = Focas1.cnc_dwnend3(FHandle)
                            fileRead.Close()
                            Return returnVal
                        End If
                    Else
                        Try
                            ' Progress is reported in bytes of the local file.
                            RaiseEvent UpdateProgress(fileRead.BaseStream.Position, fileRead.BaseStream.Length)
                        Catch ex As Exception
                        End Try
                    End If

next70:
                End While


                'according to FANUC FOCAS documenation in addition to a normal code ending of "M30" at the end of the program, programs must end in a percent sign ("%")
                'if no percent sign is present on the last line of the file then a new semi line is added to the end of the file in the form of "%"
                returnVal = Focas1.cnc_download3(FHandle, 1, "%")
                ' The end call's code is what the method returns.
                returnVal = Focas1.cnc_dwnend3(FHandle)
                fileRead.Close()
            Else
                ' A failed start returns the start code without calling cnc_dwnend3.
                fileRead.Close()
                Return returnVal
            End If

            Return returnVal
        Catch ex As Exception
            Try
                If fileRead IsNot Nothing Then fileRead.Close()
            Catch ex2 As Exception
            End Try
        End Try

        Return ReturnCodes.error_ZENDERIA_unanticipated_exception
    End Function

    'FOCAS function to put program into CNC - 30series
    Public Function PutFile(ByVal localFileName As String, ByVal fanuc30path As String) As ReturnCodes

        ' Path-based download for the 30 series. It differs from the number-based overload in
        ' several ways. Blocks are 512 characters. cnc_dwnstart4 gets the path with a null
        ' appended. A lone line feed is sent first, and another line feed is placed in front of
        ' the first block instead of trimming leading whitespace. The base pause is 80 ms and
        ' grows by 5 ms each time a block meets a busy buffer. Only a busy buffer is retried, with
        ' a wait that grows on each attempt.
        Dim blockLength As Integer = 512

        If Not FConnected Then
            Return ReturnCodes.error_ZENDERIA_disconnected
        End If

        Dim totalBytesRead As Int64 = 0

        If Not My.Computer.FileSystem.FileExists(localFileName) Then
            Return ReturnCodes.error_ZENDERIA_file_does_not_exist
        End If


        Dim percentSignNotSent As Boolean = True

        Dim fileRead As IO.StreamReader = Nothing
        Try

            fileRead = My.Computer.FileSystem.OpenTextFileReader(localFileName)


            ' The null terminator goes on the path here, while SetDir sends its path without one.
            Dim returnVal As ReturnCodes = Focas1.cnc_dwnstart4(FHandle, 0, fanuc30path & ControlChars.NullChar)

            Dim currChars(blockLength - 1) As Char
            Dim cncFileLine As String = "" 'stores the current line
            Dim charsToTrim(1) As Char
            Dim maxLineBlockLength As Integer = 80
            charsToTrim(0) = ControlChars.NullChar
            charsToTrim(1) = ControlChars.Cr


            If (returnVal = ReturnCodes.normal) Then

                ' The download opens with a single line feed, where the number-based overload
                ' sends "%" and a line feed.
                returnVal = Focas1.cnc_download4(FHandle, 1, ControlChars.Lf)

                While (Not fileRead.EndOfStream)

                    cncFileLine = ""
                    ' The reused buffer is cleared so that a short final read cannot resend
                    ' characters from the previous block.
                    For i = 0 To currChars.Length - 1

                        currChars(i) = ControlChars.NullChar

                    Next

                    fileRead.Read(currChars, 0, blockLength)
                    cncFileLine = New String(currChars)

                    ' Same header strip as the other overload, but leading whitespace is kept. The
                    ' flag is cleared below, after the line feed is added.
                    If percentSignNotSent Then
                        If cncFileLine.Contains("%") AndAlso cncFileLine.Contains(ControlChars.Lf) AndAlso cncFileLine.IndexOf("%") < cncFileLine.IndexOf(ControlChars.Lf) Then
                            'remove characters up to and including the first line feed following the percent sign
                            cncFileLine = cncFileLine.Substring(cncFileLine.IndexOf(ControlChars.Lf) + 1)
                        End If

                    End If
                    cncFileLine = RemovePercentSign(cncFileLine)

                    cncFileLine = cncFileLine.TrimEnd(charsToTrim)

                    cncFileLine = EOBAdjust(cncFileLine)

                    System.Threading.Thread.Sleep(maxLineBlockLength)

                    ' Only the first block gets a leading line feed.
                    If percentSignNotSent Then
                        percentSignNotSent = False
                        cncFileLine = ControlChars.Lf & cncFileLine
                    End If


                    returnVal = Focas1.cnc_download4(FHandle, cncFileLine.Length, cncFileLine)


                    If (returnVal <> ReturnCodes.normal) Then

                        If (returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full) Then
                            ' The pause grows by 5 ms per busy-buffer event and stays raised for
                            ' all later blocks. After the first event it is 85 ms.
                            maxLineBlockLength += 5
                            Dim i As Integer = 1

                            While (i <= 128)

                                totalBytesRead += 1
                                ' The wait grows linearly. With an 85 ms pause, the first retry
                                ' waits 135 ms, the second 185 ms, and the 128th 6485 ms. All 128
                                ' together come to about 424 s.
                                System.Threading.Thread.Sleep((i * 50) + maxLineBlockLength)
                                returnVal = Focas1.cnc_download4(FHandle, cncFileLine.Length, cncFileLine)

                                If returnVal = ReturnCodes.normal Then
                                    Exit While
                                End If

                                If returnVal = ReturnCodes.error_FOCAS_buffer_empty_or_full Then

                                    If i = 128 Then
                                        PutFile = returnVal
                                        returnVal = Focas1.cnc_dwnend4(FHandle)
                                        fileRead.Close()
                                        Return ReturnCodes.error_ZENDERIA_retry_count_exceeded
                                    Else
                                        GoTo next66
                                    End If
                                Else
                                    ' Any code other than normal or a busy buffer ends the
                                    ' download at once and returns that code.
                                    returnVal = Focas1.cnc_dwnend4(FHandle)
                                    fileRead.Close()
                                    Return returnVal
                                End If
next66:
                                i += 1
                            End While

                            ' As in the other overload, a block that succeeded only on retry
                            ' raises no progress event.
                            GoTo next70
                        Else

                            returnVal = Focas1.cnc_dwnend4(FHandle)
                            fileRead.Close()
                            Return returnVal
                        End If
                    Else
                        Try
                            RaiseEvent UpdateProgress(fileRead.BaseStream.Position, fileRead.BaseStream.Length)
                        Catch ex As Exception
                        End Try
                    End If

next70:
                End While


                'according to FANUC FOCAS documenation in addition to a normal code ending of "M30" at the end of the program, programs must end in a percent sign ("%")
                'if no percent sign is present on the last line of the file then a new semi line is added to the end of the file in the form of "%"

                returnVal = Focas1.cnc_download4(FHandle, 1, "%")
                ' The method returns the code from cnc_dwnend4, so a failed closing "%" is not
                ' reported separately.
                returnVal = Focas1.cnc_dwnend4(FHandle)
                fileRead.Close()


                Return returnVal
            Else
                fileRead.Close()
            End If

        Catch ex As Exception
            Try
                If fileRead IsNot Nothing Then fileRead.Close()
            Catch ex2 As Exception
            End Try
        End Try

        Return ReturnCodes.error_ZENDERIA_unanticipated_exception
    End Function

    'normalizes end-of-block characters to CR LF before the data is written to disk
    Public Function EOBAdjust(ByVal inputString As String) As String

        ' Deletes every carriage return, then turns each line feed into CR LF. "A\r\nB\rC\n"
        ' becomes "A\nBC\n" and then "A\r\nBC\r\n", so a lone CR disappears instead of breaking
        ' the line.
        Try
            If inputString.Length = 0 Then
                EOBAdjust = ""
                Exit Function
            End If

            ' A Nothing input throws inside the Try and is returned unchanged.
            Return inputString.Replace(ControlChars.Cr, "").Replace(ControlChars.Lf, ControlChars.CrLf)
        Catch ex As Exception
            Return inputString
        End Try

    End Function

    'removes percent sign from files before uploaded to CNC
    'ideally, the percent sign should be removed from the end of the file instead, to be more graceful
    Public Function RemovePercentSign(ByVal inputString As String) As String
        ' The order matters. A "%" line is first removed along with its line end and one optional
        ' trailing space. Only then is every other "%" dropped. "%\r\nO1\r\n" becomes "O1\r\n",
        ' and "G01 (50%)" becomes "G01 (50)".
        inputString = inputString.Replace("%" & ControlChars.CrLf, "")
        inputString = inputString.Replace("% " & ControlChars.CrLf, "")
        inputString = inputString.Replace("%" & ControlChars.Lf, "")
        inputString = inputString.Replace("% " & ControlChars.Lf, "")
        Return inputString.Replace("%", "")
    End Function

    ''' <summary>
    ''' Reads the machine status. A negative code triggers one reconnect followed by a single repeat
    ''' of the read. Positive codes are returned without a retry. The caller's structure changes
    ''' only when the final code is normal.
    ''' </summary>
    Public Function ReadOperatorStatus(ByRef returnedStatus As FocasMachineStatus) As ReturnCodes
        Dim tempStatus As Focas1.ODBST
        Dim returnVal As ReturnCodes

        Try
            If Not FConnected Then
                Return ReturnCodes.error_ZENDERIA_disconnected
            End If
            returnVal = ReturnCodes.normal

            returnVal = Focas1.cnc_statinfo(FHandle, tempStatus)
            ' Example: -16 (error_FOCAS_ethernet_socket) leads to a reconnect, while 1 is returned
            ' as is.
            If (returnVal < 0) Then
                'It is very likely that any other value besides zero suggests that connection is interrupted.
                'However, some focas commands will issue a return value of 1 if they are not supported. This has not been encountered yet with cnc_statinfo, but may apply in the future
                Try
                    Disconnect()
                Catch ex As Exception
                End Try
                ' Connect runs InitializeFCNCInfo again, so FCNCInfo is refreshed as a side
                ' effect. If that refresh returns a non-normal code, the status is not read again
                ' and that code is returned.
                returnVal = Connect()

                If returnVal = ReturnCodes.normal Then
                    returnVal = Focas1.cnc_statinfo(FHandle, tempStatus)
                End If
            End If
            If (returnVal = ReturnCodes.normal) Then

                returnedStatus.Alarm = tempStatus.alarm
                returnedStatus.Automatic = tempStatus.aut
                returnedStatus.Edit = tempStatus.edit
                returnedStatus.Emergency = tempStatus.emergency
                returnedStatus.Motion = tempStatus.motion
                returnedStatus.MSTBstatus = tempStatus.mstb
                returnedStatus.Run = tempStatus.run

            End If

            Return returnVal
        Catch ex As Exception
        End Try

        Return ReturnCodes.error_ZENDERIA_unanticipated_exception
    End Function


    ''' <summary>
    ''' Treats the array as bits with index 0 as the lowest. {True, False, True} gives 1 + 4 = 5.
    ''' </summary>
    Private Function ConvertArray(ByVal inputBits() As Boolean) As Integer
        Dim i As Integer
        Dim tempInt As Integer = 1
        Dim tempTot As Integer = 0

        For i = 0 To inputBits.Length - 1
            If inputBits(i) Then
                tempTot += tempInt
            End If
            tempInt = tempInt * 2
        Next
        Return tempTot
    End Function

    ''' <summary>
    ''' Puts the path count into ReturnedPathCount. The value is set to 0 first, so it reads 0 if
    ''' the call throws.
    ''' </summary>
    Private Function ReadPaths(ByRef ReturnedPathCount As Short) As ReturnCodes
        Dim returnVal As ReturnCodes = ReturnCodes.normal
        Try
            ReturnedPathCount = 0
            returnVal = Focas1.cnc_getpath(FHandle, 0, ReturnedPathCount)
        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try
        Return returnVal
    End Function


    ''' <summary>
    ''' Tries cnc_setpath up to 11 times, 20 ms apart, which is at most about 220 ms of waiting.
    ''' InitializeFCNCInfo then runs whether or not the switch succeeded, and its code replaces the
    ''' cnc_setpath result.
    ''' </summary>
    Public Function SetPath(ByVal DesiredPath As Short) As ReturnCodes
        Dim returnVal As ReturnCodes = ReturnCodes.normal

        Try
            Dim retryCount As Integer
            Dim RetryMax As Integer = 10
            retryCount = 0
            While (retryCount <= RetryMax)
                returnVal = Focas1.cnc_setpath(FHandle, DesiredPath)
                If returnVal = ReturnCodes.normal Then Exit While
                System.Threading.Thread.Sleep(20)
                retryCount += 1
            End While

            'call read path again to reinitialize the number of axes if not done already
            returnVal = InitializeFCNCInfo()

        Catch ex As Exception
            Return ReturnCodes.error_ZENDERIA_unanticipated_exception
        End Try

        Return returnVal
    End Function

End Class
