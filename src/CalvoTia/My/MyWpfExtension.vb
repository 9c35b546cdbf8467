Namespace My
    ''' <summary>
    ''' My.Application is the running WPF application (its Info is in Application.xaml.vb);
    ''' My.Computer is the Visual Basic computer object.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MyWpfExtension
        Private ReadOnly s_Computer As New Global.Microsoft.VisualBasic.Devices.Computer

        Friend ReadOnly Property Application() As Global.CalvoTia.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.CalvoTia.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer
            End Get
        End Property
    End Module
End Namespace
