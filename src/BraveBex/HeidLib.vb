Imports SYRAVIO.Comm
Class HeidLib
    Private Shared cfgInitialized As Boolean = False

    Private cfgComId As Integer = -1
    Private cfgIpAddress As String = ""
    Private cfgTcpPort As UInt16 = 0

    Friend Shared ComIDsUsed() As Integer

    Private stLastPortReinitialize As Date = Nothing
    ''' <summary>
    ''' This hidden form is passed to TSCom as its event window.
    ''' </summary>
    Private WithEvents EventsForm1 As New Windows.Forms.Form
    Private stCom As SYRAVIO.Comm.TSCom

    Public Sub New(ByVal inIpAddress As String, Optional ByVal inTcpPort As UInt16 = 19000)
        Try

            LogData("New: " + inIpAddress)

            'initialize SuperCom license
            If Not cfgInitialized Then
                ' The flag is set before SetLicense, so a failing call is not retried by later
                ' instances.
                cfgInitialized = True
                SYRAVIO.Comm.SuperCom.SetLicense("YOUR-SUPERCOM-LICENSE-KEY")
            End If
            LogData("License Initialized")
        Catch ex As Exception
            LogData("Exception: " + ex.Message)
        End Try

        Try
            '--get the next available COM port id
            cfgComId = GetNextComId()
            LogData("cfgComId: " + cfgComId.ToString.Trim)

            'create the serial port
            stCom = New SYRAVIO.Comm.TSCom(cfgComId, EventsForm1)

            'set properties
            cfgIpAddress = inIpAddress
            cfgTcpPort = inTcpPort
            LogData("TSCom Initialized")
        Catch ex As Exception
            LogData("Exception: " + ex.Message)
            Throw
        End Try

    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            '--reinitialize if we haven't in a while
            If stLastPortReinitialize.AddMinutes(60.0) < Now Then
                ' Reading this property can close and reopen the link. A Date left at Nothing is
                ' Date.MinValue, so the first read always opens the port. Later reads reopen it
                ' once 60 minutes pass after the last successful connect.
                If stCom.PortOpen Then
                    ' The one-second pause comes between closing the old link and opening the new
                    ' one.
                    PortClose()
                    System.Threading.Thread.Sleep(1000)
                End If
                PortOpen()
            End If

            Try
                LogData("IsConnected?")
                '--make sure port is open
                If Not stCom.PortOpen Then
                    LogData("PortOpen=False")
                    Return False
                End If

                '--make sure port is connected
                If Not stCom.Connected Then
                    LogData("Conencted=False")
                    Return False
                End If

                LogData("IsConnected=TRUE")
                Return True
            Catch ex As Exception
                LogData("Exception: " + ex.Message)
            End Try

            Return False
        End Get
    End Property

    Public Sub PortOpen()
        Try
            ' Either of two ping attempts may succeed. If both fail, nothing is opened and the
            ' method returns without an error.
            If Not stCom.PortOpen Then
                '--ping the host
                If My.Computer.Network.Ping(cfgIpAddress) Then
                ElseIf My.Computer.Network.Ping(cfgIpAddress) Then
                Else
                    LogData("Unable to ping " + cfgIpAddress)
                    Exit Sub
                End If

                '--set the comm port and comm type
                stCom.CommPort = cfgComId + 1
                stCom.ComType = SYRAVIO.Comm.ComType.ETHERNET_TCP

                '-- setup the TCP/IP connection
                LogData("SettingsString1: IP=" + cfgIpAddress + ";PORT=" + cfgTcpPort.ToString.Trim + ";MaxServerConnections=1")
                stCom.Settings = "IP=" + cfgIpAddress + ";PORT=" + cfgTcpPort.ToString.Trim
                LogData("SettingsString2: " + stCom.Settings)

                '--open com port
                stCom.PortOpen = True

                '--check port open status
                If Not stCom.PortOpen Then
                    '--port failed to open
                    LogData("Port not open after open attempt. " + cfgIpAddress + ":" + cfgTcpPort.ToString.Trim)
                End If
            End If

            ' This also runs when the port was already open but had dropped its connection. If the
            ' open failed, no connect is tried.
            If stCom.PortOpen And stCom.Connect = False Then
                '--if the port is open and not connected, try to establish a connection
                LogData("Port Open, Attempting Connect")

                stCom.ConnectAddress = cfgIpAddress + ":" + cfgTcpPort.ToString.Trim
                stCom.ConnectTimeout = 10000
                stCom.ConnectMode = SYRAVIO.Comm.ConnectMode.CONNECT_CLIENT
                stCom.Connect = True

                ' stLastPortReinitialize changes only on a successful connect. While connects keep
                ' failing, every IsConnected read retries the close and open.
                If stCom.Connected Then
                    LogData("Port Open, Connected")

                    Dim bytSetValue(128) As Byte

                    '--only login clients that connect
                    SuperCom.CopyStringToByteArray(bytSetValue, "LoginMode=1;")
                    ' LoginMode is sent in its own call before the master and buffer settings, and
                    ' both reuse the same 129-byte buffer.
                    SuperCom.PLSV2.Heidenhain.HN_SetConfig(cfgComId, bytSetValue)

                    '--set configuration
                    ' IsMASTER=1 yes we are master
                    ' IsML=1 yes we are looking for length in return/response buffer 
                    ' SetBuf=255 set the buffer size to 255 
                    SuperCom.CopyStringToByteArray(bytSetValue, "IsMASTER=1;IsML=1;SetBuf=255;TOReply=2000;")
                    SuperCom.PLSV2.Heidenhain.HN_SetConfig(cfgComId, bytSetValue)

                    '--set buffer size
                    SuperCom.PLSV2.Heidenhain.HN_SetBufferSize(cfgComId, 255)

                    '--save the last time we re-initialized the DNC connection
                    stLastPortReinitialize = Now
                Else
                    LogData("Port Open, Connect Failed")
                End If
            End If

        Catch ex As Exception
            LogData("Port Open Fault: " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each step has its own Try so that a failed logout or disconnect still lets the port close.
    ''' </summary>
    Public Sub PortClose()
        '--make sure the port is open
        Try
            If Not stCom.PortOpen Then Exit Sub
        Catch ex As Exception
        End Try

        '--logout the session
        Try
            SuperCom.PLSV2.Heidenhain.HN_LogOutAll(cfgComId)
        Catch ex As Exception
        End Try

        '--disconnect and close port
        Try
            stCom.Connect = False
        Catch ex As Exception
        End Try
        Try
            stCom.PortOpen = False
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Ids are shared by all instances and handed out from 0 to 254. The list is seeded with the
    ''' computer's serial ports so a TSCom id does not take a physical port's number. Returns -1
    ''' when all 255 are taken or on an exception.
    ''' </summary>
    Private Shared Function GetNextComId() As Integer
        Try

            '--if the list of comm ports already used has never been created, add ones in use on the computer
            If ComIDsUsed Is Nothing Then
                For Each pstrComPort As String In My.Computer.Ports.SerialPortNames
                    pstrComPort = pstrComPort.ToUpper.Replace("COM", "")
                    Dim pintComPort As Integer = -1
                    Try
                        ' "COM4" becomes 3, a zero-based id. PortOpen adds one back for CommPort.
                        ' Names that are not "COM" plus a number leave -1 and are skipped.
                        pintComPort = CInt(pstrComPort) - 1
                    Catch ex As Exception
                    End Try

                    If pintComPort >= 0 Then
                        '--this is an active com port, so ignore it
                        If ComIDsUsed Is Nothing Then
                            ComIDsUsed = New Integer() {pintComPort}
                        Else
                            ReDim Preserve ComIDsUsed(ComIDsUsed.Length)
                            ComIDsUsed(ComIDsUsed.Length - 1) = pintComPort
                        End If
                    End If
                Next
            End If

            '--if the list of comm ports has not been initialized or we cannot locate ports,  pick the first available port
            If ComIDsUsed Is Nothing Then
                ' With no serial ports, the list becomes {0} and id 0 is claimed.
                ReDim ComIDsUsed(0)
                Return 0
            End If

            '--loop ports and find the first available
            For intCounter As Integer = 0 To 254
                Dim blnPortUsed As Boolean = False
                For intIdxCounter As Integer = 0 To ComIDsUsed.Length - 1
                    If intCounter = ComIDsUsed(intIdxCounter) Then
                        '--this port is in use, skip it
                        blnPortUsed = True
                        Exit For
                    End If
                Next
                If Not blnPortUsed Then
                    ' The chosen id is added to the shared list so later instances skip it.
                    ReDim Preserve ComIDsUsed(ComIDsUsed.Length)
                    ComIDsUsed(ComIDsUsed.Length - 1) = intCounter
                    Return intCounter
                End If
            Next

        Catch ex As Exception
        End Try

        '--did not find the port
        Return -1
    End Function

    Public Function GetTNCVersion() As String
        '--make sure the port is open
        If Not stCom.PortOpen Then PortOpen()

        If Not stCom.Connected Then Return "FAILED: DISCONNECTED"

        Dim strResult As String = "FAILED"

        '--retrive the version
        Dim bytTNCVersion(256) As Byte
        Dim intRetVal As Integer = -1
        ' The buffer holds 257 bytes, and the version is read as zero-terminated text. A return of
        ' 0 means success; any other code comes back as "FAILED: n".
        intRetVal = SuperCom.PLSV2.Heidenhain.HN_GetTNCVersion(cfgComId, bytTNCVersion)

        If intRetVal = 0 Then
            strResult = SuperCom.CopyZeroTerminatedBufferToString(bytTNCVersion)
        Else
            strResult = "FAILED: " + intRetVal.ToString.Trim
        End If

        Return strResult
    End Function

    Public Function GetFile(ByVal inSourceFile As String, ByVal inDestinationFile As String) As String
        '--make sure the port is open
        If Not stCom.PortOpen Then PortOpen()

        If Not stCom.Connected Then Return "FAILED: DISCONNECTED"

        Dim strResult As String = "FAILED"

        ' ASCII encoding turns non-ASCII characters in a path into "?".
        Dim bytStringTNC() As Byte = System.Text.Encoding.ASCII.GetBytes(inSourceFile & vbNullChar)
        Dim bytStringPC() As Byte = System.Text.Encoding.ASCII.GetBytes(inDestinationFile & vbNullChar)

        ' This is passed as zero.
        Dim intStartMode As IntPtr
        Dim intRetVal As Integer = SuperCom.PLSV2.Heidenhain.HN_ReceiveFile(cfgComId, bytStringTNC, bytStringPC, intStartMode)

        If intRetVal = 0 Then
            strResult = "Success"
        Else
            strResult = "FAILED: " + intRetVal.ToString.Trim
        End If

        Return strResult
    End Function

    Public Function SendFile(ByVal inSourceFile As String, ByVal inDestinationFile As String) As String
        '--make sure the port is open
        If Not stCom.PortOpen Then PortOpen()

        If Not stCom.Connected Then Return "FAILED: DISCONNECTED"

        Dim strResult As String = "FAILED"

        ' As in GetFile, the first argument goes to the control-side name and the second to the
        ' PC-side name.
        Dim bytStringTNC() As Byte = System.Text.Encoding.ASCII.GetBytes(inSourceFile & vbNullChar)
        Dim bytStringPC() As Byte = System.Text.Encoding.ASCII.GetBytes(inDestinationFile & vbNullChar)

        Dim intStartMode As IntPtr
        Dim intRetVal As Integer = SuperCom.PLSV2.Heidenhain.HN_SendFile(cfgComId, bytStringTNC, bytStringPC, intStartMode)

        If intRetVal = 0 Then
            strResult = "Success"
        Else
            strResult = "FAILED: " + intRetVal.ToString.Trim
        End If

        Return strResult
    End Function

    Friend Shared Sub LogData(ByVal inData As String)
    End Sub
End Class
