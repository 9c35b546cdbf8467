Imports System.Web.SessionState
Imports EvdeVan

Public Class Global_asax
    Inherits System.Web.HttpApplication


    ''' <summary>
    ''' The one Connection, also stored in application state under "DNC" so pages can reach it
    ''' without this instance.
    ''' </summary>
    Public DNC As Connection

    Public Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started

        DncInit()
    End Sub

    Public Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' Every folder key starts as an empty string rather than missing, so pages can read
            ' them before the user has browsed.
            Session.Add("LastFolderCnc", "")
            Session.Add("LastFolderSubPath", "")
            Session.Add("LastFolderRootPath", "")
        Catch ex As Exception

        End Try

        ' Fires when the session is started

    End Sub

    ''' <summary>
    ''' wraps establishing a connection. can be called even if the condition has already been established, in which case it does nothing
    ''' </summary>
    Friend Sub DncInit()

        Try

            ' The Connection is built only once; later calls reuse it and only reconnect.
            If DNC Is Nothing Then

                DNC = New Connection(My.Settings.Server_Shared, Nothing, Nothing, False)
                Application.Add("DNC", DNC)

            End If

            ' Any failure here is swallowed, so DNC can stay unconnected; IsConnected is the only
            ' sign of that.
            If DNC.IsConnected = False Then

                ' The share must be mapped before connecting, since the shared server path may lie
                ' on it.
                AssertUNC()
                DNC.Connect("YOUR_DNC_PASSWORD")

            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub AssertUNC()

        Try

            ' The share is mapped only when all three remote settings are set; otherwise it is
            ' skipped silently.
            If My.Settings.RemoteURL = "" Or My.Settings.RemoteUser = "" Or My.Settings.RemotePassword = "" Then Exit Sub

            ' Each value is wrapped in double quotes below, so an embedded quote would split the
            ' net.exe arguments; such values skip the mapping.
            If InStr(My.Settings.RemoteURL, """") > 0 Or InStr(My.Settings.RemoteUser, """") > 0 Or InStr(My.Settings.RemotePassword, """") > 0 Then Exit Sub

            Dim psi As New ProcessStartInfo("net.exe")
            psi.WindowStyle = ProcessWindowStyle.Hidden
            psi.Arguments = "use" & " " & """" & My.Settings.RemoteURL & """" & " " & "/user:" & """" & My.Settings.RemoteUser & """" & " " & """" & My.Settings.RemotePassword & """"
            Using p As Process = Process.Start(psi)
                ' Blocks until net.exe exits, so the mapping is finished before Connect runs.
                p.WaitForExit()
            End Using

        Catch ex As Exception

        End Try

    End Sub

    Public Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request
    End Sub

    Public Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the user
    End Sub

    Public Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs
    End Sub

    Public Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends
    End Sub

    Public Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends
        Try
            ' If the connection in application state was never created, the Catch absorbs the resulting null reference.
            CType(Application("DNC"), Connection).Disconnect()
        Catch ex As Exception

        End Try
    End Sub

End Class
