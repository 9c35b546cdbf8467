Imports System.Windows
Imports Microsoft.Win32

''' <summary>
''' Interaction logic for Application.xaml
''' </summary>
Partial Public Class Application
  Inherits System.Windows.Application

  Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup

    Try

      Dim TempS As String = ""

      ' GetValue returns Nothing when the key is missing, so ToString throws and TempS stays
      ' empty; a missing key and an empty value both lead to a new identifier below.
      Try
        '' load registry entry for this computer
        TempS = My.Computer.Registry.GetValue( _
          "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\{C716B811-9797-2E26-1121-366C1FC81C78}", _
          "Sequence", "").ToString
      Catch ex As Exception

      End Try
      If TempS = "" Then
        Try
          '' no value applied, try to set one
          Dim NewSeq As String = System.Guid.NewGuid.ToString
          ' Writing under HKLM needs administrator rights; a failure is swallowed and startup goes
          ' on without an identifier.
          My.Computer.Registry.SetValue( _
            "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\{C716B811-9797-2E26-1121-366C1FC81C78}", _
            "Sequence", NewSeq, RegistryValueKind.String)
          '' now load it
          TempS = NewSeq
        Catch ex As Exception

        End Try
      Else
        '' value is present
      End If
    Catch ex As Exception

    End Try


    ' Runs after the identifier step, so -initonly still records the identifier before End stops
    ' the process. The match is case-sensitive.
    Try
      '' check command line for "-initonly" switch. if found, start and end immediately
      If e.Args Is Nothing Then Exit Try
      For LoopIndex = 0 To e.Args.Length - 1
        Try
          If e.Args(LoopIndex).ToString.Trim = "-initonly" Then
            End
          End If
        Catch ex As Exception

        End Try
      Next LoopIndex
    Catch ex As Exception

    End Try

  End Sub

  <Global.System.Diagnostics.DebuggerHidden()> _
  Friend ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
    Get
      Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Global.System.Reflection.Assembly.GetExecutingAssembly())
    End Get
  End Property
End Class
