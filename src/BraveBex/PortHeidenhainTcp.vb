' Drives a machine over TCP through HeidLib on port 19000. A background thread pings the machine
' every 30 seconds to set the port status, Receive fetches one or many named files, and
' QueueChanged2 sends the first queued file. Each transfer opens a HeidLib connection, makes one
' GetFile or SendFile call, logs the text it returns and closes the connection. RetrieveDirectory
' returns Nothing, so no listing is offered.
Imports System.Management
Imports System.Web

Class PortHeidenhainTcp : Inherits Port
    Private stLastRead As Date
    Private stDataToProcess As String

    Public Sub New(inServerInfo As Main.ServerInfoStruct, inCncName As String, inConfigArray As String())
        MyBase.New(inServerInfo, inCncName, inConfigArray)
        stLastRead = Nothing
        stDataToProcess = ""

        WorkThread = New Threading.Thread(AddressOf WorkSub)
        WorkThread.Start()

    End Sub
    Public Overrides Sub Close()
        UpdateStatusFile(PortStates.Closed, "", 0, 0)
        AutoQueueDecomission()
    End Sub

    ''' <summary>
    ''' Loops until stAborting is set, refreshing the status and running WorkBarcode once a second;
    ''' exceptions from the refresh are swallowed so the loop keeps going.
    ''' </summary>
    Private Sub WorkSub()
        Threading.Thread.CurrentThread.Name = "Port_" & Config.Name
        Dim stLastStatusRefresh As Date = Nothing

        Do While stAborting = False
            Try
                ' The status refresh happens every 30 seconds, with a single ping.
                If stLastStatusRefresh.AddSeconds(30) < Now Then
                    stLastStatusRefresh = Now

                    If Config.IpAddress = "" Then UpdateStatusFile(PortStates.Closed)
                    ' In this single-line form the Else belongs to the inner If. A non-empty
                    ' address therefore sets Idle only when the ping succeeds and the port is
                    ' enabled, and Closed otherwise.
                    If Config.IpAddress <> "" Then If My.Computer.Network.Ping(Config.IpAddress) = True And stPortEnabled = True Then UpdateStatusFile(PortStates.Idle) Else UpdateStatusFile(PortStates.Closed)
                End If
            Catch ex As Exception

            End Try
            WorkBarcode()
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    Protected Overrides Sub Receive(ByVal inParams As String, Optional ByVal inDestination As String = "", Optional ByVal inMetaData As String = "", Optional inNewFilename As String = "")
        Dim RxFinalPath As String = ""
        InternalReceive(inParams, inDestination, RxFinalPath)
    End Sub
    ''' <summary>
    ''' Receives one file: the remote name is inParams cut to the text after its last backslash, and
    ''' the local target comes from ValidateRxFilename. The status returns to Idle after either
    ''' success or a logged failure.
    ''' </summary>
    Private Sub InternalReceive(ByVal inParams As String, ByVal inDestination As String, ByRef outFinalPath As String)
        'Receive individual file
        Try
            AddLogEntry("Preparing to receive file: " & inParams)
            Dim RxRemoteName As String = inParams
            Do While RxRemoteName.Contains("\")
                RxRemoteName = RxRemoteName.Substring(1)
            Loop
            Dim RxFileFull As String = Config.UncReturn
            If RxFileFull.EndsWith("\") = False Then RxFileFull = RxFileFull & "\"
            RxFileFull = RxFileFull & RxRemoteName

            Dim RxFileName As String = RxRemoteName
            ' RxFileName becomes the local target. RxRemoteName stays the name asked of the
            ' machine.
            ValidateRxFilename(RxFileName, True, True, inDestination)

            UpdateStatusFile(PortStates.Receiving, RxRemoteName)

            Dim Heid As New HeidLib(Config.IpAddress, 19000)
            Heid.PortOpen()
            ' GetFile takes the remote name and the local target, and its returned text is logged
            ' as is.
            Dim Results As String = Heid.GetFile(RxRemoteName, RxFileName)
            AddLogEntry(Results)
            Heid.PortClose()
        Catch ex As Exception
            AddLogEntry("Error receiving file: " & ex.Message)
        End Try
        UpdateStatusFile(PortStates.Idle)
    End Sub
    ''' <summary>
    ''' Receives each name in turn, and a null array does nothing. Each InternalReceive catches its
    ''' own errors, so one failed file does not stop the rest.
    ''' </summary>
    Protected Overrides Sub Receive(inParams() As String, Optional inDestination As String = "", Optional inMetaData As String = "", Optional inNewFilenames() As String = Nothing)
        Try
            If inParams Is Nothing Then Exit Sub
            For i = 0 To inParams.Length - 1
                Dim RxFinalPath As String = ""
                InternalReceive(inParams(i), inDestination, RxFinalPath)
            Next
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub SendNow()
        MyBase.SendNow()
    End Sub
    ''' <summary>
    ''' Sends only the first queued item per call, and advances the queue once SendFile returns
    ''' without an exception. Unlike the FTP port, an empty queue still ends with status Idle,
    ''' because Exit Try falls through to the last line.
    ''' </summary>
    Protected Overrides Sub QueueChanged2()
        Try
            If Queue.Items Is Nothing Then Exit Try
            If Queue.Items.Length < 1 Then Exit Try

            UpdateStatusFile(PortStates.Sending, Queue.Items(0).FullPath)

            'Send a file to a CNC
            AddLogEntry("About to send file: " & Queue.Items(0).FullPath)
            Dim Heid As New HeidLib(Config.IpAddress, 19000)
            Heid.PortOpen()
            ' %HOLDING% is expanded to the shared holding folder, and the queued file name is
            ' passed as the remote name.
            Dim Results As String = Heid.SendFile(Queue.Items(0).FullPath.Replace("%HOLDING%", ServerInfo.ServerRoot & "SHARED\HOLDING"), Queue.Items(0).FileName)
            AddLogEntry(Results)
            Heid.PortClose()
            Queue.Advance(True)
        Catch ex As Exception
            AddLogEntry("Error while sending file: " & ex.Message)
        End Try
        UpdateStatusFile(PortStates.Idle)
    End Sub

    Friend Overrides Function RetrieveDirectory(inPath As Short, inFolder As String) As String()
        Return Nothing
    End Function
    Public Overrides Sub Open()
        Config.Reload()
        Try
            If Config.IpAddress = "" Then UpdateStatusFile(PortStates.Closed)
            ' A single ping decides the status; unlike WorkSub, this does not check whether the
            ' port is enabled.
            If Config.IpAddress <> "" Then If My.Computer.Network.Ping(Config.IpAddress) = True Then UpdateStatusFile(PortStates.Idle) Else UpdateStatusFile(PortStates.Closed)
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed)
        End Try
        AutoQueueInitialize()
    End Sub
    ''' <summary>
    ''' Behaves like Open: reloads configuration, rechecks reachability and initialises the
    ''' automatic queue again.
    ''' </summary>
    Public Overrides Sub Reset()
        Config.Reload()
        Try
            If Config.IpAddress = "" Then UpdateStatusFile(PortStates.Closed)
            If Config.IpAddress <> "" Then If My.Computer.Network.Ping(Config.IpAddress) = True Then UpdateStatusFile(PortStates.Idle) Else UpdateStatusFile(PortStates.Closed)
        Catch ex As Exception
            UpdateStatusFile(PortStates.Closed)
        End Try
        AutoQueueInitialize()
    End Sub
    Public Overrides ReadOnly Property Type() As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.Heidenhain_TCP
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
End Class
