''' <summary>
''' The client side of the server's message protocol. Clients and the server share only the
''' SHARED folder: a client drops a message file in MESSAGES and the server answers with files
''' there. REQUEST-&lt;id&gt;.FWDNCCTS asks for a slot and REPLY-&lt;id&gt;.2FWDNCSTC answers with the id
''' or LICENSE-EXCEEDED; later messages go in &lt;id&gt;.FWDNCCTS, fields separated by Chr(255).
''' </summary>
Public Class Connection
    Public Shared ReadOnly Property Version As String
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString.Trim
        End Get
    End Property

    ''' <summary>The server keeps the web client's slot under this id.</summary>
    Private Const WebClientID As Integer = 99999999
    ' One generator for all connections: two made in the same clock tick get different ids.
    Private Shared ReadOnly IdGenerator As New Random

    Private cfgSharedFolder As String
    Private cfgMessagesFolder As String
    Private cfgDncUser As String
    Private cfgWindowsUser As String
    Private cfgID As Integer
    Private stConnected As Boolean = False
    Private stPorts As New Dictionary(Of String, PortFunctions)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly stSendSL As New Object
    ' The server frees a slot that has been silent for 70 seconds.
    Private WithEvents PingTimer As New System.Timers.Timer(30000)

    ''' <summary>
    ''' inSharedFolder is the server's SHARED folder. The users are sent with the request (Nothing
    ''' sends none). A desktop client takes an id of its own and one of the licensed client slots;
    ''' otherwise it is the web client and takes the web client's id and slot.
    ''' </summary>
    Public Sub New(ByVal inSharedFolder As String, ByVal inDncUser As String, ByVal inWindowsUser As String, ByVal inDesktopClient As Boolean)
        If Not inSharedFolder.EndsWith("\") Then inSharedFolder &= "\"
        inSharedFolder = IO.Path.GetFullPath(inSharedFolder)
        cfgSharedFolder = inSharedFolder
        cfgMessagesFolder = inSharedFolder & "MESSAGES\"
        cfgDncUser = If(inDncUser, "")
        cfgWindowsUser = If(inWindowsUser, Environment.UserName)
        SyncLock IdGenerator
            cfgID = If(inDesktopClient, IdGenerator.Next(1, WebClientID), WebClientID)
        End SyncLock
    End Sub

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return stConnected
        End Get
    End Property

    Public ReadOnly Property ID As Integer
        Get
            Return cfgID
        End Get
    End Property

    ''' <summary>
    ''' Asks the server for a slot and waits up to 15 seconds for its reply. False when the
    ''' server refused (LICENSE-EXCEEDED) or did not answer. The server checks no password.
    ''' </summary>
    Public Function Connect(ByVal inPassword As String) As Boolean
        Dim request As String = cfgMessagesFolder & "REQUEST-" & cfgID.ToString & ".FWDNCCTS"
        Dim reply As String = cfgMessagesFolder & "REPLY-" & cfgID.ToString & ".2FWDNCSTC"
        Try
            If My.Computer.FileSystem.FileExists(reply) Then My.Computer.FileSystem.DeleteFile(reply)
            My.Computer.FileSystem.WriteAllText(request, "CLIENTPC=" & Environment.MachineName & vbCrLf & "WINUSER=" & cfgWindowsUser & vbCrLf & "DNCUSER=" & cfgDncUser & vbCrLf, False, System.Text.Encoding.ASCII)
            Dim answer As String = WaitForFile(reply, 15000)
            If answer Is Nothing And My.Computer.FileSystem.FileExists(request) Then My.Computer.FileSystem.DeleteFile(request)
            stConnected = (answer IsNot Nothing AndAlso answer.Trim = cfgID.ToString)
        Catch ex As Exception
            stConnected = False
        End Try
        PingTimer.Enabled = stConnected
        Return stConnected
    End Function

    Public Sub Disconnect()
        PingTimer.Enabled = False
        If stConnected Then Send("DISCONNECT")
        stConnected = False
    End Sub

    ''' <summary>
    ''' One PortFunctions for each machine configuration in SHARED\CONFIGURATIONS, by name. Its
    ''' commands and configuration reloads reach the server through this connection; its Status
    ''' reads the status file the server writes.
    ''' </summary>
    Public ReadOnly Property Ports As PortFunctions()
        Get
            SyncLock stPorts
                Dim names As New List(Of String)
                If My.Computer.FileSystem.DirectoryExists(cfgSharedFolder & "CONFIGURATIONS") Then
                    For Each configFile As String In My.Computer.FileSystem.GetFiles(cfgSharedFolder & "CONFIGURATIONS", FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCConfig")
                        names.Add(configFile.Substring(configFile.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1).Replace(".FWDNCConfig", ""))
                    Next
                End If
                For Each name As String In stPorts.Keys.Except(names, StringComparer.OrdinalIgnoreCase).ToList
                    stPorts.Remove(name)
                Next
                For Each name As String In names
                    If Not stPorts.ContainsKey(name) Then
                        Dim port As New PortFunctions(name, cfgSharedFolder)
                        AddHandler port.SendCommand, Sub(cnc, command) SendCommands(cnc, New String() {command})
                        AddHandler port.SendCommands, AddressOf SendCommands
                        AddHandler port.ReloadConfiguration, Sub(cnc) Send("RELOADPORT" & Chr(255) & cnc)
                        stPorts.Add(name, port)
                    End If
                Next
                Return stPorts.Values.OrderBy(Function(p) p.Config.Name, StringComparer.OrdinalIgnoreCase).ToArray
            End SyncLock
        End Get
    End Property

    ''' <summary>Removes the machine's configuration and has the server halt its port.</summary>
    Public Sub DeletePort(ByVal inCncName As String)
        Send("DELETEPORT" & Chr(255) & inCncName)
        Dim configFile As String = cfgSharedFolder & "CONFIGURATIONS\" & inCncName & ".FWDNCConfig"
        If My.Computer.FileSystem.FileExists(configFile) Then My.Computer.FileSystem.DeleteFile(configFile)
    End Sub

    ''' <summary>
    ''' The names in a folder on the server ("&lt;name&gt;" for a folder); Nothing when the server does
    ''' not answer within 15 seconds.
    ''' </summary>
    Public Function ReadDirectory(ByVal inFolder As String) As String()
        Dim answerFile As String = cfgMessagesFolder & cfgID.ToString & ".FWDNCDirectory"
        If My.Computer.FileSystem.FileExists(answerFile) Then My.Computer.FileSystem.DeleteFile(answerFile)
        Send("READDIRECTORY" & Chr(255) & inFolder)
        Dim answer As String = WaitForFile(answerFile, 15000)
        If answer Is Nothing Then Return Nothing
        If answer.Trim = "EMPTY" Then Return New String() {}
        Return answer.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Has the server's host rebuild the server.</summary>
    Public Sub MasterRestart()
        Send("MASTERRESTART")
    End Sub

    Private Sub SendCommands(ByVal inCncName As String, ByVal inCommands As String())
        Send("COMMANDFOR-" & inCncName & Chr(255) & String.Join(vbCrLf, inCommands))
    End Sub

    Private Sub PingTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles PingTimer.Elapsed
        Send("PING")
    End Sub

    ''' <summary>
    ''' A client has one message file, so a message waits (up to 10 seconds) until the server has
    ''' taken the one before.
    ''' </summary>
    Private Sub Send(ByVal inMessage As String)
        If Not stConnected Then Exit Sub
        SyncLock stSendSL
            Dim messageFile As String = cfgMessagesFolder & cfgID.ToString & ".FWDNCCTS"
            Dim until As Date = Now.AddSeconds(10)
            Do While My.Computer.FileSystem.FileExists(messageFile) And Now < until
                Threading.Thread.Sleep(50)
            Loop
            Try
                My.Computer.FileSystem.WriteAllText(messageFile, inMessage, False)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>Reads and deletes the file once it appears; Nothing after inTimeout ms.</summary>
    Private Function WaitForFile(ByVal inPath As String, ByVal inTimeout As Integer) As String
        Dim until As Date = Now.AddMilliseconds(inTimeout)
        Do While Now < until
            If My.Computer.FileSystem.FileExists(inPath) Then
                Try
                    Threading.Thread.Sleep(50)
                    Dim content As String = My.Computer.FileSystem.ReadAllText(inPath)
                    My.Computer.FileSystem.DeleteFile(inPath)
                    Return content
                Catch ex As Exception
                End Try
            End If
            Threading.Thread.Sleep(50)
        Loop
        Return Nothing
    End Function
End Class
