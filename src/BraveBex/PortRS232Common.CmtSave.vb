Imports EvdeVan

Partial Friend MustInherit Class PortRS232Common
	Inherits Port

	''' <summary>
	''' Names the file from the first chapter according to Config.CmtNameSource, then adds the
	''' prefix, suffix and extension and resolves name clashes. A timed-out receive is still saved;
	''' it is only logged first.
	''' </summary>
	Private Sub WorkSubReceivingCMTSave(ByRef inCmtFile As String, ByVal inComplete As Boolean)
		If inComplete = False Then AddLogEntry("CMT file receive timeout")
		Dim mFilename As String = ""
		Try
			Dim tempCmt As CmtParse.CmtFileInfo = CmtParse.Decode(inCmtFile)

			' Chapters(0) is only read in the branches below, which run only when at least one
			' chapter exists.
			If (tempCmt.ChapterCount < 1) Or (Config.CmtNameSource = ConfigFunctions.CmtNameTypes.Date_and_Time) Then
				' No programs => save as date
				mFilename = Now.ToString("yyyy-MM-dd HH_mm_ss")
			ElseIf Config.CmtNameSource = ConfigFunctions.CmtNameTypes.Program_Comment Then
				' Save as program comment
				If tempCmt.Chapters(0).ProgramTitle Is Nothing Then
					' "####0000" pads to at least four digits, e.g. 12 gives "0012" and 123456
					' stays "123456".
					tempCmt.Chapters(0).ProgramTitle = tempCmt.Chapters(0).ProgramNumber.ToString("####0000").Trim
				ElseIf tempCmt.Chapters(0).ProgramTitle.Length < 1 Then
					tempCmt.Chapters(0).ProgramTitle = tempCmt.Chapters(0).ProgramNumber.ToString("####0000").Trim
				End If
				mFilename = tempCmt.Chapters(0).ProgramTitle
			Else
				Select Case tempCmt.Chapters(0).ChapterType
					Case CmtParse.CmtFileInfo.CmtChapterInfo.CmtChapterTypes.EIA_Program, CmtParse.CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Mazatrol_Program
						If tempCmt.Chapters(0).ProgramNumber > 0 Then
							mFilename = tempCmt.Chapters(0).ProgramNumber.ToString("####0000").Trim
						Else
							mFilename = Now.ToString("yyyy-MM-dd HH_mm_ss")
						End If

					Case CmtParse.CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Unknown
						mFilename = Now.ToString("yyyy-MM-dd HH_mm_ss")
					Case Else
						mFilename = tempCmt.Chapters(0).ProgramTitle
				End Select
			End If

			mFilename = Config.CmtFilePrefix & mFilename & Config.CmtFileSuffix
			' An extension of "NC" becomes ".NC", while ".NC" is used as it is.
			If Config.CmtFileExtension.Contains(".") = False Then
				mFilename = mFilename & "." & Config.CmtFileExtension
			Else
				mFilename = mFilename & Config.CmtFileExtension
			End If

			' The filename is passed ByRef and comes back as the full destination path, so the
			' write below goes to that path.
			WorkSubReceivingCMTValidateFilename(Config.ReceiveDirectories(0), mFilename)

			' Try to save CMT File
			Try
				My.Computer.FileSystem.WriteAllText(mFilename, inCmtFile, False, System.Text.Encoding.ASCII)
				RaiseRxEvent(mFilename)
				AddLogEntry("Receiving CMT file: " & mFilename)
			Catch ex As Exception
				Try
					' Destination directory may have permission problem => try to save to temp directory
					Dim mTempFile As String = My.Computer.FileSystem.GetTempFileName()
					My.Computer.FileSystem.WriteAllText(mTempFile, inCmtFile, False, System.Text.Encoding.ASCII)
					RaiseRxEvent(mTempFile)
					AddLogEntry("Receiving CMT file (temp location due to permission problem): " & mFilename)
				Catch ex2 As Exception
					AddLogEntry("Unable to save CMT file: " & mFilename & " - please check your permissions to this folder and your temp folder")
				End Try
			End Try

		Catch ex As Exception
			AddLogEntry("Unable to save CMT file due to processing error: " & ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Replaces outFileName with a full path inside inPath, applying the configured rule when the
	''' file already exists.
	''' </summary>
	Private Sub WorkSubReceivingCMTValidateFilename(ByVal inPath As String, ByRef outFileName As String)
		Dim mPath As String = ""
		If inPath.EndsWith("\") Then mPath = inPath Else mPath = inPath & "\"
		Dim mFilename As String = outFileName
		Dim mExt As String = ""

		' Remove illegal characters
		mFilename = mFilename.Replace("/", "").Replace("*", "").Replace("?", "").Replace("""", "").Replace("<", "").Replace(">", "").Replace("|", "")

		' Replace : with | if it is at the 2nd letter
		If CStr(mFilename.Chars(1)) = ":" Then mFilename = CStr(mFilename.Chars(0)) & "|" & mFilename.Substring(2)

		' Remove :
		mFilename = mFilename.Replace(":", "").Replace("|", ":")

		' Strip out any subfolders from the filename
		Do While mFilename.Contains("\")
			' Characters move into the path one at a time until no backslash is left, so
			' everything up to the last backslash becomes a subfolder. With base "C:\R\",
			' "OUT\P1.NC" gives path "C:\R\OUT\" and name "P1.NC".
			mPath = mPath & CStr(mFilename.Chars(0))
			If mFilename.Length > 1 Then
				' Strip off subfolder from the filename
				mFilename = mFilename.Substring(1)
			Else
				' If displays, then we'll use the root directory for both path and filename
				mPath = Config.ReceiveDirectories(0)
				mFilename = Config.DefaultFilename
			End If
		Loop

		' Keep the destination inside the receive directory
		Dim mBase As String = ""
		If inPath.EndsWith("\") Then mBase = inPath Else mBase = inPath & "\"
		' Runs after the subfolders are moved into the path, so a path that resolves outside the
		' base falls back to the base folder and the default name.
		If IsInsideFolder(mBase, mPath & mFilename) = False Then
			mPath = mBase
			mFilename = Config.DefaultFilename
		End If

		' Extract the file extension (filename after the very last . or the last part of the filename if there is no .)
		Do While mFilename.Contains(".") And (mExt.Contains(".") = False)
			' Characters move from the end until the moved part holds a ".". "A.B.C" gives name
			' "A.B" and extension ".C"; a name without "." keeps an empty extension.
			mExt = mFilename.Substring(mFilename.Length - 1) & mExt
			mFilename = mFilename.Substring(0, mFilename.Length - 1)
		Loop

		' Set a default filename if none
		If mFilename = "" Then mFilename = Config.DefaultFilename

		' Name conflict manager...does the file already exist?
		If My.Computer.FileSystem.FileExists(mPath & mFilename & mExt) = False Then
			' No, we're good
			outFileName = mPath & mFilename & mExt
		Else
			' File exists, what do we do now...follow the rules...
			If Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.None Then
				' Do nothing, just overwrite the file
				outFileName = mPath & mFilename & mExt
			ElseIf Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.BAK Then
				' We will just add the extension ".BAK" to the filename
				If My.Computer.FileSystem.FileExists(mPath & mFilename & ".BAK") Then My.Computer.FileSystem.DeleteFile(mPath & mFilename & ".BAK")
				' RenameFile takes only the new name, not a path. Any older .BAK is deleted first
				' because the rename fails if the target exists.
				My.Computer.FileSystem.RenameFile(mPath & mFilename & mExt, mFilename & ".BAK")
				outFileName = mPath & mFilename & mExt
			Else
				' Rename or unique...find out how many versions there currently are starting at 1
				Dim mRevCount As Integer = 1
				' Stops at the first unused revision number, e.g. when REV 1 and REV 2 exist the
				' count is 3.
				Do While My.Computer.FileSystem.FileExists(mPath & mFilename & "(REV " & mRevCount.ToString.Trim & ")" & mExt)
					mRevCount += 1
				Loop

				If Config.AutoRenameType = ConfigFunctions.AutoRenameTypes.Decreasing_REV Then
					' Files will all be renamed...increasing revision number by 1
					Do While mRevCount > 1
						My.Computer.FileSystem.RenameFile(mPath & mFilename & "(REV " & (mRevCount - 1).ToString.Trim & ")" & mExt, mFilename & "(REV " & mRevCount.ToString.Trim & ")" & mExt)
						mRevCount -= 1
					Loop
					My.Computer.FileSystem.RenameFile(mPath & mFilename & mExt, mFilename & "(REV 1)" & mExt)
					' Save outFile location
					mFilename = mPath & mFilename & mExt
				Else
					' Files are already in place...
					' Create name of file to save
					mFilename = mPath & mFilename & "(REV " & mRevCount.ToString.Trim & ")" & mExt
				End If
				' Save outFile name
				outFileName = mFilename
			End If
		End If
	End Sub

	''' <summary>
	''' A separator is added so that "C:\R" does not match "C:\RX\...". The match ignores case, and
	''' any path error counts as outside.
	''' </summary>
	Private Function IsInsideFolder(ByVal inBase As String, ByVal inPath As String) As Boolean
		Try
			Dim mFullBase As String = System.IO.Path.GetFullPath(inBase)
			If mFullBase.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then mFullBase &= System.IO.Path.DirectorySeparatorChar
			Return System.IO.Path.GetFullPath(inPath).StartsWith(mFullBase, StringComparison.OrdinalIgnoreCase)
		Catch ex As Exception
			Return False
		End Try
	End Function

	Private Sub WorkSubTerminal()
		' The terminal is relayed through these two files in ServerInfo.MessagePath, named after
		' Config.Name.
		Dim mTxFile As String = ServerInfo.MessagePath & Config.Name & ".FWDNCTxTerminal"
		Dim mRxFile As String = ServerInfo.MessagePath & Config.Name & ".FWDNCRxTerminal"

		If internalStateCommand = StateCommandTypes.Reset Then
			' RESET
			internalStateCommand = Nothing
			' Reset all files and delete temporary files
			CurrentState = PortStates.Idle
			Try
				If My.Computer.FileSystem.FileExists(mTxFile) Then My.Computer.FileSystem.DeleteFile(mTxFile)
				If My.Computer.FileSystem.FileExists(mRxFile) Then My.Computer.FileSystem.DeleteFile(mRxFile)
				If My.Computer.FileSystem.FileExists(mTxFile & "B") Then My.Computer.FileSystem.DeleteFile(mTxFile & "B")
			Catch ex As Exception
			End Try

		ElseIf internalStateCommand = StateCommandTypes.ClosePort Then
			' STOP
			internalStateCommand = Nothing
			Parity = ConfigFunctions.ParityTypes.None
			CurrentState = PortStates.Closing

			Try
				If My.Computer.FileSystem.FileExists(mTxFile) Then My.Computer.FileSystem.DeleteFile(mTxFile)
				If My.Computer.FileSystem.FileExists(mRxFile) Then My.Computer.FileSystem.DeleteFile(mRxFile)
				If My.Computer.FileSystem.FileExists(mTxFile & "B") Then My.Computer.FileSystem.DeleteFile(mTxFile & "B")
			Catch ex As Exception
			End Try
		Else
			internalStateCommand = Nothing

			' Write receive data, if any, to the terminal interface
			If RxBytesAvailable > 0 Then
				Try
					Dim inString As String = RxData
					Dim i As Integer = 0
					Do
						' Write pending receive data to the terminal interface file (try 30 times with incremental delay between each retry)
						Try
							My.Computer.FileSystem.WriteAllText(mRxFile, inString, True)
							Exit Do
						Catch ex2 As Exception
							' Sleeps 0, 10, ... 300 ms over up to 31 attempts, about 4.65 s in
							' all, before the data is dropped.
							System.Threading.Thread.Sleep(i * 10)
						End Try
						i += 1
					Loop Until i > 30
				Catch ex As Exception
				End Try
			End If

			Try
				' A "B" file left from an earlier pass is sent before any new Tx file is taken.
				If My.Computer.FileSystem.FileExists(mTxFile & "B") = False Then
					If My.Computer.FileSystem.FileExists(mTxFile) Then
						' Rename the interface file to allow another to be written first
						My.Computer.FileSystem.RenameFile(mTxFile, Config.Name & ".FWDNCTxTerminalB")
					Else
						' No pending input; the delay keeps this polling loop from spinning.
						System.Threading.Thread.Sleep(100)
						Exit Sub
					End If
				End If

				' Read in all of the data and send it to the terminal
				Dim outString As String = My.Computer.FileSystem.ReadAllText(mTxFile & "B")
				My.Computer.FileSystem.DeleteFile(mTxFile & "B")

				outString = ParseString(outString)

				TxData(outString)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Function ParseString(ByVal inString As String, Optional ByVal inDefault As String = "") As String
		Try
			Dim tempString As String = inString

			' Decimal codes 0-255 may be written with or without leading zeros up to three digits,
			' e.g. "<13>" and "<013>" both give CR.
			For i As Integer = 0 To 255
				If i < 10 Then
					tempString = tempString.Replace("<" & i.ToString.Trim & ">", CStr(Chr(i))).Replace("<0" & i.ToString.Trim & ">", CStr(Chr(i))).Replace("<00" & i.ToString.Trim & ">", CStr(Chr(i)))
				ElseIf i < 100 Then
					tempString = tempString.Replace("<" & i.ToString.Trim & ">", CStr(Chr(i))).Replace("<0" & i.ToString.Trim & ">", CStr(Chr(i)))
				Else
					tempString = tempString.Replace("<" & i.ToString.Trim & ">", CStr(Chr(i)))
				End If
			Next

			' Numeric codes are replaced before these names.
			tempString = tempString.Replace("<NUL>", vbNullChar).Replace("<NULL>", vbNullChar)
			tempString = tempString.Replace("<LF>", vbLf).Replace("<CR>", vbCr)
			' Legacy support for older versions that do not support < and >
			tempString = tempString.Replace("LF", vbLf).Replace("CR", vbCr)

			Return tempString
		Catch ex As Exception
		End Try

		Return ""
	End Function

	''' <summary>
	''' Static locals keep their values between calls, and the backup parity and data bits are taken
	''' from Config only on the first call.
	''' </summary>
	Private Sub WorkSubReceivingBinary()
		Static StartTime As DateTime = Nothing
		Static RecData() As Byte = Nothing
		Static BackupParity As ConfigFunctions.ParityTypes = Config.Parity
		Static BackupDatabits As Integer = Config.DataBits

		' An unset StartTime marks a new capture. The first timeout is pushed 30 minutes out, so
		' waiting for the first byte does not end the capture.
		If StartTime = Nothing Then
			'  Initialization
			StartTime = Now.AddMinutes(30)
			' Set all port parameters to allow for true binary data - no parity and 8 bits
			Parity = ConfigFunctions.ParityTypes.None
			DataBits = 8
			PortClose()
			PortOpen()
		End If

		If internalStateCommand = StateCommandTypes.ClosePort Then
			' STOP
			CurrentState = PortStates.Closing
			RecData = Nothing
			StartTime = Nothing

			' Restore the parameters to their original state
			Parity = BackupParity
			DataBits = BackupDatabits

			Exit Sub

		ElseIf internalStateCommand = StateCommandTypes.Reset Then
			' RESET
			CurrentState = PortStates.Idle
			RecData = Nothing
			StartTime = Nothing

			' Restore the parameters to their original state
			Parity = BackupParity
			DataBits = BackupDatabits

			PortClose()
			PortOpen()

			Exit Sub

		ElseIf internalStateCommand = StateCommandTypes.Receive Then
			'New receive command
			CurrentState = PortStates.Receiving

			' Restore the parameters to their original state
			Parity = Config.Parity
			DataBits = Config.DataBits

			PortClose()
			PortOpen()

			Exit Sub

		Else
			internalStateCommand = Nothing

		End If

		If RxBytesAvailable > 0 Then
			Dim inBytes() As Byte = RxDataByte
			If RecData Is Nothing Then
				RecData = inBytes
			Else
				' VB array bounds are upper indexes, hence the -1: 10 + 5 bytes gives newData(14),
				' which holds 15 bytes.
				Dim newData(RecData.Length + inBytes.Length - 1) As Byte
				RecData.CopyTo(newData, 0)
				inBytes.CopyTo(newData, RecData.Length)
				RecData = newData
			End If
			' Each chunk restarts the timeout; the file is written once Config.ReceiveTimeout
			' seconds pass with no data.
			StartTime = Now
		End If

		If StartTime.AddSeconds(Config.ReceiveTimeout) < Now Then
			' Binary files need to be opened in BINARY mode
			Try
				My.Computer.FileSystem.WriteAllBytes(internalReceiveDestination & internalReceiveFileName, RecData, False)
			Catch ex As Exception
				AddLogEntry("Unable to save binary file: " & internalReceiveDestination & internalReceiveFileName & " - " & ex.Message)
			End Try

			RecData = Nothing
			' Clearing StartTime makes the next call run the initialization again and reopen the
			' port at 8 bits with no parity.
			StartTime = Nothing
			CurrentState = PortStates.Idle

			' Restore the parameters to their original state
			Parity = BackupParity
			DataBits = BackupDatabits

			PortClose()
			PortOpen()
		Else
			System.Threading.Thread.Sleep(500)
		End If
	End Sub
End Class
