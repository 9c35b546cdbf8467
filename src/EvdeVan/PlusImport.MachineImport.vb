Partial Public Class PlusImport

    ''' <summary>
    ''' Imports one machine: reads its three legacy files through OldPlusConfig and writes
    ''' cfgFWRoot &amp; inCncName &amp; ".FWDNCConfig" as a serial (STANDARD) port. Folders on mapped
    ''' drives are turned into UNC paths; a folder that cannot be sets outUncConvertFail.
    ''' </summary>
    Public Sub Import(ByVal inCncName As String, ByRef outUncConvertFail As Boolean)

        ' The old settings are read once through old, and nothing is persisted until cfg.Save at
        ' the end, so an exception from any mapping step below leaves Import before Save is
        ' reached.
        Dim plusRoot As String = cfgPlusRoot
        Dim old As New OldPlusConfig(inCncName, plusRoot)
        Dim cfg As New ConfigFunctions(cfgFWRoot, inCncName, Enumerable.Repeat("", 512).ToArray)

        ' Every imported machine becomes a Standard port; the import produces no other port type.
        cfg.PortType = ConfigFunctions.PortTypes.Standard
        cfg.ComPort = old.ComPort
        ' CInt throws when the old value cannot be converted, which ends the import before Save.
        cfg.BaudRate = CInt(old.BaudRate)
        cfg.DataBits = old.DataBits
        ' A three-way mapping: One gives 1 and OnePointFive gives 1.5. Any other stop-bit option
        ' gives 2.
        cfg.StopBits = If(old.StopBits = OldPlusConfig.StopBitOptions.One, 1, If(old.StopBits = OldPlusConfig.StopBitOptions.OnePointFive, 1.5, 2))
        ' Only the three options named here are mapped by name. Every other parity option becomes
        ' Even.
        Select Case old.Parity
            Case OldPlusConfig.ParityOptions.ASCII_None : cfg.Parity = ConfigFunctions.ParityTypes.None
            Case OldPlusConfig.ParityOptions.ASCII_Odd : cfg.Parity = ConfigFunctions.ParityTypes.Odd
            Case OldPlusConfig.ParityOptions.EIA : cfg.Parity = ConfigFunctions.ParityTypes.EIA
            Case Else : cfg.Parity = ConfigFunctions.ParityTypes.Even
        End Select
        ' None, RTS_CTS and Both are mapped by name. Any other handshake option becomes XON_XOFF.
        Select Case old.Handshake
            Case OldPlusConfig.HandshakeOptions.None : cfg.Handshake = ConfigFunctions.HandshakeTypes.None
            Case OldPlusConfig.HandshakeOptions.RTS_CTS : cfg.Handshake = ConfigFunctions.HandshakeTypes.RTS_CTS
            Case OldPlusConfig.HandshakeOptions.Both : cfg.Handshake = ConfigFunctions.HandshakeTypes.Both
            Case Else : cfg.Handshake = ConfigFunctions.HandshakeTypes.XON_XOFF
        End Select
        cfg.EOB = old.EOB
        ' The on/off flag is folded into the interval: with IdleHaltReset False and an interval of
        ' 30, the stored value is 0, and the old interval is dropped. The retry interval on the
        ' next line follows the same rule.
        cfg.HaltResetWhenIdleInterval = If(old.IdleHaltReset, old.IdleHaltResetInterval, 0)
        cfg.RetryOpenPortInterval = If(old.RetryOpeningPort, old.RetryOpenInterval, 0)

        With old.Advanced
            cfg.Leader = .Send_Leader
            cfg.Trailer = .Send_Trailer
            cfg.SkipLinesThatContain = .Send_SkipLinesThatContain
            cfg.SkipLinesThatStartWith = .Send_SkipLinesThatStartWith
            cfg.SkipDataUpToAndIncluding = .Send_SkipDataUpTo
            cfg.SkipDataStartingWith = .Send_SkipDataStartingWith
            cfg.SkipAllDataAfter = .Send_SkipDataAfter
            cfg.SafetyTimeout = .Send_SafetyTimeout
            cfg.RtsString = .Send_RtsString
            cfg.RtsSendInterval = .Send_RtsStringFrequency
            cfg.CharacterDelay = .Send_CharDelay
            cfg.BlockDelay = .Send_BlockDelay
            ' Only DTR maps to DSR_DTR. Every other hardware signal maps to RTS_CTS.
            cfg.SendHwHandshakeSignal = If(.Send_SendSignalForHardware = OldPlusConfig.HwHandshakeTypes.DTR, ConfigFunctions.HwHandshakeTypes.DSR_DTR, ConfigFunctions.HwHandshakeTypes.RTS_CTS)
            cfg.SendMaskCharacters = .Send_MaskChars
            cfg.ReceiveMaskCharacters = .Rec_MaskChars
            ' The sense is inverted: an old Send_SkipBlankLines of True stores SendBlankLines as
            ' False.
            cfg.SendBlankLines = Not .Send_SkipBlankLines
            cfg.ReceiveBlankLines = .Rec_SaveBlankLines
            cfg.SendForceUpperCase = .Send_ForceUpperCase
            cfg.SendWithoutXonAfter = CInt(.Send_WithoutXonTimeout)
            cfg.ActivityLogSize = .Adv_ActivityLogSize
            cfg.SendXonEvery2Sec = .Adv_SendXonEvery2Sec
            cfg.RS491Enabled = .Adv_RS491_Enabled
            cfg.ReceiveTimeout = .Rec_Timeout
            cfg.ReceiveAutoCodeRecognition = .Rec_AutoCodeRecognition
            cfg.ReceiveIgnoreBeforeFirstEOB = .Rec_IgnoreDataBeforeFirstEob
            cfg.ReceiveIgnoreAfterLastEOB = .Rec_IgnoreDataAfterLastEob
            cfg.ReceiveIgnoreFadalChecksum = .Rec_IgnoreFadalChecksum
        End With

        With old.Directories
            ' The same outUncConvertFail variable is passed for every receive folder, every send
            ' folder and the auto-queue folder. A Nothing array skips the loop and is stored as
            ' Nothing.
            Dim dirs() As String = .Rec_Directories
            If dirs IsNot Nothing Then
                For i As Integer = 0 To dirs.Length - 1
                    UncConvert(dirs(i), outUncConvertFail)
                Next
            End If
            cfg.ReceiveDirectories = dirs
            dirs = .Send_Directories
            If dirs IsNot Nothing Then
                For i As Integer = 0 To dirs.Length - 1
                    UncConvert(dirs(i), outUncConvertFail)
                Next
            End If
            cfg.SendDirectories = dirs
            ' The auto-queue folder has no Nothing check, so UncConvert receives whatever value
            ' the old config holds.
            Dim autoQueue As String = .Send_AutoQueueDir
            UncConvert(autoQueue, outUncConvertFail)
            cfg.AutoQueueDirectory = autoQueue
            cfg.ReceiveFilenamePrefix = .FilePrefix
            cfg.ReceiveFilenameSuffix = .FileSuffix
            ' The old format holds one extension per list, so each becomes a one-element array.
            cfg.ReceiveExtensionsToShow = New String() {.Rec_FileExtension}
            cfg.SendExtensionsToShow = New String() {.Send_FileExtension}
            cfg.BinaryFileExtensions = New String() {.BinaryFileExtension}
            cfg.SearchUnderSendDirectories = .Send_SearchSubdirs
            cfg.SearchInsideFiles = .Send_SearchInsideFiles
            cfg.ReceiveFilenameTruncateString = .Rec_FileNameTruncateAtString
            ' Overwrite maps to None, and the two revision options map to their increasing and
            ' decreasing counterparts. Any other option becomes BAK.
            Select Case .Rec_AutoRename
                Case OldPlusConfig.AutoRenameTypes.Overwrite : cfg.AutoRenameType = ConfigFunctions.AutoRenameTypes.None
                Case OldPlusConfig.AutoRenameTypes.Rev_Increase : cfg.AutoRenameType = ConfigFunctions.AutoRenameTypes.Increasing_REV
                Case OldPlusConfig.AutoRenameTypes.Rev_Decrease : cfg.AutoRenameType = ConfigFunctions.AutoRenameTypes.Decreasing_REV
                Case Else : cfg.AutoRenameType = ConfigFunctions.AutoRenameTypes.BAK
            End Select
        End With

        With old.IOCommands
            cfg.ProgramIdString1 = .ProgramId1
            cfg.ProgramIdString2 = .ProgramId2
            cfg.RemoteCommandGet = .RequestFile
            cfg.RemoteCommandPut = .SaveFile
            cfg.RemoteCommandDNC = .RequestDripFeed
            cfg.DprntStartCommand = .DPRNT_Start
            cfg.DprntFinishCommand = .DPRNT_Finish
            cfg.DprntPartCommand = .DPRNT_PartID
            cfg.SendAdvanceOnReset = .AdvanceOnReset
            cfg.RedirectCommand = .Redirect
            cfg.LaunchCommand = .LaunchCommand
            cfg.LaunchProgram = .LaunchProgram
            cfg.RequestClearsQueue = .ClearQueueOnRequest
            cfg.ReceiveConfirmationProgramId = .FileConfirmationMessageID
            ' When monitoring is off, the result is Disabled whatever the mode. When it is on,
            ' HaasMDC gives Haas_MDC and every other mode gives DPRNT.
            If Not .MonitoringEnabled Then
                cfg.MonitoringType = ConfigFunctions.MonitoringTypes.Disabled
            ElseIf .MonitoringMode = OldPlusConfig.MonitoringTypes.HaasMDC Then
                cfg.MonitoringType = ConfigFunctions.MonitoringTypes.Haas_MDC
            Else
                cfg.MonitoringType = ConfigFunctions.MonitoringTypes.DPRNT
            End If
        End With

        With old.Mazatrol
            cfg.CmtEnabled = .Enabled
            cfg.CmtCompareAfterReceive = .CompareAfterReceive
            cfg.CmtFileExtension = .Extension
            cfg.CmtFilePrefix = .NamePrefix
            cfg.CmtFileSuffix = .NameSuffix
            Dim controller As ConfigFunctions.MazakControllers
            ' The match ignores case. Text that matches no MazakControllers name leaves
            ' CmtControlType unchanged. A numeric string also parses, even when it is not a
            ' defined member.
            If [Enum].TryParse(.ControlType, True, controller) Then cfg.CmtControlType = controller
        End With

        ' Save is the only write, and it runs only after every field above has been assigned.
        cfg.Save()

    End Sub

End Class
