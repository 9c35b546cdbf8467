Imports System.IO
Imports FluentFTP
Imports System.Threading
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.Web.Services
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Security
Imports SYRAVIO.Comm
Imports System.IO.Ports
Partial Friend MustInherit Class Port
    ''' <summary>
    ''' Holds the serial, file-system and parsing helpers that the Port base class uses for barcode
    ''' input and received files. DirectoryParse turns a text listing of parenthesised CNC paths
    ''' into full file paths under Config.SendDirectories, and ValidateRxFilename turns a requested
    ''' name into a free path under a receive directory. Both use IsInsideDirectory to keep every
    ''' result under its base folder. The barcode port (SCom2) is opened, reconfigured and closed
    ''' through the Barcode members, and WorkBarcode polls it, splits the input into lines and hands
    ''' each line to ProcessDPRNT. Opening is allowed only while stPortState is in an active state,
    ''' and a closed port is reopened at most once every five minutes.
    ''' </summary>
    Friend Structure StatusFileStruct
        Dim Filepath As String
        Dim Filecontents As String
        Dim IsWaiting As Boolean
        Public Sub New(inPath As String, inContents As String)
            If inPath Is Nothing Or inContents Is Nothing Then
                Filepath = ""
                Filecontents = ""
                IsWaiting = False
            ElseIf inPath = "" Then
                Filepath = ""
                Filecontents = ""
                IsWaiting = False
            Else
                Filepath = inPath
                Filecontents = inContents
                IsWaiting = True
            End If
        End Sub
    End Structure
    Friend Delegate Sub FileReceivedEventHandler(ByVal outCnc As String, ByVal outFilePath As String, ByVal outRecipients As String)
    ''' <summary>
    ''' OpenBarcode refuses to open the barcode port while the state is Closed, Closed_Retrying,
    ''' Closing, Uninitialized or Unlicensed.
    ''' </summary>
    Friend Enum PortStates As Short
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
    End Enum
    Friend Delegate Sub ProcessDprntRedirectEventHandler(outCnc As String, outCommand As String)
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Returns the existing files named in inData as full paths, in listing order, or Nothing when
    ''' none match or the parse throws. rtn holds at most 1024 paths; a further match throws inside
    ''' the inner Try and is skipped.
    ''' </summary>
    Protected Function DirectoryParse(ByVal inMultiplePaths As Boolean, ByVal inSubdirectories As Boolean,
                                           ByVal inData As String) As String()
        Try
            Dim rtn(1023) As String
            Dim intRtnPtr As Integer = 0
            Dim intCurDir As Integer = 0
            Dim sary() As String = inData.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To sary.Length - 1
                If sary(i).Contains("(--NOW VIEWING DIRECTORY #") Then
                    Try
                        '(--NOW VIEWING DIRECTORY #1--)
                        Do While sary(i).Contains("#")
                            sary(i) = sary(i).Substring(1)
                        Loop
                        Do While sary(i).Contains("-")
                            sary(i) = sary(i).Substring(0, sary(i).Length - 1)
                        Loop
                        Dim intL As Integer = CInt(sary(i).Trim)
                        ' Directory 1 always selects index 0. Higher numbers select index n-1 only
                        ' when inMultiplePaths is set; otherwise the current index is kept.
                        ' Numbers below 1 are ignored.
                        If intL >= 1 Then
                            If intL = 1 Then
                                intCurDir = 0
                            ElseIf inMultiplePaths Then
                                intCurDir = intL - 1
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf (Not sary(i).Contains("(--") AndAlso sary(i).StartsWith("(")) Then
                    Try
                        'paren delimited fq cnc filepath
                        Do While sary(i).Contains("(")
                            sary(i) = sary(i).Substring(1)
                        Loop
                        Do While sary(i).Contains(")")
                            sary(i) = sary(i).Substring(0, sary(i).Length - 1)
                        Loop
                        If sary(i).Trim.Length > 0 Then
                            sary(i) = sary(i).Replace("/", "\")
                            ' A path that points into a subfolder is taken only when
                            ' inSubdirectories is set.
                            If (Not sary(i).Contains("\")) Or inSubdirectories Then
                                Dim fullcncpath As String = Config.SendDirectories(intCurDir)
                                If Not fullcncpath.EndsWith("\") Then
                                    fullcncpath &= "\"
                                End If
                                fullcncpath = fullcncpath & sary(i).Trim.Replace("*OP*",
                                        "(").Replace("*CP*", ")")
                                ' The IsInsideDirectory check drops any path whose ".." segments
                                ' would lead out of the send directory.
                                If My.Computer.FileSystem.FileExists(fullcncpath) AndAlso
                                        IsInsideDirectory(Config.SendDirectories(intCurDir), fullcncpath) Then
                                    rtn(intRtnPtr) = fullcncpath
                                    intRtnPtr += 1
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' Trims the 1024-slot buffer to an array that holds exactly the matches.
            If intRtnPtr > 0 Then
                Dim rtn2(intRtnPtr - 1) As String
                For i As Integer = 0 To intRtnPtr - 1
                    rtn2(i) = rtn(i)
                Next
                Return rtn2
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Rewrites inFileName in place as the full destination path. It picks the folder, strips
    ''' characters that are invalid in file names, applies the configured prefix and suffix, and
    ''' resolves an existing file according to Config.AutoRenameType.
    ''' </summary>
    Protected Sub ValidateRxFilename(ByRef inFileName As String, ByVal inAddPrefix As Boolean,
                                     ByVal inAddSuffix As Boolean,
                                     Optional ByVal inRxDirectory As String = "")
        inFileName = inFileName.Trim
        ' split into path\filename.ext
        Dim setpath As String = ""
        Dim tmlfn As String = inFileName
        Dim tmlext As String = ""
        Dim lclpath As String
        Dim lclfile As String
        Dim intL As Integer
        inFileName = inFileName.Replace("\/", "\")
        If inRxDirectory = "" Then inRxDirectory = Config.ReceiveDirectories(0)
        If Not inRxDirectory.EndsWith("\") Then inRxDirectory &= "\"
        lclfile = ""
        ' An absolute name (drive colon or UNC) is split at its last backslash: "C:\OUT\P1.NC"
        ' gives the folder "C:\OUT\" and the name "P1.NC". The folder is used only if it exists.
        If tmlfn.Contains(":") Or tmlfn.StartsWith("\\") Then
            lclpath = inFileName
            Do Until lclpath.EndsWith("\") OrElse lclpath = ""
                lclpath = lclpath.Substring(0, lclpath.Length - 1)
            Loop
            Do While tmlfn.Contains("\")
                tmlfn = tmlfn.Substring(1)
            Loop
            If My.Computer.FileSystem.DirectoryExists(lclpath) Then
                setpath = lclpath
            End If
        ElseIf tmlfn.Contains("/") Or tmlfn.Contains("\") Then
            tmlfn = tmlfn.Replace("/", "\")
            lclfile = tmlfn
            Do Until lclfile.EndsWith("\")
                lclfile = lclfile.Substring(0, lclfile.Length - 1)
            Loop
            If lclfile.StartsWith("\") Then lclfile = lclfile.Substring(1)
            If My.Computer.FileSystem.DirectoryExists(inRxDirectory & lclfile) AndAlso
                    IsInsideDirectory(inRxDirectory, inRxDirectory & lclfile) Then
                setpath = inRxDirectory & lclfile
                Do While tmlfn.Contains("\")
                    tmlfn = tmlfn.Substring(1)
                Loop
            End If
        End If
        ' Fallback to the receive directory itself. A name that still contains a backslash keeps
        ' it only while the result stays inside the directory; otherwise only the part after the
        ' last backslash is kept.
        If setpath = "" Then
            tmlfn = tmlfn.Replace("/", "").Replace("*", "").Replace("?", "").Replace("""", "").Replace("<", "").Replace(">", "").Replace("|", "")
            setpath = inRxDirectory
            If tmlfn.Contains("\") AndAlso Not IsInsideDirectory(inRxDirectory, inRxDirectory & tmlfn) Then
                Do While tmlfn.Contains("\")
                    tmlfn = tmlfn.Substring(1)
                Loop
            End If
        End If

        ' A colon at index 1 is parked as "|" so that it survives the removal of colons below. For
        ' example, "A:B:C" becomes "A|B:C", then "A|BC", then "A:BC".
        If tmlfn.Length > 1 Then
            If tmlfn(1) = ":" Then
                tmlfn = tmlfn(0) & "|" & tmlfn.Substring(2)
            End If
        End If
        tmlfn = tmlfn.Replace(":", "").Replace("|", ":")
        If tmlfn = "" Then tmlfn = Config.DefaultFilename

        ' The prefix and suffix are compared case-insensitively, so a name that already carries
        ' them is not given them twice.
        If Not tmlfn.ToLower.StartsWith(Config.ReceiveFilenamePrefix.ToLower) And
               inAddPrefix Then tmlfn = Config.ReceiveFilenamePrefix & tmlfn
        If Not tmlfn.ToLower.EndsWith(Config.ReceiveFilenameSuffix.ToLower) And
                inAddSuffix Then tmlfn &= Config.ReceiveFilenameSuffix

        ' Moves characters from the end into tmlext until tmlext holds a dot, so only the last
        ' extension is split off: "P1.NC" gives "P1" and ".NC". A name without a dot gets an empty
        ' extension.
        Do While tmlfn.Contains(".") And Not tmlext.Contains(".")
            tmlext = tmlfn(tmlfn.Length - 1) & tmlext
            tmlfn = tmlfn.Substring(0, tmlfn.Length - 1)
        Loop

        If Not My.Computer.FileSystem.FileExists(setpath & tmlfn & tmlext) Then
            inFileName = setpath & tmlfn & tmlext
            Exit Sub
        End If
        ' With renaming off, the path of the existing file is returned unchanged.
        If Config.AutoRenameType = EvdeVan.ConfigFunctions.AutoRenameTypes.None Then
            inFileName = setpath & tmlfn & tmlext
            Exit Sub
        End If
        ' BAK mode replaces any earlier .BAK with the current file and returns the original path,
        ' which is now free.
        If Config.AutoRenameType = EvdeVan.ConfigFunctions.AutoRenameTypes.BAK Then
            If My.Computer.FileSystem.FileExists(setpath & tmlfn & ".BAK") Then
                My.Computer.FileSystem.DeleteFile(setpath & tmlfn & ".BAK")
            End If
            My.Computer.FileSystem.RenameFile(setpath & tmlfn & tmlext, tmlfn & ".BAK")
            inFileName = setpath & tmlfn & tmlext
            Exit Sub
        End If
        ' Finds the first unused revision number. If "(REV 1)" and "(REV 2)" exist, intL ends at
        ' 3.
        intL = 1
        Do While My.Computer.FileSystem.FileExists(setpath & tmlfn & "(REV " & intL.ToString.Trim & ")" & tmlext)
            intL += 1
        Loop
        ' Renames from the highest revision down so that no rename hits an existing file. With
        ' intL = 3: REV 2 becomes REV 3, REV 1 becomes REV 2, and the plain file becomes REV 1,
        ' which frees the plain name for the new file.
        If Config.AutoRenameType = EvdeVan.ConfigFunctions.AutoRenameTypes.Decreasing_REV Then
            Do While intL > 1
                My.Computer.FileSystem.RenameFile(setpath & tmlfn & "(REV " & (intL - 1).ToString.Trim & ")" & tmlext,
                                                  tmlfn & "(REV " & intL.ToString.Trim & ")" & tmlext)
                intL -= 1
            Loop
            My.Computer.FileSystem.RenameFile(setpath & tmlfn & tmlext, tmlfn & "(REV 1)" & tmlext)
            inFileName = setpath & tmlfn & tmlext
            Exit Sub
        End If
        ' Any other rename type keeps the existing files and gives the new file the first free
        ' revision number.
        inFileName = setpath & tmlfn & "(REV " & intL.ToString.Trim & ")" & tmlext
    End Sub
    ''' <summary>
    ''' Both paths are normalised by Path.GetFullPath, so ".." segments are resolved before
    ''' comparing. The trailing backslash stops "C:\RX" from matching "C:\RX2\A". The comparison
    ''' ignores case, and any exception (for example, invalid characters) counts as outside.
    ''' </summary>
    Private Shared Function IsInsideDirectory(ByVal inBase As String, ByVal inPath As String) As Boolean
        Try
            Dim fullBase As String = Path.GetFullPath(inBase)
            If Not fullBase.EndsWith("\") Then fullBase &= "\"
            Return Path.GetFullPath(inPath).StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private WithEvents SCom2 As TSCom
    ''' <summary>
    ''' Builds the TSCom settings text such as "9600,E,8,1". Any parity other than Even or Odd is
    ''' written as N.
    ''' </summary>
    Private Function BarcodeSettingsString() As String
        If Config.BarcodeParity = EvdeVan.ConfigFunctions.ParityTypes.Even Then
            Return Config.BarcodeBaudRate.ToString.Trim & ",E," & Config.BarcodeDataBits.ToString.Trim & "," &
        Config.BarcodeStopBits.ToString.Trim
        ElseIf Config.BarcodeParity = EvdeVan.ConfigFunctions.ParityTypes.Odd Then
            Return Config.BarcodeBaudRate.ToString.Trim & ",O," & Config.BarcodeDataBits.ToString.Trim & "," &
        Config.BarcodeStopBits.ToString.Trim
        Else
            Return Config.BarcodeBaudRate.ToString.Trim & ",N," & Config.BarcodeDataBits.ToString.Trim & "," &
        Config.BarcodeStopBits.ToString.Trim
        End If
    End Function
    ''' <summary>
    ''' Accepts only 7 or 8 data bits. When SCom2 is Nothing, the Config value is still stored and
    ''' the exception from the settings assignment is swallowed.
    ''' </summary>
    Protected Property DataBitsBarcode() As Integer
        Get
            Return Config.BarcodeDataBits
        End Get
        Set(ByVal value As Integer)
            Try
                If value < 7 Or value > 8 Then Exit Property
                Config.BarcodeDataBits = value
                SCom2.Settings = BarcodeSettingsString()
            Catch ex As Exception

            End Try
        End Set
    End Property
    Protected ReadOnly Property IsOpenBarcode() As Boolean
        Get
            If SCom2 Is Nothing Then Return False
            Return SCom2.PortOpen
        End Get
    End Property
    ''' <summary>
    ''' Mark is rejected; any other value is stored and pushed to the port in the same way as
    ''' DataBitsBarcode.
    ''' </summary>
    Protected Property ParityBarcode() As EvdeVan.ConfigFunctions.ParityTypes
        Get
            Return Config.BarcodeParity
        End Get
        Set(ByVal value As EvdeVan.ConfigFunctions.ParityTypes)
            Try
                If value = EvdeVan.ConfigFunctions.ParityTypes.Mark Then Exit Property
                Config.BarcodeParity = value
                SCom2.Settings = BarcodeSettingsString()
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' The port is closed under SimulSL, and any close failure is ignored. Setting SCom2 to Nothing
    ''' makes the read properties return empty and lets BarcodeRetryOpen reopen the port later.
    ''' </summary>
    Protected Sub CloseBarcode()
        If SCom2 IsNot Nothing Then
            SyncLock SimulSL
                Try
                    SCom2.PortOpen = False
                Catch ex As Exception

                End Try
                Thread.Sleep(10)
            End SyncLock
            Thread.Sleep(10)
            TxDiagBarcode("<<PORT CLOSE>>")
            SCom2 = Nothing
        End If
    End Sub
    Protected Sub OpenBarcode()
        If Config.BarcodeComPort < 1 Then Exit Sub
        If stPortState = PortStates.Closed Or stPortState = PortStates.Closed_Retrying Or
            stPortState = PortStates.Closing Or stPortState = PortStates.Uninitialized _
            Or stPortState = PortStates.Unlicensed Then
            Exit Sub
        End If
        ' The port must appear in SerialPort.GetPortNames or be named by an existing file at the
        ' path held in the SUPERCOM_COMn environment variable. An empty name list runs no
        ' iteration and falls through to the open attempt.
        Dim portnames() As String = SerialPort.GetPortNames()
        Dim tms As String
        If portnames Is Nothing Then
            Exit Sub
        Else
            tms = "COM" & Config.BarcodeComPort.ToString.Trim
            For i As Integer = 0 To portnames.Length - 1
                If portnames(i).ToUpper = tms OrElse IO.File.Exists(Environ("SUPERCOM_" & tms)) Then
                    Exit For
                ElseIf i = portnames.Length - 1 Then
                    Exit Sub
                End If
            Next
        End If
        ' TSCom takes a zero-based index here, so COM3 is passed as 2.
        SCom2 = New TSCom(Config.BarcodeComPort - 1, EventsForm2, ComType.RS232, BarcodeSettingsString())
        SCom2.ConnectTimeout = 500
        SCom2.OutTimeOut = 250
        ' Failures while opening are swallowed; the result is read back from PortOpen and logged.
        SyncLock SimulSL
            Try
                SCom2.PortOpen = True
                SCom2.RTSEnable = True
                SCom2.DTREnable = True
            Catch ex As Exception

            End Try
        End SyncLock
        If SCom2.PortOpen Then
            TxDiagBarcode("<<PORT OPEN>>")
            AddLogEntry("Barcode port COM" & Config.BarcodeComPort.ToString.Trim & " opened successfully")
        Else
            AddLogEntry("Barcode port COM" & Config.BarcodeComPort.ToString.Trim & " failed to open")
        End If
    End Sub
    ''' <summary>
    ''' Each read of this property also gives BarcodeRetryOpen its chance to reopen a missing or
    ''' closed port.
    ''' </summary>
    Protected ReadOnly Property RxBytesAvailableBarcode() As Integer
        Get
            BarcodeRetryOpen()
            If SCom2 Is Nothing Then Return 0
            Return SCom2.InBufferCount
        End Get
    End Property
    Protected ReadOnly Property RxDataBarcode() As String
        Get
            If SCom2 Is Nothing Then Return ""
            If Not SCom2.PortOpen Then Return ""
            If SCom2.InBufferCount < 1 Then Return ""
            Dim s As String = SCom2.InputString
            RxDiagBarcode(s)
            Return s
        End Get
    End Property
    ''' <summary>
    ''' Throttled by a static timestamp to one attempt per five minutes. The first call runs at once
    ''' because the timestamp starts at DateTime.MinValue.
    ''' </summary>
    Private Sub BarcodeRetryOpen()
        Static dtLastRetry As DateTime = DateTime.MinValue
        If dtLastRetry.AddMinutes(5) > Now Then Exit Sub
        dtLastRetry = Now
        Try
            If SCom2 Is Nothing Then
                OpenBarcode()
            ElseIf Not SCom2.PortOpen Then
                OpenBarcode()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only 1, 1.5 and 2 stop bits are accepted; the port is updated only when it exists.
    ''' </summary>
    Protected Property StopBitsBarcode() As Single
        Get
            Return Config.BarcodeStopBits
        End Get
        Set(ByVal value As Single)
            If value <> 1.0 And value <> 1.5 And value <> 2.0 Then Exit Property
            Config.BarcodeStopBits = value
            If SCom2 IsNot Nothing Then SCom2.Settings = BarcodeSettingsString()
        End Set
    End Property
    ''' <summary>
    ''' Polled repeatedly, but does work at most every 500 ms. Input collects in strBuf and is split
    ''' only once a LF has arrived or 3 seconds have passed without data. A CR or LF at the start of
    ''' the buffer is dropped one per pass. Otherwise, each run of text ended by CR or LF goes to
    ''' ProcessDPRNT. Trace for "AB12" CR LF: "AB12" is sent, the lone LF is left, and the next pass
    ''' drops it.
    ''' </summary>
    Protected Sub WorkBarcode()
        Static strBuf As String = ""
        Static dtLastRead As DateTime = Now
        Static dtLastCheck As DateTime = DateTime.MinValue
        If dtLastCheck.AddMilliseconds(500) > Now Then Exit Sub
        dtLastCheck = Now
        Try
            If RxBytesAvailableBarcode > 0 Then
                strBuf &= RxDataBarcode
                dtLastRead = Now
            End If
            If strBuf.Length < 1 Then Exit Sub
            If strBuf.Contains(vbLf) Or dtLastRead.AddSeconds(3) < Now Then
                Dim strData As String = ""
                If strBuf.StartsWith(vbCr) Then
                    If strBuf.Length = 1 Then strBuf = "" Else strBuf = strBuf.Substring(1)
                ElseIf strBuf.StartsWith(vbLf) Then
                    If strBuf.Length = 1 Then strBuf = "" Else strBuf = strBuf.Substring(1)
                Else
                    Dim tms2 As DateTime = Now
                    Do
                        ' When the buffer runs out, the collected text is sent even without a line
                        ' ending, so "X" LF "Y" sends both "X" and "Y".
                        If strBuf = "" Then
                            AddLogEntry("Barcode data received: " & strData)
                            ProcessDPRNT(strData, False)
                            Exit Try
                        End If
                        If strBuf(0) = vbCr Or strBuf(0) = vbLf Then
                            If strData.Length > 0 Then
                                AddLogEntry("Barcode data received: " & strData)
                                ProcessDPRNT(strData, False)
                                strData = ""
                            End If
                            If strBuf.Length > 1 Then
                                strBuf = strBuf.Substring(1)
                                Continue Do
                            Else
                                Exit Try
                            End If
                        Else
                            If strBuf.Length > 1 Then
                                strData &= strBuf(0)
                                strBuf = strBuf.Substring(1)
                                Continue Do
                            Else
                                strData &= strBuf(0)
                                strBuf = ""
                                Continue Do
                            End If
                        End If
                    Loop While tms2.AddSeconds(2) >= Now
                    ' Reached only if splitting runs longer than 2 seconds; the partial data is
                    ' logged and discarded.
                    AddLogEntry("Barcode data timeout: " & strData)
                    strBuf = ""
                    strData = ""
                End If
            End If

        Catch ex As Exception
            ' Any exception discards the buffered input and restarts the quiet timer.
            dtLastRead = Now
            strBuf = ""
        End Try
    End Sub
    ''' <summary>
    ''' Empty hooks that receive each raw input chunk (RxDiagBarcode) and each open or close marker
    ''' (TxDiagBarcode); subclasses may override them.
    ''' </summary>
    Protected Overridable Sub RxDiagBarcode(ByVal inData As String)

    End Sub
    Protected Overridable Sub TxDiagBarcode(ByVal inData As String)

    End Sub
    ''' <summary>
    ''' The file-watcher events from Queue are only logged, and a logging failure is ignored.
    ''' </summary>
    Private Sub Queue_FSWReinitialized() Handles Queue.FSWReinitialized
        Try
            AddLogEntry("FSW Reinitialized")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Queue_FSWInitialized() Handles Queue.FSWInitialized
        Try
            AddLogEntry("FSW Initialized")
        Catch ex As Exception

        End Try
    End Sub
End Class
