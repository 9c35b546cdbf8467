' Connects a port to a machine over FTP. A background thread pings the machine to set the port
' status, Receive downloads a named file into the local receive location, QueueChanged2 uploads
' each queued file, and RetrieveDirectory lists remote names. Each of these paths has two forms,
' chosen by Config.FtpClientAlternate: one built on FtpWebRequest and one on a FluentFTP client.
' Both forms share the same name handling: the local path is stripped, the send rename template is
' applied, and the %HOLDING% placeholder is replaced. Transfers catch their own exceptions and log
' them through AddLogEntry instead of letting them escape.
Imports System.Net

Class PortFtpClient : Inherits Port
    ''' <summary>
    ''' The polling thread starts once the base constructor has run, so WorkSub can read Config
    ''' straight away.
    ''' </summary>
    Public Sub New(inServerInfo As Main.ServerInfoStruct, inCncName As String, inConfigArray As String())
        MyBase.New(inServerInfo, inCncName, inConfigArray)

        WorkThread = New Threading.Thread(AddressOf WorkSub)
        WorkThread.Start()
    End Sub
    ''' <summary>
    ''' Marks the port Closed and decommissions the automatic queue that Open initialises.
    ''' </summary>
    Public Overrides Sub Close()
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        AutoQueueDecomission()
    End Sub
    Private Sub WorkSub()
        Threading.Thread.CurrentThread.Name = "Port_" & Config.Name
        ' Nothing gives Date.MinValue, so the first pass of the loop refreshes the status
        ' immediately.
        Dim stLastStatusRefresh As Date = Nothing
        Do While stAborting = False
            Try
                ' The status refresh happens at most every 15 seconds, while the loop itself wakes
                ' once a second.
                If stLastStatusRefresh.AddSeconds(15) < Now Then
                    stLastStatusRefresh = Now
                    If Config.IpAddress = "" Then UpdateStatusFile(PortStates.Closed)
                    If Config.IpAddress <> "" Then
                        Dim Reachable As Boolean = True
                        ' Up to three pings, 50 ms apart. A single reply is enough to count the
                        ' machine as reachable, so one dropped packet does not close the port.
                        If My.Computer.Network.Ping(Config.IpAddress) = False Then
                            Threading.Thread.Sleep(50)
                            If My.Computer.Network.Ping(Config.IpAddress) = False Then
                                Threading.Thread.Sleep(50)
                                If My.Computer.Network.Ping(Config.IpAddress) = False Then
                                    Reachable = False
                                End If
                            End If
                        End If
                        If Reachable = True Then UpdateStatusFile(PortStates.Idle)
                        If Reachable = False Then UpdateStatusFile(PortStates.Closed)
                    End If
                End If

            Catch ex As Exception

            End Try
            ' Runs every second regardless of the status refresh; exceptions from the ping block
            ' are swallowed above, so a bad address cannot stop this loop.
            WorkBarcode()
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    ''' <summary>
    ''' Downloads the remote file named by inParams into the local receive location, then raises the
    ''' receive event with the local path. The alternate path is taken before any work here;
    ''' otherwise the status goes to Receiving and back to Idle whatever the outcome.
    ''' </summary>
    Protected Overrides Sub Receive(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional inNewFilename As String = "")
        MyBase.Receive(inParams)

        If Config.FtpClientAlternate = True Then
            ReceiveAlternate(inParams, inDestination, inMetaData, inNewFilename)
            Exit Sub
        End If
        Try
            'Remove any slashes from the filename
            Dim FtpFilename As String = inParams
            ' Drops leading characters until no backslash remains, leaving only the text after the
            ' last one, e.g. "C:\JOBS\A.NC" becomes "A.NC".
            Do While FtpFilename.Contains("\")
                FtpFilename = FtpFilename.Substring(1)
            Loop

            ' RxFilename starts from the full inParams and becomes the local disk path, while
            ' FtpFilename stays the remote name.
            Dim RxFilename As String = inParams
            'Get disk filename
            ValidateRxFilename(RxFilename, True, True, inDestination)

            ' A supplied new name replaces only the part after the last backslash and keeps the
            ' folder; with no backslash, LastIndexOf gives -1, so the whole name is replaced.
            If inNewFilename Is Nothing Then inNewFilename = ""
            If inNewFilename.Length > 0 Then
                RxFilename = RxFilename.Substring(0, RxFilename.LastIndexOf("\") + 1) & inNewFilename
            End If

            AddLogEntry("Receiving file: " & RxFilename)
            UpdateStatusFile(PortStates.Receiving, RxFilename)

            'Get FTP details
            Dim UrlFolder As String = Config.FtpClientSubfolderReceive.Trim
            Try
                If UrlFolder.StartsWith("/") Then UrlFolder = UrlFolder.Substring(1)
                If UrlFolder.EndsWith("/") Then UrlFolder = UrlFolder.Substring(0, UrlFolder.Length - 1)
                UrlFolder = UrlFolder.Trim
            Catch ex As Exception
                UrlFolder = ""
            End Try
            Dim filePath As String
            If UrlFolder.Length > 0 Then
                filePath = "ftp://" & Config.IpAddress & "/" & UrlFolder & "/" & FtpFilename
            Else
                filePath = "ftp://" & Config.IpAddress & "/" & FtpFilename
            End If
            AddLogEntry("Attempting machine connection to: " & filePath)

            Dim request As FtpWebRequest = WebRequest.Create(filePath)
            request.UsePassive = Config.FtpClientPassive
            request.Method = WebRequestMethods.Ftp.DownloadFile
            Dim FtpPassword = Config.Password
            request.Credentials = New NetworkCredential(Config.Username, FtpPassword)
            ' The whole file is read into memory as ASCII, so any byte above 127 is decoded as
            ' '?'.
            Dim receiveStream As IO.Stream = request.GetResponse().GetResponseStream()
            Dim sr As New IO.StreamReader(receiveStream, System.Text.Encoding.ASCII)
            Dim ReceivedFile As String = sr.ReadToEnd
            sr.Close()
            receiveStream.Close()

            'Clean up file
            ReceivedFile = ReceivedFile.Replace(vbCr, "")
            ' Every CR is removed first, and each LF then becomes CRLF. LF and CRLF input
            ' therefore both end up as CRLF lines, and the line count stays the same.
            ReceivedFile = ReceivedFile.Replace(vbLf, vbCrLf)

            ' False overwrites any existing local file instead of appending to it.
            My.Computer.FileSystem.WriteAllText(RxFilename, ReceivedFile, False, System.Text.Encoding.ASCII)

            AddLogEntry("Received file to: " & RxFilename)

            ' The event is raised only after the file has been fully written.
            RaiseRxEvent(RxFilename)

        Catch ex As Exception
            ' Any failure, such as a refused connection or a missing remote file, is only logged,
            ' and no receive event is raised.
            AddLogEntry("Unable to receive file: " & ex.Message)
        End Try
        UpdateStatusFile(PortStates.Idle)
    End Sub
    ''' <summary>
    ''' Same receive contract as Receive, but the FluentFTP client writes the local file itself and
    ''' no line endings are rewritten. The transfer is binary when the remote name ends with a
    ''' configured binary extension, otherwise ASCII.
    ''' </summary>
    Private Sub ReceiveAlternate(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional inNewFilename As String = "")
        Try
            'Remove any slashes from the filename
            Dim FtpFilename As String = inParams
            Do While FtpFilename.Contains("\")
                FtpFilename = FtpFilename.Substring(1)
            Loop
            Dim binary As Boolean = False
            ' Extensions are matched case-insensitively as plain suffixes, blank entries are
            ' skipped, and the first match sets binary, e.g. an entry " bin " matches "PART.BIN".
            Dim BinaryFileExtensions() As String = Config.BinaryFileExtensions
            If BinaryFileExtensions IsNot Nothing Then
                For i = 0 To BinaryFileExtensions.Length - 1
                    If BinaryFileExtensions(i).Trim.Length > 0 AndAlso FtpFilename.ToLower.EndsWith(BinaryFileExtensions(i).ToLower.Trim) = True Then
                        binary = True
                        Exit For
                    End If
                Next
            End If

            Dim ReceiveFilename As String = inParams
            ValidateRxFilename(ReceiveFilename, True, True, inDestination)

            If inNewFilename Is Nothing Then inNewFilename = ""
            If inNewFilename.Length > 0 Then
                ReceiveFilename = ReceiveFilename.Substring(0, ReceiveFilename.LastIndexOf("\") + 1) & inNewFilename
            End If

            AddLogEntry("Receiving file: " & ReceiveFilename)
            UpdateStatusFile(PortStates.Receiving, ReceiveFilename)

            Dim Client As FluentFTP.FtpClient
            ' Credentials are passed only when both username and password are non-empty; otherwise
            ' the client is built from the host alone.
            If Config.Username.Length > 0 And Config.Password.Length > 0 Then
                Dim mycredentials As New System.Net.NetworkCredential(Config.Username, Config.Password)
                Client = New FluentFTP.FtpClient(Config.IpAddress, mycredentials)
            Else
                Client = New FluentFTP.FtpClient(Config.IpAddress)
            End If
            ' Passive mode is set only when configured; otherwise the client keeps its default
            ' connection type.
            If Config.FtpClientPassive Then Client.Config.DataConnectionType = FluentFTP.FtpDataConnectionType.AutoPassive
            If binary Then
                Client.Config.DownloadDataType = FluentFTP.FtpDataType.Binary
            Else
                Client.Config.DownloadDataType = FluentFTP.FtpDataType.ASCII
            End If
            Client.Connect()
            If Client.IsConnected = True Then
                ' A failed directory change is logged, but the download still goes ahead relative
                ' to the directory the server started in.
                If Config.FtpClientSubfolder.Length > 0 Then
                    Try
                        Client.SetWorkingDirectory(Config.FtpClientSubfolder)
                    Catch ex As Exception
                        AddLogEntry("Unable to set working directory: " & ex.Message)
                    End Try
                End If
                ' Downloads FtpFilename from the working directory to the local path; only a
                ' Success status raises the receive event.
                Dim status As FluentFTP.FtpStatus = Client.DownloadFile(ReceiveFilename, FtpFilename)
                If status = FluentFTP.FtpStatus.Success Then
                    AddLogEntry("File received")
                    RaiseRxEvent(ReceiveFilename)
                Else
                    AddLogEntry("File not received")
                End If
            Else
                AddLogEntry("Unable to initiate FTP connection")
            End If
            Client.Disconnect()
            Client.Dispose()
        Catch ex As Exception
            AddLogEntry("Unable to receive file: " & ex.Message)
        End Try
        UpdateStatusFile(PortStates.Idle)
    End Sub

    ''' <summary>
    ''' Rewrites the outgoing name from the SendRenameBeforeSending template: %FILENAME% becomes the
    ''' name before the last dot and %EXT% the text after it. The template is uppercased, so its
    ''' placeholders match in any case and its literal text is sent in upper case. A blank template,
    ''' or one containing %CUSTOM%, leaves the name untouched. E.g. "%filename%_x.%ext%" with
    ''' "part1.nc" gives "PART1_X.NC".
    ''' </summary>
    Private Sub AdjustSendFilename(ByRef inFilename As String)
        Dim SourceFilename As String = inFilename
        Dim RenameAdjust As String = Config.SendRenameBeforeSending.ToUpper.Trim
        If RenameAdjust <> "" AndAlso RenameAdjust.Contains("%CUSTOM%") = False Then
            Dim BaseName As String = SourceFilename
            Dim Ext As String = ""
            ' A name without a dot keeps its original case in %FILENAME% and gives an empty %EXT%;
            ' a name with a trailing dot gives an uppercased base and an empty extension.
            If SourceFilename.Contains(".") Then
                BaseName = SourceFilename.Substring(0, SourceFilename.LastIndexOf(".")).ToUpper
                If SourceFilename.EndsWith(".") = False Then Ext = SourceFilename.Substring(SourceFilename.LastIndexOf(".") + 1).ToUpper
            End If
            inFilename = RenameAdjust
            If inFilename.Contains("%FILENAME%") Then inFilename = inFilename.Replace("%FILENAME%", BaseName)
            If inFilename.Contains("%EXT%") Then inFilename = inFilename.Replace("%EXT%", Ext)
            AddLogEntry("Target name adjusted from: " & SourceFilename & "     to: " & inFilename)
        End If
    End Sub

    ''' <summary>
    ''' Sends each queued item with its own upload, first trying to delete any file of the same name
    ''' on the machine. A failed item is logged and the loop moves on, and the queue is cleared
    ''' after the loop. An empty or missing queue returns at once without touching the status.
    ''' </summary>
    Protected Overrides Sub QueueChanged2()
        If Config.FtpClientAlternate = True Then
            QueueChangedAlternate()
            Exit Sub
        End If
        Try
            If Queue.Items Is Nothing Then Exit Sub
            If Queue.Items.Length < 1 Then Exit Sub
            Dim QueueItems() As EvdeVan.QueueFunctions.QueueListItem = Queue.Items

            For i = 0 To QueueItems.Length - 1
                Dim SendfileName As String = QueueItems(i).FileName
                Try
                    ' A name ending in AUTOQUEUE with "(" 26 characters from its end loses those
                    ' 26 characters, e.g. "A.NC(" plus 16 characters plus "AUTOQUEUE" becomes
                    ' "A.NC". A name shorter than 26 characters makes Substring throw, and the
                    ' empty catch leaves it unchanged.
                    If SendfileName.ToUpper.EndsWith("AUTOQUEUE") AndAlso SendfileName.Substring(SendfileName.Length - 26, 1) = "(" Then
                        SendfileName = SendfileName.Substring(0, SendfileName.Length - 26)
                    End If
                Catch ex As Exception

                End Try
                ' The rename runs after the suffix is removed, so the template sees the plain
                ' name.
                AdjustSendFilename(SendfileName)

                Dim FinalFilename As String = ""
                Try
                    'Delete a file currently on the CNC
                    Dim ftpFolder As String = Config.FtpClientSubfolder
                    If ftpFolder.EndsWith("/") Then ftpFolder = ftpFolder.Substring(0, ftpFolder.Length - 1)
                    ftpFolder = ftpFolder.Trim
                    If ftpFolder <> "" And ftpFolder.StartsWith("/") = False Then ftpFolder = "/" & ftpFolder
                    ' A TargetLocation on the item replaces the adjusted name entirely, so the
                    ' rename template has no effect on it.
                    If QueueItems(i).TargetLocation = "" Then
                        FinalFilename = "ftp://" & Config.IpAddress & ftpFolder & "/" & SendfileName
                    Else
                        FinalFilename = "ftp://" & Config.IpAddress & ftpFolder & "/" & QueueItems(i).TargetLocation
                    End If

                    AddLogEntry("File destination: " & FinalFilename)
                    Dim request As FtpWebRequest = WebRequest.Create(FinalFilename)
                    request.UsePassive = Config.FtpClientPassive
                    request.Method = WebRequestMethods.Ftp.DeleteFile
                    request.Credentials = New NetworkCredential(Config.Username, Config.Password)
                    ' The delete is attempted on every send; if the file does not exist, the
                    ' server error lands in the empty catch and the send continues.
                    request.GetResponse().Close()
                    AddLogEntry("Existing file deleted from CNC")
                Catch ex As Exception

                End Try

                'Send a file to a CNC
                Try
                    ' %HOLDING% in the stored path stands for the SHARED\HOLDING folder under the
                    ' server root.
                    Dim SendFile As String = QueueItems(i).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING")
                    AddLogEntry("Sending file: " & SendFile)
                    UpdateStatusFile(PortStates.Sending, QueueItems(i).FileName)

                    Dim request As FtpWebRequest = FtpWebRequest.Create(FinalFilename)
                    request.UsePassive = Config.FtpClientPassive
                    ' Text mode is used unless the queued name ends with a configured binary
                    ' extension (case-insensitive suffix, blank entries skipped).
                    request.UseBinary = False

                    'Determine file format
                    Dim BinaryFileExtensions() As String = Config.BinaryFileExtensions
                    If BinaryFileExtensions IsNot Nothing Then
                        For j = 0 To BinaryFileExtensions.Length - 1
                            If BinaryFileExtensions(j).Trim.Length > 0 AndAlso QueueItems(i).FileName.ToUpper.EndsWith(BinaryFileExtensions(j).Trim.ToUpper) = True Then
                                request.UseBinary = True
                                Exit For
                            End If
                        Next
                    End If

                    ' With KeepAlive off, the control connection closes after this upload.
                    request.KeepAlive = False
                    request.Method = WebRequestMethods.Ftp.UploadFile
                    request.Credentials = New NetworkCredential(Config.Username, Config.Password)

                    'Copy data to upload
                    Dim filecontents As String = My.Computer.FileSystem.ReadAllText(SendFile)
                    ' Binary uploads send the raw file bytes. Text uploads send the file read as
                    ' text and re-encoded as ASCII, so characters above 127 become '?'.
                    ' ContentLength is the byte count of whichever buffer was chosen.
                    Dim PostData As Byte() = If(request.UseBinary, My.Computer.FileSystem.ReadAllBytes(SendFile), System.Text.ASCIIEncoding.ASCII.GetBytes(filecontents))
                    filecontents = Nothing
                    request.ContentLength = PostData.Length
                    Dim stream As IO.Stream = Nothing
                    stream = request.GetRequestStream()
                    stream.Write(PostData, 0, PostData.Length)
                    stream.Close()
                    ' Reading the response completes the upload; only after that is the item
                    ' logged as sent and the queue advanced.
                    request.GetResponse.Close()

                    AddLogEntry("File sent: " & SendFile)
                    Queue.Advance(True)
                Catch ex As Exception
                    AddLogEntry("Message received while sending: " & ex.Message)
                End Try
            Next

            ' Clears the queue once every item has been attempted, whether or not each send
            ' succeeded.
            Queue.Clear()
        Catch ex As Exception

        End Try
        UpdateStatusFile(PortStates.Idle)
    End Sub
    ''' <summary>
    ''' FluentFTP form of QueueChanged2: a new client is made for each queued item, and there is no
    ''' separate delete because the upload overwrites. The queue advances after any upload attempt
    ''' that got a connection, successful or not. Items whose connection fails are logged without
    ''' advancing, and the queue is cleared after the loop.
    ''' </summary>
    Private Sub QueueChangedAlternate()
        Try
            If Queue.Items Is Nothing Then Exit Sub
            If Queue.Items.Length < 1 Then Exit Sub
            Dim QueueItems() As EvdeVan.QueueFunctions.QueueListItem = Queue.Items
            For i = 0 To QueueItems.Length - 1
                Try
                    Dim SendfileName As String = QueueItems(i).FileName
                    Try
                        If SendfileName.ToUpper.EndsWith("AUTOQUEUE") AndAlso SendfileName.Substring(SendfileName.Length - 26, 1) = "(" Then
                            SendfileName = SendfileName.Substring(0, SendfileName.Length - 26)
                        End If
                    Catch ex As Exception

                    End Try
                    AdjustSendFilename(SendfileName)

                    Dim Client As FluentFTP.FtpClient
                    If Config.Username.Length > 0 And Config.Password.Length > 0 Then
                        Dim mycredentials As New System.Net.NetworkCredential(Config.Username, Config.Password)
                        Client = New FluentFTP.FtpClient(Config.IpAddress, mycredentials)
                    Else
                        Client = New FluentFTP.FtpClient(Config.IpAddress)
                    End If
                    If Config.FtpClientPassive Then Client.Config.DataConnectionType = FluentFTP.FtpDataConnectionType.AutoPassive
                    Client.Connect()
                    If Client.IsConnected = True Then
                        ' The upload type is reset to ASCII for each item and switched to binary
                        ' on a configured extension match.
                        Client.Config.UploadDataType = FluentFTP.FtpDataType.ASCII
                        Dim BinaryFileExtensions() As String = Config.BinaryFileExtensions
                        If BinaryFileExtensions IsNot Nothing Then
                            For e = 0 To BinaryFileExtensions.Length - 1
                                If BinaryFileExtensions(e).Trim.Length > 0 AndAlso QueueItems(i).FileName.ToUpper.EndsWith(BinaryFileExtensions(e).Trim.ToUpper) = True Then
                                    Client.Config.UploadDataType = FluentFTP.FtpDataType.Binary
                                    Exit For
                                End If
                            Next
                        End If
                        If Config.FtpClientSubfolder.Length > 0 Then
                            Try
                                Client.SetWorkingDirectory(Config.FtpClientSubfolder)
                            Catch ex As Exception
                                AddLogEntry("Unable to set working directory: " & ex.Message)
                            End Try
                        End If

                        ' A TargetLocation overrides the adjusted name, as in the other send path.
                        If QueueItems(i).TargetLocation <> "" Then SendfileName = QueueItems(i).TargetLocation
                        ' Overwrite replaces an existing remote file, False stops missing remote
                        ' folders from being created, and no check is made after the upload.
                        Dim status As FluentFTP.FtpStatus = Client.UploadFile(QueueItems(i).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING"), SendfileName, FluentFTP.FtpRemoteExists.Overwrite, False, FluentFTP.FtpVerify.None)
                        If status = FluentFTP.FtpStatus.Success Then
                            AddLogEntry("File sent: " & QueueItems(i).FullPath)
                        Else
                            AddLogEntry("File NOT sent: " & QueueItems(i).FullPath)
                        End If
                        Queue.Advance(True)
                    Else
                        AddLogEntry("Unable to initiate FTP connection")
                    End If
                Catch ex As Exception
                    AddLogEntry("Message received while sending: " & ex.Message)
                End Try
            Next
            Queue.Clear()
        Catch ex As Exception

        End Try
        UpdateStatusFile(PortStates.Idle)
    End Sub

    ''' <summary>
    ''' Reloads configuration, then sets Idle only when the machine answers one of up to three
    ''' back-to-back pings and the port is enabled. Any other result, including an exception from
    ''' Ping, sets Closed, and the automatic queue is initialised last in every case.
    ''' </summary>
    Public Overrides Sub Open()
        Config.Reload()
        Try
            Dim Reachable As Boolean = True
            If My.Computer.Network.Ping(Config.IpAddress) = False Then
                If My.Computer.Network.Ping(Config.IpAddress) = False Then
                    If My.Computer.Network.Ping(Config.IpAddress) = False Then
                        Reachable = False
                    End If
                End If
            End If
            If Reachable = True And stPortEnabled = True Then UpdateStatusFile(PortStates.Idle)
            If Reachable = False Or stPortEnabled = False Then UpdateStatusFile(PortStates.Closed)
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed)
        End Try
        AutoQueueInitialize()
    End Sub
    ''' <summary>
    ''' Same reachability test as Open, but without reloading configuration, checking the enabled
    ''' flag or initialising the automatic queue.
    ''' </summary>
    Public Overrides Sub Reset()
        Try
            Dim Reachable As Boolean = True
            If My.Computer.Network.Ping(Config.IpAddress) = False Then
                If My.Computer.Network.Ping(Config.IpAddress) = False Then
                    If My.Computer.Network.Ping(Config.IpAddress) = False Then
                        Reachable = False
                    End If
                End If
            End If
            If Reachable = True Then UpdateStatusFile(PortStates.Idle)
            If Reachable = False Then UpdateStatusFile(PortStates.Closed)
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed)
        End Try
    End Sub
    Public Overrides ReadOnly Property Type() As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.FTP_Client
        End Get
    End Property

    Public Overrides Sub ReloadConfig()
        Config.Reload()
    End Sub

    Public Overrides Function Terminal() As Boolean
        Return False
    End Function
    Public Overrides Sub TerminalEnd()
    End Sub

    ''' <summary>
    ''' Lists names in the receive folder, or in the send folder when no receive folder is set,
    ''' using an FTP name-list request. One entry is returned per non-empty line, e.g.
    ''' "A.NC\r\nB.NC\r\n" gives {"A.NC","B.NC"}. On any failure it logs the error and returns
    ''' Nothing.
    ''' </summary>
    Friend Overrides Function RetrieveDirectory(inPath As Short, inFolder As String) As String()
        If Config.FtpClientAlternate = True Then
            Return RetrieveDirectoryAlternate(inPath, inFolder)
        End If
        Try
            Dim filePath As String = Config.FtpClientSubfolder
            If Config.FtpClientSubfolderReceive <> "" Then filePath = Config.FtpClientSubfolderReceive
            ' Same normalisation as the send path; the trailing "/" added to the URL makes the
            ' server list the folder itself.
            If filePath.EndsWith("/") Then filePath = filePath.Substring(0, filePath.Length - 1)
            filePath = filePath.Trim
            If filePath <> "" And filePath.StartsWith("/") = False Then filePath = "/" & filePath

            Dim request As FtpWebRequest = WebRequest.Create("ftp://" & Config.IpAddress & filePath & "/")
            request.UsePassive = False
            request.Method = WebRequestMethods.Ftp.ListDirectory
            request.Credentials = New NetworkCredential(Config.Username, Config.Password)
            Dim response As FtpWebResponse = request.GetResponse()
            Dim receiveStream As IO.Stream = response.GetResponseStream()
            Dim sr As New IO.StreamReader(receiveStream)
            Dim ReceivedData As String = sr.ReadToEnd
            sr.Close()
            response.Close()

            Return ReceivedData.Split(New String() {Chr(13), Chr(10)}, StringSplitOptions.RemoveEmptyEntries)
        Catch ex As Exception
            AddLogEntry("Unable to retrieve directory list: " & ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Lists the same folder through FluentFTP, keeping only entries the library reports as files.
    ''' A failed connection exits the Try early and returns Nothing, and so does a listing with no
    ''' files, so callers get Nothing instead of an empty array.
    ''' </summary>
    Private Function RetrieveDirectoryAlternate(inPath As Short, inFolder As String) As String()
        Try
            'Get the directory listing
            Dim Client As FluentFTP.FtpClient
            If Config.Username.Length > 0 And Config.Password.Length > 0 Then
                Dim mycredentials As New System.Net.NetworkCredential(Config.Username, Config.Password)
                Client = New FluentFTP.FtpClient(Config.IpAddress, mycredentials)
            Else
                Client = New FluentFTP.FtpClient(Config.IpAddress)
            End If
            Client.Connect()
            If Client.IsConnected = False Then
                AddLogEntry("Unable to retrieve directory list")
                Exit Try
            End If
            Dim WorkingDirectory As String = ""
            If Config.FtpClientSubfolder.Length > 0 Then WorkingDirectory = Config.FtpClientSubfolder
            ' The receive subfolder wins when both subfolders are set, as in RetrieveDirectory.
            If Config.FtpClientSubfolderReceive.Length > 0 Then WorkingDirectory = Config.FtpClientSubfolderReceive
            If WorkingDirectory.Length > 0 Then
                Try
                    Client.SetWorkingDirectory(WorkingDirectory)
                Catch ex As Exception
                    AddLogEntry("Unable to set working directory for directory list: " & ex.Message)
                End Try
            End If
            ' ForceNameList asks the server for a plain name list of the working directory.
            Dim DirectoryList() As FluentFTP.FtpListItem = Client.GetListing(".", FluentFTP.FtpListOption.ForceNameList)
            Client.Disconnect()
            Client.Dispose()

            If DirectoryList Is Nothing Then Return Nothing
            Dim FileList As String() = Nothing
            For i = 0 To DirectoryList.Length - 1
                If DirectoryList(i).Type = FluentFTP.FtpObjectType.File Then
                    If FileList Is Nothing Then
                        FileList = {DirectoryList(i).Name}
                    Else
                        ' Grows the array by one: ReDim to upper bound Length gives Length+1
                        ' slots, and the name goes into the new last slot.
                        ReDim Preserve FileList(FileList.Length)
                        FileList(FileList.Length - 1) = DirectoryList(i).Name
                    End If
                End If
            Next
            Return FileList
        Catch ex As Exception
            AddLogEntry("Unable to retrieve directory list: " & ex.Message)
        End Try
        Return Nothing
    End Function
End Class
