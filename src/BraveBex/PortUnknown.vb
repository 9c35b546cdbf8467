''' <summary>
''' Implements a Port that reports the Unknown port type and performs no work. The constructor
''' passes its arguments unchanged to the base class, every overridden open, close, reset, reload
''' and queue-change method is empty, and Terminal returns False.
''' </summary>
Friend Class PortUnknown
    Inherits Port

    Public Sub New(ByVal inServerInfo As Main.ServerInfoStruct, ByVal inCncName As String, ByVal inConfigArray As String())
        MyBase.New(inServerInfo, inCncName, inConfigArray)
    End Sub

    Public Overrides Sub Close()
    End Sub

    Public Overrides Sub Open()
    End Sub

    Public Overrides Sub Reset()
    End Sub

    Public Overrides ReadOnly Property Type As EvdeVan.ConfigFunctions.PortTypes
        Get
            Return EvdeVan.ConfigFunctions.PortTypes.Unknown
        End Get
    End Property

    Public Overrides Sub ReloadConfig()
    End Sub

    Public Overrides Function Terminal() As Boolean
        Return False
    End Function


    Public Overrides Sub TerminalEnd()
    End Sub

    Protected Overrides Sub QueueChanged2()
    End Sub
End Class
