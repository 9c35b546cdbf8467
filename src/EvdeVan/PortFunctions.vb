''' <summary>
''' Controls one named CNC port through the file system and events instead of talking to the port
''' directly. Commands such as open, close and receive are raised as SendCommand or SendCommands
''' events carrying the configuration name, for a listener to carry out. Port state is read back
''' from a status file in the MESSAGES folder, and terminal traffic passes through Rx and Tx files
''' in the same folder. An ASCII activity log is kept in the CONFIGURATIONS folder. The constructor
''' creates both folders, then builds Config before Queue, because Queue takes
''' Config.SendAllowShortcuts. Config's ReloadConfiguration event is passed on to this class's own
''' listeners.
''' </summary>
Public Class PortFunctions

#Region "Enum(s)"

    ''' <summary>
    ''' Status maps only part of these values from the status file's first line; the Short codes are
    ''' the underlying numbers.
    ''' </summary>
    Public Enum PortStatuses As Short

        Uninitialized = -1
        Closed = 0
        Idle = 1
        Sending = 2
        Receiving = 3
        Haas_Polling = 4
        Opening = 5
        Closed_Retrying = 6
        Closing = 7
        Sending_Binary = 8
        Receiving_Binary = 9
        Terminal = 10
        Sending_CMT = 11
        Receiving_CMT = 12
        Initializing_CMT = 13
        Unlicensed = -2
        PowerOnStatus = 14
        InitializeStatus = 15
        OnlineStatus = 16
        StartOperationStatus = 17
        CuttingStatus = 18
        ToolChangeStatus = 19
        ChangingDisksStatus = 20
        PumpingStatus = 21
        LoopingStatus = 22

    End Enum

#End Region

#Region "Event(s)"

    ''' <summary>
    ''' Each event carries the configuration name and one command string, or an ordered list of
    ''' them, such as "portopen" or "portrecvdest-&lt;folder&gt;".
    ''' </summary>
    Friend Event SendCommand(ByVal outCncName As String, ByVal outCommand As String)
    Friend Event SendCommands(ByVal outCncName As String, ByVal outCommands As String())
    Friend Event ReloadConfiguration(ByVal outCncName As String)

#End Region

#Region "Variable(s)"

    Public Enum ReceiveTypes As Short
        UntilTimeout = 0
        UntilPercent = 1
        UntilReset = 2
    End Enum

    Private cfgCncName As String = ""
    Private cfgRootFolder As String = ""
    Private cfgStatusFile As String = ""

    ''' <summary>
    ''' The active file name and byte counters are cached as a side effect of reading Status and
    ''' keep their last values until a later read changes them.
    ''' </summary>
    Private stActiveFile As String = ""

    Private stProgress As Integer = 0
    Private stFileSize As Integer = 0

    Public Queue As QueueFunctions

    Public WithEvents Config As ConfigFunctions

#End Region

#Region "Constructor(s)"

    Friend Sub New(ByVal inCncName As String, ByVal inRootFolder As String)

        cfgCncName = inCncName

        'check if rootfolder ends with \, if not, add it
        If Not inRootFolder.EndsWith("\") Then
            inRootFolder += "\"
        End If
        cfgRootFolder = inRootFolder

        ' The status file is named "<root>\MESSAGES\<name>.FWDNCStatus"; Windows path handling
        ' accepts the doubled separator that forms here because the root already ends in a
        ' backslash.
        cfgStatusFile = cfgRootFolder & "\MESSAGES\" & cfgCncName & ".FWDNCStatus"

        ' Folder creation errors are swallowed so that construction always goes on to build Config
        ' and Queue.
        Try

            If Not My.Computer.FileSystem.DirectoryExists(cfgRootFolder & "\CONFIGURATIONS") Then
                My.Computer.FileSystem.CreateDirectory(cfgRootFolder & "\CONFIGURATIONS")
            End If

            If Not My.Computer.FileSystem.DirectoryExists(cfgRootFolder & "\MESSAGES") Then
                My.Computer.FileSystem.CreateDirectory(cfgRootFolder & "\MESSAGES")
            End If

        Catch ex As Exception

        End Try

        ' Config must be created before Queue, because Queue reads Config.SendAllowShortcuts.
        Config = New ConfigFunctions(inRootFolder & "CONFIGURATIONS\", inCncName, Nothing)
        Queue = New QueueFunctions(inRootFolder, inCncName, Config.SendAllowShortcuts)

    End Sub

#End Region

#Region "Property(es)"

    Public ReadOnly Property Status() As PortStatuses
        Get

            Try

                If My.Computer.FileSystem.FileExists(cfgStatusFile) Then

                    Dim data As String() = My.Computer.FileSystem.ReadAllText(cfgStatusFile).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                    If data(0) = "Closing" Then
                        Return PortStatuses.Closing

                    ElseIf data(0) = "Closed" Then
                        Return PortStatuses.Closed

                    ElseIf data(0) = "Closed (Retrying)" Then
                        Return PortStatuses.Closed_Retrying

                    ElseIf data(0) = "Idle" Then
                        Return PortStatuses.Idle

                    ElseIf data(0) = "Opening" Then
                        Return PortStatuses.Opening

                    ElseIf data(0) = "Unlicensed" Then
                        Return PortStatuses.Unlicensed

                    ElseIf data(0) = "Receiving" Then

                        If data.Length > 1 Then
                            stActiveFile = data(1)
                        End If

                        If data.Length > 2 Then
                            Try
                                ' A non-numeric counter resets to 0 instead of failing the whole
                                ' read.
                                stProgress = CInt(data(2).Trim)
                            Catch ex As Exception
                                stProgress = 0
                            End Try
                        End If

                        If data.Length > 3 Then
                            Try
                                stFileSize = CInt(data(3).Trim)
                            Catch ex As Exception
                                stFileSize = 0
                            End Try
                        End If

                        Return PortStatuses.Receiving

                    ElseIf data(0) = "Receiving (Binary)" Then

                        If data.Length > 1 Then
                            stActiveFile = data(1)
                        End If

                        If data.Length > 2 Then
                            Try
                                stProgress = CInt(data(2).Trim)
                            Catch ex As Exception
                                stProgress = 0
                            End Try
                        End If

                        If data.Length > 3 Then
                            Try
                                stFileSize = CInt(data(3).Trim)
                            Catch ex As Exception
                                stFileSize = 0
                            End Try
                        End If

                        Return PortStatuses.Receiving_Binary

                    ElseIf data(0) = "Receiving (CMT)" Then

                        Return PortStatuses.Receiving_CMT

                    ElseIf data(0) = "Terminal" Then

                        Return PortStatuses.Terminal

                    ElseIf data(0) = "Sending" Then

                        If data.Length > 1 Then
                            stActiveFile = data(1)
                        End If

                        If data.Length > 2 Then
                            Try
                                stProgress = CInt(data(2).Trim)
                            Catch ex As Exception
                                stProgress = 0
                            End Try
                        End If

                        If data.Length > 3 Then
                            Try
                                stFileSize = CInt(data(3).Trim)
                            Catch ex As Exception
                                stFileSize = 0
                            End Try
                        End If

                        Return PortStatuses.Sending

                    ElseIf data(0) = "Sending (Binary)" Then

                        ' Binary and CMT sends update only the file name, so BytesSent and
                        ' BytesTotal keep values from an earlier transfer.
                        If data.Length > 1 Then
                            stActiveFile = data(1)
                        End If

                        Return PortStatuses.Sending_Binary

                    ElseIf data(0) = "Sending (CMT)" Then

                        If data.Length > 1 Then
                            stActiveFile = data(1)
                        End If

                        Return PortStatuses.Sending_CMT

                    ElseIf data(0) = "Unknown" Then

                        ' "Unknown" is treated the same as a port that is closed.
                        Return PortStatuses.Closed

                    End If

                End If

            Catch ex As Exception

            End Try

            Return PortStatuses.Closed

        End Get
    End Property

    ''' <summary>
    ''' Returns the value cached by the last Status read; reading this property does not reread the
    ''' file.
    ''' </summary>
    Public ReadOnly Property ActiveFile() As String
        Get
            Return stActiveFile
        End Get
    End Property

    ''' <summary>
    ''' Reading is destructive: the Rx file is renamed to a "B" copy before it is read, so new data
    ''' written to the original name lands in a fresh file instead of being lost. A "B" copy left
    ''' over from an earlier failed read is returned first, and if the rename fails only that
    ''' leftover is returned. The terminal files are named after Name, whereas commands and the log
    ''' use Config.Name.
    ''' </summary>
    Public Property TerminalData() As String
        Get

            Try

                Dim term_file As String = Name & ".FWDNCRxTerminal"

                Dim fullpath As String = cfgRootFolder & "MESSAGES\" & term_file

                Dim outContents As String = ""

                If My.Computer.FileSystem.FileExists(fullpath & "B") Then
                    outContents = My.Computer.FileSystem.ReadAllText(fullpath & "B")
                    My.Computer.FileSystem.DeleteFile(fullpath & "B")
                End If

                If Not My.Computer.FileSystem.FileExists(fullpath) Then
                    Return outContents
                End If

                Try
                    My.Computer.FileSystem.RenameFile(fullpath, term_file & "B")
                Catch ex As Exception
                    Return outContents
                End Try
                outContents += My.Computer.FileSystem.ReadAllText(fullpath & "B")
                My.Computer.FileSystem.DeleteFile(fullpath & "B")

                Return outContents

            Catch ex As Exception

            End Try

            Return ""

        End Get
        Set(ByVal value As String)

            ' The setter appends to the Tx file and never overwrites it, so successive values
            ' queue up until the file is consumed.
            Try

                Dim term_file As String = Name & ".FWDNCTxTerminal"

                Dim fullpath As String = cfgRootFolder & "MESSAGES\" & term_file

                My.Computer.FileSystem.WriteAllText(fullpath, value, True)

            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the total is unknown (below 1) and clamps at 100 when the transferred count
    ''' exceeds the total; 512 of 2048 bytes gives 25.0.
    ''' </summary>
    Public ReadOnly Property ProgressPct() As Double
        Get
            If stFileSize < 1 Then
                Return 0.0
            ElseIf stFileSize < stProgress Then
                Return 100.0
            Else
                Return (100.0 * stProgress) / (stFileSize)
            End If
        End Get
    End Property

    Public ReadOnly Property BytesSent() As Integer
        Get
            Return stProgress
        End Get
    End Property

    Public ReadOnly Property BytesTotal() As Integer
        Get
            Return stFileSize
        End Get
    End Property

    Public Property Name() As String
        Get
            Return cfgCncName
        End Get
        Set(ByVal value As String)
            If value = cfgCncName Then

            Else

            End If
        End Set
    End Property

#End Region

#Region "Subroutine(s)"

    ''' <summary>
    ''' Each port control method only raises a command; it returns no result, and its effect shows
    ''' up in a later Status read.
    ''' </summary>
    Public Sub Open()
        RaiseEvent SendCommand(Config.Name, "portopen")
    End Sub

    Public Sub Close()
        RaiseEvent SendCommand(Config.Name, "portclose")
    End Sub

    Public Sub Reset()
        RaiseEvent SendCommand(Config.Name, "portreset")
    End Sub

    Public Sub Reload()
        RaiseEvent SendCommand(Config.Name, "portconfigreload")
    End Sub

    Public Sub SendNow()
        RaiseEvent SendCommand(Config.Name, "sendnow")
    End Sub

    Public Sub Terminal_Open()
        RaiseEvent SendCommand(Config.Name, "portterminalstart")
    End Sub

    Public Sub Terminal_Close()
        RaiseEvent SendCommand(Config.Name, "portterminalfinish")
    End Sub

    ''' <summary>
    ''' Wraps the single path and new name into one-element arrays for the array overload.
    ''' </summary>
    Public Sub Receive(ByVal inFullPath As String, Optional ByVal inReceiveType As ReceiveTypes = ReceiveTypes.UntilTimeout, Optional ByVal inMetadata As String = "", Optional ByVal inNewFilename As String = "")
        Me.Receive(New String() {inFullPath}, inReceiveType, inMetadata, New String() {inNewFilename})
    End Sub

    ''' <summary>
    ''' The new-name array is first made as long as the path array, with empty strings meaning "keep
    ''' the name". For example, three paths with {"a"} become {"a", "", ""}. Any exception,
    ''' including a null or empty path array, is swallowed and no command is raised.
    ''' </summary>
    Public Sub Receive(ByVal inFullPaths As String(), Optional ByVal inReceiveType As ReceiveTypes = ReceiveTypes.UntilTimeout, Optional ByVal inMetadata As String = "", Optional ByVal inNewFilenames As String() = Nothing)

        Try

            If inNewFilenames Is Nothing Then
                ReDim inNewFilenames(inFullPaths.Length - 1)

                For f As Integer = 0 To inNewFilenames.Length - 1
                    inNewFilenames(f) = ""
                Next

            ElseIf inNewFilenames.Length <> inFullPaths.Length Then
                ReDim Preserve inNewFilenames(inFullPaths.Length - 1)

                For f As Integer = 0 To inNewFilenames.Length - 1
                    If inNewFilenames(f) Is Nothing Then
                        inNewFilenames(f) = ""
                    End If
                Next

            End If

            Dim destinationFolder As String = ""

            ' Moves every character up to and including the last backslash of the first path into
            ' destinationFolder: "C:\in\p1.nc" gives destinationFolder "C:\in\" and leaves
            ' "p1.nc". Only the first path's folder is sent as the destination.
            While inFullPaths(0).Contains("\")
                destinationFolder += inFullPaths(0).Substring(0, 1)
                inFullPaths(0) = inFullPaths(0).Substring(1)
            End While

            Dim receiveName As String = ""
            Dim receiveFilename As String = ""

            If inFullPaths Is Nothing Then
                Return
            ElseIf inFullPaths.Length < 1 Then
                Return
            End If

            For i As Integer = 0 To inFullPaths.Length - 1

                If inFullPaths(i) IsNot Nothing AndAlso inFullPaths(i).Length >= 1 Then

                    ' Strips the directory part from every path, so only bare file names are sent.
                    While inFullPaths(i).Contains("\")

                        inFullPaths(i) = inFullPaths(i).Substring(1)

                    End While

                    ' receiveName joins only non-empty names with "|", but receiveFilename keeps a
                    ' slot for every index. With paths {"C:\in\a.nc", "C:\in\b.nc"} and new names
                    ' {"x.nc", ""}, this gives "a.nc|b.nc" and "x.nc|".
                    If receiveName.Length > 0 Then
                        receiveName += "|" & inFullPaths(i)
                    Else
                        receiveName += inFullPaths(i)
                    End If

                End If

                If i > 0 Then
                    receiveFilename += "|"
                End If

                receiveFilename += inNewFilenames(i)

            Next

            If inReceiveType = ReceiveTypes.UntilTimeout Then

                ' The destination, metadata and rename list are raised ahead of
                ' "portmanualreceive-", so the listener has them before the receive starts.
                RaiseEvent SendCommands(Config.Name, New String() {"portrecvdest-" & destinationFolder, "portmetadata-" & inMetadata, "portrecvname-" & receiveFilename, "portmanualreceive-" & receiveName})

            Else
                RaiseEvent SendCommands(Config.Name, New String() {"portrecvdest-" & destinationFolder, "portmetadata-" & inMetadata, "portrecvname-" & receiveFilename, "portmanualreceive-" & receiveName})
            End If

        Catch ex As Exception

        End Try

    End Sub

    Public ReadOnly Property Terminal_RX_Data() As String
        Get

            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Returns the whole log text, or "" when the file is missing or cannot be read.
    ''' </summary>
    Public ReadOnly Property ActivityLog() As String
        Get

            Try

                Dim log_file As String = cfgRootFolder & "\CONFIGURATIONS\" & Config.Name & ".FWDNCLog"

                If My.Computer.FileSystem.FileExists(log_file) Then

                    Return My.Computer.FileSystem.ReadAllText(log_file)

                End If

            Catch ex As Exception

            End Try

            Return ""

        End Get
    End Property

    Public Sub AddLogEntry(ByVal inText As String)

        Try

            If inText Is Nothing Then
                Return
            End If

            ' The text is truncated to 255 characters before escaping, so a stored line can be
            ' longer once control characters expand to "<n>".
            If inText.Length > 255 Then
                inText = inText.Substring(0, 255)
            End If

            Dim logStr As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & ConvertToString(inText) & vbCrLf

            Dim log_file As String = cfgRootFolder & "\CONFIGURATIONS\" & Config.Name & ".FWDNCLog"

            My.Computer.FileSystem.WriteAllText(log_file, logStr, True, System.Text.Encoding.ASCII)

        Catch ex As Exception

        End Try

    End Sub

    Private Function ConvertToString(ByVal inString As String) As String

        Try

            If inString Is Nothing Then
                Return ""
            End If

            Dim retString As String = inString

            ' Codes below 31 and from 126 through 255 become "<n>"; for example, a carriage return
            ' becomes "<13>". The digits and angle brackets that this inserts lie outside those
            ' ranges, so later passes never rewrite them.
            For i As Integer = 0 To 255
                If i < 31 Or i >= 126 Then
                    retString = retString.Replace(Chr(i), "<" & i.ToString.Trim & ">")
                End If
            Next

            Return retString

        Catch ex As Exception

        End Try

        Return ""

    End Function

    ''' <summary>
    ''' The log is overwritten only if it already exists, leaving a single timestamped line that
    ''' records who cleared it.
    ''' </summary>
    Public Sub ClearLog(Optional ByVal inUsername As String = Nothing)

        Try

            Dim log_file As String = cfgRootFolder & "\CONFIGURATIONS\" & Config.Name & ".FWDNCLog"

            If inUsername IsNot Nothing Then
                If My.Computer.FileSystem.FileExists(log_file) Then
                    My.Computer.FileSystem.WriteAllText(log_file, Now.ToString("yyyy-MM-dd HH:mm:ss") & " - Log file cleared by user " & inUsername & vbCrLf, False)
                End If
            Else
                If My.Computer.FileSystem.FileExists(log_file) Then
                    My.Computer.FileSystem.WriteAllText(log_file, Now.ToString("yyyy-MM-dd HH:mm:ss") & " - Log file cleared by unknown user" & vbCrLf, False)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Passes Config's reload notice on to this class's own listeners unchanged.
    ''' </summary>
    Private Sub Config_ReloadConfig(ByVal outCncName As String) Handles Config.ReloadConfiguration
        RaiseEvent ReloadConfiguration(outCncName)
    End Sub

#End Region

End Class
