''' <summary>
''' The server-wide settings of a configuration folder: every machine configuration in it
''' (Ports) and the mail settings, read from "System.FWDNCSystemConfig" there. That file holds one
''' Name=Value line per setting (SmtpServer, SmtpTcpPort, SmtpReturnAddress, SmtpUser,
''' SmtpPassword, SmtpUseEncryption); a missing file or line leaves the default.
''' </summary>
Public Class SystemConfig
    ''' <summary>
    ''' This starts as an empty array, so Ports returns an empty array rather than Nothing when the
    ''' folder does not exist.
    ''' </summary>
    Private cfgPorts As ConfigFunctions() = New ConfigFunctions() {}
    ''' <summary>
    ''' Keys are case-insensitive, so a line reading "smtpserver=x" is found by SmtpServer.
    ''' </summary>
    Private cfgValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal inConfigFolder As String)
        ' The separator is appended so that the concatenated file names below fall inside the
        ' folder, turning "C:\Cfg" into "C:\Cfg\".
        If Not inConfigFolder.EndsWith("\") Then inConfigFolder = inConfigFolder + "\"
        If My.Computer.FileSystem.DirectoryExists(inConfigFolder) Then
            ' Files are sorted by full path, and all of them share this folder, so Ports is in
            ' file-name order.
            cfgPorts = (From tempFile As String In IO.Directory.GetFiles(inConfigFolder, "*.FWDNCConfig")
                        Order By tempFile
                        Select New ConfigFunctions(inConfigFolder, IO.Path.GetFileNameWithoutExtension(tempFile))).ToArray
        End If
        If My.Computer.FileSystem.FileExists(inConfigFolder & "System.FWDNCSystemConfig") Then
            For Each tempLine As String In IO.File.ReadAllLines(inConfigFolder & "System.FWDNCSystemConfig")
                ' Each line is split at its first '=', so "SmtpPassword = a=b" yields the value
                ' "a=b". Lines without '=' are skipped, and a later duplicate key overwrites an
                ' earlier one.
                If tempLine.Contains("=") Then cfgValues(tempLine.Substring(0, tempLine.IndexOf("=")).Trim) = tempLine.Substring(tempLine.IndexOf("=") + 1).Trim
            Next
        End If
    End Sub

    Public ReadOnly Property Ports As ConfigFunctions()
        Get
            Return cfgPorts
        End Get
    End Property

    Private Function Value(ByVal inName As String, ByVal inDefault As String) As String
        If cfgValues.ContainsKey(inName) Then Return cfgValues(inName)
        Return inDefault
    End Function

    Public ReadOnly Property SmtpServer As String
        Get
            Return Value("SmtpServer", "")
        End Get
    End Property
    Public ReadOnly Property SmtpTcpPort As Integer
        Get
            Dim tempPort As Integer
            ' A missing or non-numeric value yields 25.
            If Integer.TryParse(Value("SmtpTcpPort", "25"), tempPort) Then Return tempPort
            Return 25
        End Get
    End Property
    Public ReadOnly Property SmtpReturnAddress As String
        Get
            Return Value("SmtpReturnAddress", "")
        End Get
    End Property
    Public ReadOnly Property SmtpUser As String
        Get
            Return Value("SmtpUser", "")
        End Get
    End Property
    Public ReadOnly Property SmtpPassword As String
        Get
            Return Value("SmtpPassword", "")
        End Get
    End Property
    Public ReadOnly Property SmtpUseEncryption As Boolean
        Get
            ' Only "true", in any letter case, gives True. Values such as "1" or "yes" give False.
            Return Value("SmtpUseEncryption", "").ToUpper = "TRUE"
        End Get
    End Property
End Class
