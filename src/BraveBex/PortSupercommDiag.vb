''' <summary>
''' Subclasses PortSupercomm so that its diagnostic hooks append each transmitted and received
''' chunk, plus barcode traffic, to four files named after the CNC in the configuration directory.
''' Each of the four streams puts a date-time stamp in front of a chunk at most once every 30
''' seconds. RxBytesAvailable reports the input buffer count of SCom1, or zero when SCom1 is
''' Nothing.
''' </summary>
Friend Class PortSupercommDiag : Inherits PortSupercomm
    Private stTxDiagPath As String = ""
    Private stRxDiagPath As String = ""
    Private stTxBarcodeDiagPath As String = ""
    Private stRxBarcodeDiagPath As String = ""

    Const cfgTimestampInterval As Integer = 30

    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray() As String)
        MyBase.New(inServerInfo, inCncName, inConfigArray)

        Dim cp As String = ServerInfo.ConfigPath
        ' The trailing backslash makes the appended file names land inside the configuration
        ' directory rather than extending its last folder name.
        If Not cp.EndsWith("\") Then cp &= "\"
        stTxDiagPath = cp & Config.Name & ".FWDNCDiagOutputTX"
        stRxDiagPath = cp & Config.Name & ".FWDNCDiagOutputRX"
        stTxBarcodeDiagPath = cp & Config.Name & ".FWDNCDiagOutputTXBarcode"
        stRxBarcodeDiagPath = cp & Config.Name & ".FWDNCDiagOutputRXBarcode"
    End Sub

    Protected Overrides Sub TxDiag(inData As String)
        ' A Static local belongs to this method alone, so each stream keeps its own stamp clock,
        ' and starting at MinValue makes the first call always stamped.
        Static lastTimestamp As DateTime = DateTime.MinValue
        Try
            ' Example: stamped at 10:00:00, a call at 10:00:20 writes raw data, while one at
            ' 10:00:31 gets a new stamp.
            If lastTimestamp.AddSeconds(cfgTimestampInterval) < Now Then
                inData = "<<" & Now.ToString("yyyy-MM-dd HH:mm:ss") & ">>" & inData
                lastTimestamp = Now
            End If
            ' The write appends, and any failure is swallowed so a diagnostic write cannot break
            ' communications.
            My.Computer.FileSystem.WriteAllText(stTxDiagPath, inData, True)
        Catch ex As Exception
        End Try
    End Sub
    Protected Overrides Sub RxDiag(inData As String)
        Static lastTimestamp As DateTime = DateTime.MinValue
        Try
            If lastTimestamp.AddSeconds(cfgTimestampInterval) < Now Then
                inData = "<<" & Now.ToString("yyyy-MM-dd HH:mm:ss") & ">>" & inData
                lastTimestamp = Now
            End If
            My.Computer.FileSystem.WriteAllText(stRxDiagPath, inData, True)
        Catch ex As Exception
        End Try
    End Sub
    Protected Overrides Sub TxDiagBarcode(inData As String)
        Static lastTimestamp As DateTime = DateTime.MinValue
        Try
            If lastTimestamp.AddSeconds(cfgTimestampInterval) < Now Then
                inData = "<<" & Now.ToString("yyyy-MM-dd HH:mm:ss") & ">>" & inData
                lastTimestamp = Now
            End If
            My.Computer.FileSystem.WriteAllText(stTxBarcodeDiagPath, inData, True)
        Catch ex As Exception
        End Try
    End Sub
    Protected Overrides Sub RxDiagBarcode(inData As String)
        Static lastTimestamp As DateTime = DateTime.MinValue
        Try
            If lastTimestamp.AddSeconds(cfgTimestampInterval) < Now Then
                inData = "<<" & Now.ToString("yyyy-MM-dd HH:mm:ss") & ">>" & inData
                lastTimestamp = Now
            End If
            My.Computer.FileSystem.WriteAllText(stRxBarcodeDiagPath, inData, True)
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides ReadOnly Property RxBytesAvailable As Integer
        Get
            ' Returns zero while SCom1 has not been created yet.
            If SCom1 Is Nothing Then Return 0
            Return SCom1.InBufferCount
        End Get
    End Property
End Class
