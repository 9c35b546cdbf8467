''' <summary>
''' The client side of the server's message protocol. So far it only reports the version of
''' this library.
''' </summary>
Public Class Connection
    Public Shared ReadOnly Property Version As String
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString.Trim
        End Get
    End Property
End Class
