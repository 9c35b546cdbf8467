Imports EvdeVan
Imports EvdeVan.ConfigFunctions
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Friend Class PortNetDprntExtension
    Private Config As ConfigFunctions
    Private stDprntConnection As TcpClient
    Private stDisabled As Boolean = False
    Private stDataLastReceived As DateTime = DateTime.MinValue
    Private stDataString As String = ""
    Private stAppendFile As String = ""
    Private cfgRxDelayMs As Integer = 3000
    Private stSimulDprnt As Object = New Object

    ''' <summary>
    ''' Make new port to handle TCP DPRNT data
    ''' </summary>
    Friend Sub New(ByRef inConfig As ConfigFunctions)
        Config = inConfig

        'Disable port if no DPRNT configured
        If Config.PortType = PortTypes.NONE Or Config.PortType = PortTypes.ETHERNET_UDP _
                    Or Config.PortType = PortTypes.Demo Or Config.PortType = PortTypes.Diagnostic Then
            ' A disabled instance stays disabled. Every entry point checks stDisabled first.
            stDisabled = True : Exit Sub
        End If
        ' ProcessDprntData needs a non-blank append command. An empty one would match every line.
        If Config.IpAddress.Length < 1 Or Config.DprntTcpPort < 100 _
                    Or Config.DprntAppendCommand.Trim.Length < 1 Then
            stDisabled = True : Exit Sub
        End If

        stDisabled = False
    End Sub

    Private Property Connected() As Boolean
        Get
            If stDisabled Then Return False
            Try
                If stDprntConnection Is Nothing Then Return False
                Return stDprntConnection.Connected
            Catch ex As Exception
                Return False
            End Try
        End Get
        Set(value As Boolean)
            If value = True Then
                ' The setter reports failure by throwing. Callers wrap "Connected = True" in Try.
                If stDisabled Then Throw New Exception("Not enabled")
                If My.Computer.Network.Ping(Config.IpAddress) = False Then
                    Try : If stDprntConnection IsNot Nothing Then stDprntConnection.Close()
                    Catch ex As Exception : End Try

                    ' Before dropping the socket, flush any buffered text that has already been
                    ' quiet long enough.
                    ProcessDprntData()
                    ' MinValue makes TickleDprnt see the link as idle for over 5 minutes.
                    stDataLastReceived = DateTime.MinValue
                    stDprntConnection = Nothing
                    Throw New Exception("No ping response")
                End If

                ' The buffer is shared with ProcessDprntData. Text left from the old socket is
                ' discarded on reconnect.
                SyncLock stSimulDprnt
                    stDataLastReceived = DateTime.MinValue
                    stDataString = ""
                End SyncLock
                Try : If stDprntConnection IsNot Nothing Then stDprntConnection.Close()
                Catch ex As Exception : End Try
                stDprntConnection = New TcpClient
                stDprntConnection.Connect(Config.IpAddress, Config.DprntTcpPort)
            Else
                If stDisabled Then Exit Property
                'DA TCP client implimentation needs this, but not the ethernet ethernet class???
                Try
                    If stDprntConnection IsNot Nothing Then
                        stDprntConnection.Dispose()
                        stDprntConnection = Nothing
                    End If
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    Friend Sub Halt()
        Try
            ' The client object is kept after Close, so Connected reads its state rather than
            ' Nothing.
            If stDprntConnection IsNot Nothing AndAlso stDprntConnection.Connected Then
                SyncLock stSimulDprnt
                    stDataLastReceived = DateTime.MinValue
                    stDataString = ""
                End SyncLock
                stDprntConnection.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PingCheck()
        If Connected = False Then Exit Sub

        ' Check at most once every 15 s. Only when all five pings, 10 ms apart, fail is the link
        ' dropped.
        Static lastPingSendTime As DateTime = Now
        If lastPingSendTime.AddSeconds(15) <= Now Then
            lastPingSendTime = Now
            For i As Integer = 0 To 4
                If My.Computer.Network.Ping(Config.IpAddress) Then Exit For
                Thread.Sleep(10)
                If i = 4 Then Connected = False
            Next
        End If
    End Sub

    Friend Sub TcpDprntPoll()
        Try
            If stDisabled Then Exit Sub

            ' Reconnect at most every 30 s while down. The reset below makes the first retry after
            ' a later drop immediate.
            Static nextDprntConnectAttempt As DateTime = DateTime.MinValue
            PingCheck()
            If Connected = False Then
                If nextDprntConnectAttempt.AddSeconds(30) > Now Then Exit Sub
                nextDprntConnectAttempt = Now
                Try
                    Connected = True
                    ' Starts the 5-minute idle clock in TickleDprnt from this connect.
                    stDataLastReceived = Now
                Catch ex As Exception
                End Try
            End If
            If Connected = False Then Exit Sub

            nextDprntConnectAttempt = DateTime.MinValue
            TickleDprnt()
            Dim availBytes As Integer = stDprntConnection.Available
            Static tcpDataProcessTime As DateTime = DateTime.MinValue
            If stDprntConnection.Available > 0 Then
                Dim rxBytes(availBytes - 1) As Byte
                stDprntConnection.Client.Receive(rxBytes)
                Dim rxString As String = Encoding.ASCII.GetString(rxBytes)
                SyncLock stSimulDprnt
                    stDataString &= rxString
                    stDataLastReceived = Now
                End SyncLock
                tcpDataProcessTime = Now
            End If

            ' This timer moves only when bytes arrive. ProcessDprntData checks the quiet time
            ' again, so a block is handled only after cfgRxDelayMs (3000 ms) with no new bytes.
            If tcpDataProcessTime.AddSeconds(3) < Now Then ProcessDprntData()
        Catch ex As Exception
            'Very unlikely to occur, but just incase
        End Try
    End Sub

    Private Sub TickleDprnt()
        'Take no action to reset the DPRNT external holes if below 5 minutes, 
        ' but if above then must close the connection and reopen, as seems there's something in the CNC that will 
        ' timeout the socket and you'll never get to the diag output again until the CNC is power cycled if the socket
        ' isn't closed and reopened after leaving it open for extended periods of time.
        Static lastSpaceSent As DateTime = DateTime.MinValue
        If stDataLastReceived.AddMinutes(5) < Now Then
            Connected = False
            Try
                Connected = True
                stDataLastReceived = Now
                lastSpaceSent = Now
            Catch ex As Exception
            End Try
        End If

        'Send a space to the wire over the socket to tickle the external hole timeouts
        If lastSpaceSent.AddSeconds(15) <= Now Then
            Dim tickleString As String = " " 'when you take 30 seconds to pick just the right string to use...
            Dim tickleBytes() As Byte = Encoding.ASCII.GetBytes(tickleString)
            Try : stDprntConnection.Client.Send(tickleBytes)
            Catch ex As Exception : End Try
            ' Updated even if the send failed, so sends keep to a 15 s pace.
            lastSpaceSent = Now
        End If
    End Sub

    Private Sub ProcessDprntData()
        If stDataString Is Nothing Then stDataString = ""
        If stDataString.Length < 1 Then Exit Sub
        ' Wait for a quiet gap so a block that arrives over several polls is split and written as
        ' a whole. Example: last byte at 10:00:00 means processing starts no earlier than
        ' 10:00:03.
        If stDataLastReceived.AddMilliseconds(cfgRxDelayMs) > Now Then Exit Sub

        'Picked up TCP data, and it's been greater than cfgRxDelayMs since it was received, process it
        Dim receivedData As String
        SyncLock stSimulDprnt
            receivedData = stDataString
            stDataString = ""
        End SyncLock
        Try
            'Have received data on the TCP stream, now need to parse it into proper files.
            'crude but effective!, split all the data into lines based off CR, then parse through it

            'split data to array of lines by carriage return
            Dim splitSeparators() As String = {Chr(13) & Chr(10)}
            ' Use CRLF when any is present. Otherwise split on a lone CR or a lone LF.
            If Not receivedData.Contains(Chr(13) & Chr(10)) Then splitSeparators = {Chr(13), Chr(10)}
            Dim lineArray As String() = receivedData.Split(splitSeparators, StringSplitOptions.None)
            If lineArray Is Nothing Then Exit Sub

            'For each line, check to see if it contains Config.DprntAppendCommand, then if so see if there's 
            ' anything else on the line, if so and stAppendFile isn't nothing then replace "<CR><LF>" with 
            ' <CR><LF> on each line not containing Config.DprntAppendCommand until next line that contains Config.DprntAppendCommand.
            Dim outString As String = ""
            For i As Integer = 0 To lineArray.Length - 1
                If lineArray(i).Contains(Config.DprntAppendCommand) Then
                    ' The file name is the text after the first occurrence of the append command
                    ' on the line.
                    Dim newFile As String = lineArray(i).Substring(lineArray(i).IndexOf(Config.DprntAppendCommand) + Config.DprntAppendCommand.Length)
                    'if channel change on line containing append command, then write current data to current append file
                    If outString.Length > 0 And stAppendFile.Length > 0 Then
                        Try
                            My.Computer.FileSystem.WriteAllText(stAppendFile, outString, True, Encoding.ASCII)
                        Catch ex As Exception
                            Try : RaiseEvent DataToLog("Unable to write TCP DPRNT data: " & ex.Message) : Catch exx As Exception : End Try
                            ' After a failed write, lines are dropped until a later command names
                            ' a new file.
                            stAppendFile = ""
                        End Try
                    End If
                    outString = ""
                    ' A command with no name stops appending. The ElseIf below ignores lines until
                    ' another name is given.
                    If newFile.Trim = "" Then 'if no more line supplied, then clear appendfile and get ready to start new file
                        stAppendFile = "" : Continue For
                    End If
                    ' Strip up to the last backslash so only the final name is kept. Example:
                    ' "a\b\c.txt" becomes "c.txt".
                    While newFile.Contains("\")
                        newFile = newFile.Substring(1)
                    End While
                    newFile = newFile.Replace("/", "").Replace("*", "").Replace(":", "")
                    newFile = newFile.Replace(">", "").Replace("<", "").Replace("?", "")
                    newFile = newFile.Replace("|", "").Trim
                    If newFile.Length > 0 Then
                        ' Appended files always go into the first receive directory.
                        Dim targetMdncDir As String = Config.ReceiveDirectories(0)
                        If Not targetMdncDir.EndsWith("\") Then targetMdncDir &= "\"
                        stAppendFile = targetMdncDir & newFile
                    End If
                ElseIf stAppendFile.Length > 0 Then
                    'This is a regular line of data, if not last line of array, then add cr/lf, otherwise add if array entry is not just ""
                    If i < lineArray.Length - 1 Then
                        outString &= lineArray(i) & vbCrLf
                    Else
                        ' The last entry is the text after the final line break. Keep it only if
                        ' it is not blank.
                        If lineArray(i).Trim <> "" Then outString &= lineArray(i) & vbCrLf
                    End If
                End If
            Next

            If outString.Length > 0 And stAppendFile.Length > 0 Then
                Try
                    My.Computer.FileSystem.WriteAllText(stAppendFile, outString, True, Encoding.ASCII)
                Catch ex As Exception
                    Try : RaiseEvent DataToLog("Unable to write TCP DPRNT data: " & ex.Message) : Catch exx As Exception : End Try
                    stAppendFile = ""
                End Try
            End If

            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    Friend Event DataToLog(ByVal outString As String)
End Class
