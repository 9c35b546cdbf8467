' Two idle routines transmit a keepalive, XON or a configured string, only while no received bytes
' are waiting, each throttled by its own timestamp.
Option Explicit On
Option Strict On

Partial Friend MustInherit Class PortRS232Common : Inherits Port

	Private Sub WorkSubIdleSendXonEvery2()
		If Config.SendXonEvery2Sec = False Then Exit Sub
		If RxBytesAvailable > 0 Then Exit Sub
		' Static keeps the last send time across calls, per instance, and MinValue makes the first
		' eligible call send at once.
		Static LastTx As DateTime = DateTime.MinValue
		If LastTx.AddSeconds(2) < Now Then
			TxData(ChrW(Port.XON))
			LastTx = Now
		End If
	End Sub
	'================================================================
	Private Sub WorkSubIdleSendRtsString()
		Dim iInterval As Integer = Config.RtsSendInterval
		If iInterval < 1 Then Exit Sub
		Dim sRtsString As String = Config.RtsString
		If sRtsString Is Nothing OrElse sRtsString.Length < 1 Then Exit Sub
		If RxBytesAvailable > 0 Then Exit Sub
		Static LastTx As DateTime = DateTime.MinValue
		' With an interval of 5, a send happens once LastTx is more than 5 seconds old.
		If LastTx.AddSeconds(iInterval) < Now Then
			TxData(sRtsString)
			LastTx = Now
		End If
	End Sub

End Class
