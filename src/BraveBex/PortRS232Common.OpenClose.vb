' Runs the open and close steps of the port's state machine: each WorkSub handler does one step
' for the current state, reads the pending internalStateCommand and sets CurrentState. Closed
' waits for an OpenPort command. Opening checks the license and calls InternalOpen. A failed open
' goes to Closed_Retrying or Closed, and Closing shuts the port and returns to Closed. Idle
' handlers sleep one second so the calling loop does not spin.
Imports System.Threading
Imports EvdeVan

Partial Class PortRS232Common
  Inherits Port

  ' *********************************************************************************************************************************************
  ' Port Communication
  ' *********************************************************************************************************************************************

  Private Sub WorkSubClosed()
    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Disconnected)
    HaasLog("WORKSUBCLOSED")
    If internalStateCommand = StateCommandTypes.OpenPort Then
      CurrentState = PortStates.Opening
    Else
      ' Any other pending command is dropped here so it cannot act later in another state.
      Select Case internalStateCommand
        Case StateCommandTypes.None
        Case Else
          internalStateCommand = StateCommandTypes.None
      End Select
      Thread.Sleep(1000)
    End If
  End Sub

  Private Sub WorkSubOpening()
    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Disconnected)
    HaasLog("WORKSUBOPENING")
    ' Is the port enabled in the license
    If Not stPortEnabled Then
      CurrentState = PortStates.Unlicensed
      internalStateCommand = StateCommandTypes.ClosePort
    ElseIf InternalOpen() Then
      ' Success, nothing to wait here
    Else
      ' Open failed
      If Config.RetryOpenPortInterval > 0 Then
        CurrentState = PortStates.Closed_Retrying
      Else
        CurrentState = PortStates.Closed
      End If
      ' A ClosePort command pending during a failed open overrides the Closed or Closed_Retrying
      ' state just set, so the port still passes through Closing.
      If internalStateCommand = StateCommandTypes.ClosePort Then
        CurrentState = PortStates.Closing
      Else
        internalStateCommand = StateCommandTypes.None
      End If
    End If
  End Sub

  Private Function InternalOpen() As Boolean
    Try
      ' Quickly ping device (if defined) to avoid long port open delays (when trying to open a modem without connectivity)
      If Config.IpAddress.Trim <> "" Then
        Try
          ' Up to three pings of 750 ms each are sent, and the open is abandoned only if all of
          ' them fail, so an unreachable device costs at most about 2.25 seconds.
          If Not My.Computer.Network.Ping(Config.IpAddress.Trim, 750) AndAlso
              Not My.Computer.Network.Ping(Config.IpAddress.Trim, 750) AndAlso
              Not My.Computer.Network.Ping(Config.IpAddress.Trim, 750) Then
            Return False
          End If
        Catch ex As Exception
          Return False
        End Try
      End If
      PortOpen()
      If IsOpen Then
        CurrentState = PortStates.Idle
        AddLogEntry("Port Opened")
        ' Only the first matching branch logs, so monitoring configured without a server reports
        ' only the missing server even when the license is also absent.
        If Config.MonitoringType <> ConfigFunctions.MonitoringTypes.Disabled And Main.cfgMonitoringServer = "" Then
          AddLogEntry("Monitoring configured but server address is not configured")
        ElseIf Config.MonitoringType <> ConfigFunctions.MonitoringTypes.Disabled And Not stPortMonitoringEnabled Then
          AddLogEntry("Monitoring configured but lacking license")
        ElseIf stPortMonitoringEnabled And Config.MonitoringType = ConfigFunctions.MonitoringTypes.Disabled Then
          AddLogEntry("Monitoring licensed but not configured")
        ElseIf Config.MonitoringType <> ConfigFunctions.MonitoringTypes.Disabled Then
          AddLogEntry("Monitoring configured and enabled. Reporting to server """ & Main.cfgMonitoringServer & """ under name """ & Config.MonitoringMachineName & """")
        End If
        Return True
      End If
    Catch ex As Exception
      AddLogEntry("Port open error: " & ex.Message)
      ' The port already opened and was set Idle before the error, so report it as open.
      If CurrentState = PortStates.Idle Then Return True
    End Try
    Return False
  End Function

  Private Sub WorkSubClosing()
    AddLogEntry("Port Closed")
    Try
      ' Close errors are ignored so the state always reaches Closed.
      PortClose()
    Catch ex As Exception

    End Try
    CurrentState = PortStates.Closed
  End Sub

  Private Sub WorkSubClosedRetrying()
    MonitoringSetStatus(AlviNixAPI.RTCncStatusCode.Disconnected)
    HaasLog("WORKSUBCLOSEDRETRYING")
    ' Static keeps the last attempt time between calls; starting at midnight of the minimum date
    ' makes the first retry due at once.
    Static ct As DateTime = #12:00:00 AM#
    If internalStateCommand = StateCommandTypes.ClosePort Then
      CurrentState = PortStates.Closed
    Else
      If internalStateCommand = StateCommandTypes.OpenPort Then
        ' Resetting the timer makes the interval check below pass, so an explicit open retries
        ' immediately.
        ct = #12:00:00 AM#
      Else
        Select Case internalStateCommand
          Case StateCommandTypes.None
          Case Else
            internalStateCommand = StateCommandTypes.None
        End Select
      End If
      If Config.RetryOpenPortInterval <= 0 Then
        CurrentState = PortStates.Closed
      ElseIf ct.AddMinutes(Config.RetryOpenPortInterval) < Now Then
        CurrentState = PortStates.Opening
        ct = Now
      Else
        Thread.Sleep(1000)
      End If
    End If
  End Sub

End Class
