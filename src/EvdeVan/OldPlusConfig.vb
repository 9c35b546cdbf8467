''' <summary>
''' Holds the communication, directory and command settings for one named CNC and fills them from
''' three line-based text files kept under a server root folder. The constructor builds the three
''' file paths from the root and the CNC name. It then calls Reload, which reads the serial
''' settings, the directory list and the command list in turn. Each reader writes into the public
''' fields and the nested structures Advanced, Directories, IOCommands and Mazatrol. A setting's
''' meaning comes from its zero-based line position in its file, not from a key. A missing file or a
''' read failure is reported through ExceptionThrown, and the values set so far stay, starting from
''' the defaults of the field initializers and structure constructors.
''' </summary>
Friend Class OldPlusConfig
    Private cfgCncName As String
    ''' <summary>
    ''' Full path of the serial settings file. Like the two paths below it, it has no extension and
    ''' is built once in the constructor from the root folder and the CNC name.
    ''' </summary>
    Private cfgFileIO As String
    Private cfgFileDirs As String
    Private cfgFileCommands As String
    Private Const cfgUseQuotedNames As Boolean = False
    ''' <summary>
    ''' These structures are held in public fields, so members can be assigned in place, as the
    ''' readers do. Code that copies a field into a variable gets a copy, and changes to that copy
    ''' do not reach this object. Each is created with True so its constructor loads defaults before
    ''' any file is read.
    ''' </summary>
    Public IOCommands As New IOCommandsStruct(True)
    ''' <summary>
    ''' Reload clears this flag; no code in this class sets it to True.
    ''' </summary>
    Friend NeedsReload As Boolean = False
    Public Advanced As New CommAdvancedStruct(True)
    Public Directories As New DirectoriesStruct(True)
    Public Mazatrol As New CmtStruct(True)
    ''' <summary>
    ''' Always ends with a backslash, which the constructor adds when it is missing.
    ''' </summary>
    Private cfgServerRoot As String

    ''' <summary>
    ''' Raised when a settings file is missing, with a message saying defaults are kept. Also raised
    ''' with the exception message when a failure escapes the parsing of a single line.
    ''' </summary>
    Friend Event ExceptionThrown(outMessage As String)

    ''' <summary>
    ''' Rounds any requested rate down to the nearest standard rate from 110 to 115200, so 20000
    ''' stores 19200 and 200000 stores 115200. A value below 110 matches no case and leaves the
    ''' previous rate, 9600 by default, unchanged.
    ''' </summary>
    Public Property BaudRate As UInteger
        Get
            Return internalBaudRate
        End Get
        Set(value As UInteger)
            Select Case value
                Case Is >= 115200 : internalBaudRate = 115200
                Case Is >= 57600 : internalBaudRate = 57600
                Case Is >= 38400 : internalBaudRate = 38400
                Case Is >= 28800 : internalBaudRate = 28800
                Case Is >= 19200 : internalBaudRate = 19200
                Case Is >= 9600 : internalBaudRate = 9600
                Case Is >= 4800 : internalBaudRate = 4800
                Case Is >= 2400 : internalBaudRate = 2400
                Case Is >= 1200 : internalBaudRate = 1200
                Case Is >= 600 : internalBaudRate = 600
                Case Is >= 300 : internalBaudRate = 300
                Case Is >= 110 : internalBaudRate = 110
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Backing store for BaudRate; write through the property so that the rounding applies.
    ''' </summary>
    Private internalBaudRate As UInteger = 9600
    ''' <summary>
    ''' Serial defaults, used when the settings file is missing or a line fails to parse.
    ''' </summary>
    Public StopBits As StopBitOptions = StopBitOptions.One
    Public Parity As ParityOptions = ParityOptions.ASCII_Even
    Public DataBits As DataBitOptions = DataBitOptions.Seven
    Public ComPort As UShort = 1
    Public Handshake As HandshakeOptions = HandshakeOptions.Xon_Xoff
    ''' <summary>
    ''' No file line sets this flag here; only its interval is read, at index 74 of the serial
    ''' settings.
    ''' </summary>
    Public IdleHaltReset As Boolean = False
    Public IdleHaltResetInterval As UShort = 120

    ''' <summary>
    ''' End-of-block text. Index 5 of the serial settings file selects LF, CR, LF followed by CR, or
    ''' CR LF by the codes 0 to 3, or else gives the text itself.
    ''' </summary>
    Public EOB As String = vbLf

    ''' <summary>
    ''' Set from index 48 of the serial settings and forced off when the interval at index 49 is
    ''' blank.
    ''' </summary>
    Public RetryOpeningPort As Boolean = False
    Public RetryOpenInterval As UShort = 5



    ''' <summary>
    ''' The numeric values run opposite to the names. The settings reader maps file code 1 to
    ''' OnePointFive and code 2 to One, so those codes equal the stored values. Every other code, 0
    ''' included, maps to Two.
    ''' </summary>
    Enum StopBitOptions As Short
        One = 2
        OnePointFive = 1
        Two = 0
    End Enum

    ''' <summary>
    ''' File codes differ from these values. A line starting with 3/ gives EIA, 2/ gives ASCII_None,
    ''' 1/ gives ASCII_Odd and anything else gives ASCII_Even, so file code 1 yields stored value 2.
    ''' </summary>
    Enum ParityOptions As Short
        ASCII_None = 0
        ASCII_Even = 1
        ASCII_Odd = 2
        EIA = 3
    End Enum

    ''' <summary>
    ''' Each value equals its bit count. No line of the settings file sets DataBits, so it stays
    ''' Seven.
    ''' </summary>
    Enum DataBitOptions As Short
        Seven = 7
        Eight = 8
    End Enum

    ''' <summary>
    ''' File codes 0 to 3 equal these values; any other handshake text falls back to Xon_Xoff.
    ''' </summary>
    Enum HandshakeOptions As Short
        None = 0
        Xon_Xoff = 1
        RTS_CTS = 2
        Both = 3
    End Enum

    ''' <summary>
    ''' Directory-list codes 0, 1 and 2 equal the first three values; any other text, a blank line
    ''' included, selects BAK.
    ''' </summary>
    Enum AutoRenameTypes As Short
        Overwrite = 0
        Rev_Increase = 1
        Rev_Decrease = 2
        BAK = 3
    End Enum

    ''' <summary>
    ''' Chosen in the directory list by matching the trimmed line exactly against a member name,
    ''' case included; a name that matches none keeps the current value.
    ''' </summary>
    Enum FileNameTypes As Short
        Windows = 0
        DOS = 1
        ASCII = 2
        PCNC = 3
        PCNC_32 = 4
    End Enum

    ''' <summary>
    ''' File codes 2, 3 and 4 equal their values, and any other text, 1 or blank included, selects
    ''' Dprnt. No member has the value 0.
    ''' </summary>
    Enum MonitoringTypes As Short
        Dprnt = 1
        DripFeed = 2
        Pin8 = 3
        HaasMDC = 4
    End Enum


    ''' <summary>
    ''' inServerRoot is ByRef, so appending the missing backslash also changes the caller's
    ''' variable. The paths must be set before Reload runs, which is why it is called last. For
    ''' example, root C:\Cfg and name Mill1 give the directory file C:\Cfg\Directory list for Mill1.
    ''' </summary>
    Friend Sub New(inCncName As String, ByRef inServerRoot As String)
        cfgCncName = inCncName
        If Not inServerRoot.EndsWith("\") Then inServerRoot = inServerRoot & "\"
        cfgServerRoot = inServerRoot
        cfgFileIO = cfgServerRoot & "PC-DNC plus COM port settings for " & cfgCncName
        cfgFileDirs = cfgServerRoot & "Directory list for " & cfgCncName
        cfgFileCommands = cfgServerRoot & "Command list for " & cfgCncName
        Reload()
    End Sub

    ''' <summary>
    ''' Reads all three files, then clears NeedsReload. The three readers write to separate fields,
    ''' so their order does not change the result, and a missing file skips only its own settings.
    ''' </summary>
    Private Sub Reload()
        Read_Serial_Configs()
        Read_Directory_List()
        Read_Command_List()
        NeedsReload = False
    End Sub

    ''' <summary>
    ''' Reads the serial settings file one line at a time, and the zero-based line number decides
    ''' which setting the line holds. Indices without a Case, such as 10, 17 and 21, are read and
    ''' discarded, as are lines past the last handled index. Each line is parsed inside its own Try.
    ''' A line whose conversion throws leaves that setting at its previous value, and reading goes
    ''' on with the next line.
    ''' </summary>
    Private Sub Read_Serial_Configs()
        Dim currentLine As String = ""
        Dim currentLineNo As Integer = 0
        Dim rdr As IO.StreamReader = Nothing

        Try
            ' A missing file is not an error for the caller: the event reports it, and every
            ' serial setting keeps its default.
            If Not My.Computer.FileSystem.FileExists(cfgFileIO) Then
                RaiseEvent ExceptionThrown("File " & cfgFileIO & " not found - using defaults")
                Exit Sub
            End If
            rdr = New IO.StreamReader(cfgFileIO)
            currentLineNo = 0
            While Not rdr.EndOfStream
                currentLine = rdr.ReadLine()
                Try
                    Select Case currentLineNo
                        ' Strips the COM prefix, so COM3 or 3 gives port 3. Text that is not a
                        ' number in UShort range keeps the previous port, 1 by default.
                        Case 0 : ComPort = CUShort(currentLine.Replace("COM", "").Trim)
                        Case 1
                            ' The rate is stored as a code, not a rate: -2 to 9 step down from
                            ' 115200 to 110, so BAUD 3 gives 9600. A code outside that range
                            ' changes nothing. Assigning through BaudRate applies its rounding,
                            ' which leaves these standard rates as they are.
                            Select Case CInt(currentLine.Replace("BAUD", "").Trim)
                                Case -2 : BaudRate = 115200
                                Case -1 : BaudRate = 57600
                                Case 0 : BaudRate = 38400
                                Case 1 : BaudRate = 28800
                                Case 2 : BaudRate = 19200
                                Case 3 : BaudRate = 9600
                                Case 4 : BaudRate = 4800
                                Case 5 : BaudRate = 2400
                                Case 6 : BaudRate = 1200
                                Case 7 : BaudRate = 600
                                Case 8 : BaudRate = 300
                                Case 9 : BaudRate = 110
                            End Select
                        Case 2
                            ' A non-numeric line throws before any case is chosen, so StopBits
                            ' keeps its value. A numeric line other than 1 or 2 selects Two.
                            Select Case CInt(currentLine.Trim)
                                Case 1 : StopBits = StopBitOptions.OnePointFive
                                Case 2 : StopBits = StopBitOptions.One
                                Case Else : StopBits = StopBitOptions.Two
                            End Select
                        Case 3
                            currentLine = currentLine.Trim
                            ' Only the code and slash at the start of the trimmed line are tested;
                            ' any text after them is ignored.
                            If currentLine.StartsWith("3/") Then
                                Parity = ParityOptions.EIA
                            ElseIf currentLine.StartsWith("2/") Then
                                Parity = ParityOptions.ASCII_None
                            ElseIf currentLine.StartsWith("1/") Then
                                Parity = ParityOptions.ASCII_Odd
                            Else
                                Parity = ParityOptions.ASCII_Even
                            End If
                        Case 4
                            currentLine = currentLine.Trim
                            If currentLine = "0" Then
                                Handshake = HandshakeOptions.None
                            ElseIf currentLine = "2" Then
                                Handshake = HandshakeOptions.RTS_CTS
                            ElseIf currentLine = "3" Then
                                Handshake = HandshakeOptions.Both
                            Else
                                Handshake = HandshakeOptions.Xon_Xoff
                            End If
                        Case 5
                            ' Exit Select belongs to each single-line If, so a matching code stops
                            ' here. Any other text, untrimmed, becomes the end-of-block string
                            ' itself, and an empty line gives an empty EOB.
                            If currentLine.Trim = "0" Then EOB = vbLf : Exit Select
                            If currentLine.Trim = "1" Then EOB = vbCr : Exit Select
                            If currentLine.Trim = "2" Then EOB = vbLf & vbCr : Exit Select
                            If currentLine.Trim = "3" Then EOB = vbCrLf : Exit Select
                            EOB = currentLine
                        Case 6 : Advanced.Send_Leader = currentLine
                        Case 7 : Advanced.Send_Trailer = currentLine
                        Case 8
                            ' Yes/no lines are tested by substring: any upper-cased text
                            ' containing NO gives False, and everything else, a blank line
                            ' included, gives True.
                            If currentLine.ToUpper.Contains("NO") Then
                                Advanced.Rec_IgnoreDataBeforeFirstEob = False
                            Else
                                Advanced.Rec_IgnoreDataBeforeFirstEob = True
                            End If
                        Case 9
                            If currentLine.ToUpper.Contains("NO") Then
                                Advanced.Rec_IgnoreDataAfterLastEob = False
                            Else
                                Advanced.Rec_IgnoreDataAfterLastEob = True
                            End If
                        ' Numeric lines convert the trimmed text with CUShort or CUInt. A blank or
                        ' out-of-range line throws into the per-line Catch, and the default value
                        ' stays.
                        Case 11 : Advanced.Send_CheckHandshakeEvery = CUShort(currentLine.Trim)
                        Case 12
                            If currentLine.ToUpper.Contains("NO") Then
                                Advanced.Rec_AutoCodeRecognition = False
                            Else
                                Advanced.Rec_AutoCodeRecognition = True
                            End If
                        Case 13
                            If currentLine.ToUpper.Contains("NO") Then
                                Advanced.Send_CreateCopy = False
                            Else
                                Advanced.Send_CreateCopy = True
                            End If
                        Case 14 : Advanced.Send_SkipLinesThatStartWith = currentLine
                        Case 15 : Advanced.Send_SafetyTimeout = CUShort(currentLine.Trim)
                        Case 16 : Advanced.Rec_Timeout = CUShort(currentLine.Trim)
                        Case 18
                            ' Among the flag lines below, some treat only 1 as True and others
                            ' treat only 0 as False. A blank line therefore means False for the
                            ' first kind and True for the second.
                            If currentLine.Trim = "0" Then
                                Advanced.Rec_AutoPrint = False
                            Else
                                Advanced.Rec_AutoPrint = True
                            End If
                        Case 19 : Advanced.Send_CharDelay = CUShort(currentLine.Trim)
                        Case 20 : Advanced.Send_BlockDelay = CUShort(currentLine.Trim)
                        Case 22 : Advanced.Rec_ProgramIdLine = CUInt(currentLine.Trim)
                        Case 25 : Advanced.Send_RtsStringFrequency = CUShort(currentLine.Trim)
                        Case 26 : Advanced.Send_RtsString = currentLine
                        Case 27 : Advanced.Send_SkipLinesThatContain = currentLine
                        Case 28
                            If currentLine.Trim = "1" Then
                                Advanced.Send_SkipBlankLines = True
                            Else
                                Advanced.Send_SkipBlankLines = False
                            End If
                        Case 30
                            If currentLine.Trim = "1" Then
                                Advanced.Rec_IgnoreFadalChecksum = True
                            Else
                                Advanced.Rec_IgnoreFadalChecksum = False
                            End If
                        Case 31 : Advanced.Send_SkipDataUpTo = currentLine
                        Case 33
                            If currentLine.Trim = "0" Then
                                Advanced.Rec_SaveBlankLines = False
                            Else
                                Advanced.Rec_SaveBlankLines = True
                            End If
                        Case 34
                            If currentLine.Trim = "1" Then
                                Advanced.Send_ForceUpperCase = True
                            Else
                                Advanced.Send_ForceUpperCase = False
                            End If
                        Case 35
                            If currentLine.Trim = "1" Then
                                Advanced.Send_DelaysOnFirstBlockOnly = True
                            Else
                                Advanced.Send_DelaysOnFirstBlockOnly = False
                            End If
                        Case 36
                            If currentLine.Trim = "1" Then
                                Advanced.Adv_SendXonEvery2Sec = True
                            Else
                                Advanced.Adv_SendXonEvery2Sec = False
                            End If
                        Case 37
                            If currentLine.Trim = "0" Then
                                Advanced.Send_DeviceDriverHandshake = False
                            Else
                                Advanced.Send_DeviceDriverHandshake = True
                            End If
                        Case 38
                            If currentLine.Trim = "1" Then
                                Advanced.Rec_NoTimeout = True
                            Else
                                Advanced.Rec_NoTimeout = False
                            End If
                        Case 39
                            ' Among this reader's text settings, only this path and nothing else
                            ' is trimmed.
                            Advanced.Adv_PathToDncWindow = currentLine.Trim
                        Case 42 : Advanced.Send_SkipDataStartingWith = currentLine
                        Case 45 : Advanced.Send_SkipDataAfter = currentLine
                        Case 46
                            If currentLine.Trim = "0" Then
                                ' This flag is inverted: 0 in the file enables it, and any other
                                ' text disables it.
                                Advanced.Send_FileNotFoundEnabled = True
                            Else
                                Advanced.Send_FileNotFoundEnabled = False
                            End If
                        Case 47
                            If currentLine.Trim = "1" Then
                                Mazatrol.Enabled = True
                            Else
                                Mazatrol.Enabled = False
                            End If
                        Case 48
                            ' Tests for YES, the reverse of the NO tests above, so a blank line
                            ' gives False here.
                            If currentLine.ToUpper.Contains("YES") Then
                                RetryOpeningPort = True
                            Else
                                RetryOpeningPort = False
                            End If
                        Case 49
                            ' Relies on index 48 being read first: a blank interval turns retry
                            ' off even if that line said YES. A non-numeric interval throws and
                            ' leaves both values as they were.
                            If currentLine.Trim = "" Then
                                RetryOpeningPort = False
                                RetryOpenInterval = 0
                            Else
                                RetryOpenInterval = CUShort(currentLine.Trim)
                            End If
                        Case 50
                            If currentLine.Trim = "0" Then
                                Advanced.Adv_RS491_Enabled = False
                            Else
                                Advanced.Adv_RS491_Enabled = True
                            End If
                        Case 51
                            ' Any text containing DTR, in any case, selects DTR; everything else,
                            ' a blank line included, selects CTS.
                            If currentLine.Trim.ToUpper.Contains("DTR") Then
                                Advanced.Send_SendSignalForHardware = HwHandshakeTypes.DTR
                            Else
                                Advanced.Send_SendSignalForHardware = HwHandshakeTypes.CTS
                            End If
                        Case 69
                            ' A blank line keeps the default delay instead of throwing.
                            If currentLine.Trim <> "" Then
                                Advanced.Send_DelayAfterTransmission = CUInt(currentLine.Trim)
                            End If
                        Case 70
                            If currentLine.Trim = "1" Then
                                Advanced.Send_DtrControlsMemoryProtect = True
                            Else
                                Advanced.Send_DtrControlsMemoryProtect = False
                            End If
                        Case 71
                            If currentLine.Trim = "1" Then
                                Advanced.Send_AutoPrint = True
                            Else
                                Advanced.Send_AutoPrint = False
                            End If
                        Case 72
                            If currentLine.Trim = "1" Then
                                Advanced.Send_MoxaHandshake = True
                            Else
                                Advanced.Send_MoxaHandshake = False
                            End If
                        Case 74
                            ' Unlike the other numeric lines, a blank or bad interval resets to
                            ' 120 rather than keeping the previous value, because this nested Try
                            ' catches the conversion failure itself.
                            Try
                                If currentLine.Trim <> "" Then
                                    IdleHaltResetInterval = CUShort(currentLine.Trim)
                                Else
                                    IdleHaltResetInterval = 120
                                End If
                            Catch ex As Exception
                                IdleHaltResetInterval = 120
                            End Try
                    End Select

                Catch ex As Exception
                End Try
                currentLineNo += 1
            End While
            ' Closed here on success; the outer Catch closes it when a failure comes after it was
            ' opened.
            rdr.Close()
        Catch ex As Exception
            ' Reached for failures outside the parsing of a single line, such as the file failing
            ' to open or read. Settings read before the failure stay applied.
            If rdr IsNot Nothing Then rdr.Close()
            RaiseEvent ExceptionThrown(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads the command list by zero-based line number, in the same way and with the same per-line
    ''' error handling as the serial settings reader. Text commands are stored untrimmed, so leading
    ''' or trailing spaces in the file become part of the command.
    ''' </summary>
    Private Sub Read_Command_List()
        Dim currentLine As String = ""
        Dim currentLineNo As Integer = 0
        Dim rdr As IO.StreamReader = Nothing
        Try
            If Not My.Computer.FileSystem.FileExists(cfgFileCommands) Then
                RaiseEvent ExceptionThrown("File " & cfgFileCommands & " not found - using defaults")
                Exit Sub
            End If
            rdr = New IO.StreamReader(cfgFileCommands)
            currentLineNo = 0
            While Not rdr.EndOfStream
                currentLine = rdr.ReadLine()

                Try
                    Select Case currentLineNo
                        Case 0 : IOCommands.ProgramId1 = currentLine
                        Case 1 : IOCommands.ProgramId2 = currentLine
                        Case 2 : IOCommands.RequestFile = currentLine
                        Case 4 : IOCommands.SaveFile = currentLine
                        Case 5 : IOCommands.DPRNT_Start = currentLine
                        Case 6 : IOCommands.DPRNT_Finish = currentLine
                        Case 7 : IOCommands.DPRNT_PartID = currentLine
                        Case 9 : IOCommands.Substitute_Colon = currentLine
                        Case 10 : IOCommands.Substitute_Backslash = currentLine
                        Case 11 : IOCommands.IgnoreString = currentLine
                        Case 13
                            ' A blank line keeps the default rather than throwing; a non-numeric
                            ' one is dropped by the per-line Catch.
                            If currentLine.Trim <> "" Then Advanced.Send_LoadFromQueueAfterCycles = CUInt(currentLine.Trim)
                        Case 14
                            If currentLine.Trim = "0" Then
                                Advanced.Send_LoadFromQueueAuto = False
                            Else
                                Advanced.Send_LoadFromQueueAuto = True
                            End If
                        ' There is no blank check here, so a blank line throws and the default log
                        ' size of 10 stays.
                        Case 15 : Advanced.Adv_ActivityLogSize = CUShort(currentLine.Trim)
                        Case 17
                            If currentLine.Trim <> "" Then Advanced.Send_WithoutXonTimeout = CUInt(currentLine.Trim)
                        Case 18
                            If currentLine.Trim = "0" Then
                                IOCommands.InsideParenthesis = False
                            Else
                                IOCommands.InsideParenthesis = True
                            End If
                        Case 20
                            ' The trimmed text is compared as a code; see MonitoringTypes for the
                            ' fallback.
                            If currentLine.Trim = "4" Then
                                IOCommands.MonitoringMode = MonitoringTypes.HaasMDC
                            ElseIf currentLine.Trim = "3" Then
                                IOCommands.MonitoringMode = MonitoringTypes.Pin8
                            ElseIf currentLine.Trim = "2" Then
                                IOCommands.MonitoringMode = MonitoringTypes.DripFeed
                            Else
                                IOCommands.MonitoringMode = MonitoringTypes.Dprnt
                            End If
                        Case 21 : IOCommands.Reset = currentLine
                        Case 22 : IOCommands.Redirect = currentLine
                        Case 24 : IOCommands.RequestDripFeed = currentLine
                        Case 25
                            If currentLine.Trim = "1" Then
                                IOCommands.AdvanceOnReset = True
                            Else
                                IOCommands.AdvanceOnReset = False
                            End If
                        Case 29 : IOCommands.LaunchCommand = currentLine
                        Case 30 : IOCommands.LaunchProgram = currentLine
                        Case 31
                            If currentLine.Trim = "1" Then
                                Mazatrol.CompareAfterReceive = True
                            Else
                                Mazatrol.CompareAfterReceive = False
                            End If
                        Case 35
                            If currentLine.Trim = "1" Then
                                IOCommands.ClearQueueOnRequest = True
                            Else
                                IOCommands.ClearQueueOnRequest = False
                            End If
                        Case 36
                            If currentLine.Trim = "1" Then
                                IOCommands.KeywordSearchEnabled = True
                            Else
                                IOCommands.KeywordSearchEnabled = False
                            End If
                        Case 85
                            If currentLine.Trim = "1" Then
                                IOCommands.MonitoringEnabled = True
                            Else
                                IOCommands.MonitoringEnabled = False
                            End If
                        ' These indices match but do nothing, so their lines are read and dropped.
                        Case 86

                        Case 87

                        Case 88

                        Case 89

                    End Select
                Catch ex As Exception

                End Try
                currentLineNo += 1
            End While
            rdr.Close()

        Catch ex As Exception
            If rdr IsNot Nothing Then rdr.Close()
            RaiseEvent ExceptionThrown(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads the directory list by zero-based line number, with the same per-line error handling as
    ''' the other readers. Besides Directories, it fills the two message IDs in IOCommands, the mask
    ''' characters and file-ID texts in Advanced, and several fields of Mazatrol.
    ''' </summary>
    Private Sub Read_Directory_List()
        Dim currentLine As String = ""
        Dim currentLineNo As Integer = 0
        Dim rdr As IO.StreamReader = Nothing
        Try
            If Not My.Computer.FileSystem.FileExists(cfgFileDirs) Then
                RaiseEvent ExceptionThrown("File " & cfgFileDirs & " not found - using defaults")
                Exit Sub
            End If
            rdr = New IO.StreamReader(cfgFileDirs)
            currentLineNo = 0
            While Not rdr.EndOfStream
                currentLine = rdr.ReadLine()
                Try
                    Select Case currentLineNo
                        Case 0
                            ' Matched against the exact trimmed name; any other text leaves the
                            ' name type unchanged.
                            Select Case currentLine.Trim
                                Case "Windows" : Directories.Rec_FileNameType = FileNameTypes.Windows
                                Case "DOS" : Directories.Rec_FileNameType = FileNameTypes.DOS
                                Case "ASCII" : Directories.Rec_FileNameType = FileNameTypes.ASCII
                                Case "PCNC" : Directories.Rec_FileNameType = FileNameTypes.PCNC
                                Case "PCNC_32" : Directories.Rec_FileNameType = FileNameTypes.PCNC_32
                            End Select
                        ' Parsed by the property setters, which turn the comma-separated,
                        ' optionally quoted text into arrays of folders.
                        Case 1 : Directories.Rec_DirectoryString = currentLine
                        Case 2 : Directories.Send_DirectoryString = currentLine
                        Case 3 : IOCommands.NotFoundMessageID = currentLine
                        Case 4 : IOCommands.FileConfirmationMessageID = currentLine
                        Case 5 : Directories.Rec_FileExtension = currentLine
                        Case 6 : Directories.Send_FileExtension = currentLine
                        Case 7 : Advanced.Send_MaskChars = currentLine
                        Case 8 : Advanced.Rec_MaskChars = currentLine
                        Case 9
                            ' Only 0 turns subdirectory search off; any other text, a blank line
                            ' included, turns it on.
                            If currentLine.Trim = "0" Then
                                Directories.Send_SearchSubdirs = False
                            Else
                                Directories.Send_SearchSubdirs = True
                            End If
                        Case 10
                            Select Case currentLine.Trim
                                Case "0" : Directories.Rec_AutoRename = AutoRenameTypes.Overwrite
                                Case "1" : Directories.Rec_AutoRename = AutoRenameTypes.Rev_Increase
                                Case "2" : Directories.Rec_AutoRename = AutoRenameTypes.Rev_Decrease
                                Case Else : Directories.Rec_AutoRename = AutoRenameTypes.BAK
                            End Select
                        Case 11 : Directories.BinaryFileExtension = currentLine
                        Case 12
                            If currentLine.Trim = "1" Then
                                Directories.Send_SearchInsideFiles = True
                            Else
                                Directories.Send_SearchInsideFiles = False
                            End If
                        Case 13 : Directories.FilePrefix = currentLine
                        Case 14 : Directories.FileSuffix = currentLine
                        Case 15 : Directories.Rec_FileNameTruncateAtString = currentLine
                        Case 16 : Directories.Send_AutoQueueDir = currentLine
                        Case 17 : Advanced.Send_WhereNoFileId = currentLine
                        Case 18 : Advanced.Send_AfterFileId = currentLine
                        Case 19 : Mazatrol.Extension = currentLine
                        Case 20 : Mazatrol.NamePrefix = currentLine
                        Case 21 : Mazatrol.NameSuffix = currentLine
                        Case 24
                            If currentLine.Trim = "1" Then
                                Mazatrol.SequentialNumbering = True
                            Else
                                Mazatrol.SequentialNumbering = False
                            End If
                        ' Trimmed, unlike the other text settings of this reader.
                        Case 25 : Mazatrol.ControlType = currentLine.Trim
                        Case 29 : Directories.LogFolder = currentLine
                    End Select
                Catch ex As Exception
                End Try
                currentLineNo += 1
            End While
            rdr.Close()
        Catch ex As Exception
            If rdr IsNot Nothing Then rdr.Close()
            RaiseEvent ExceptionThrown(ex.Message)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Converts a flag to the 1 or 0 form the readers accept. With inInvert, True gives 0, which
    ''' matches index 46 of the serial settings, where 0 means enabled.
    ''' </summary>
    Private Function BoolToNumString(inBoolean As Boolean, Optional inInvert As Boolean = False) As String
        If inInvert Then
            If inBoolean Then
                inBoolean = False
            Else
                inBoolean = True
            End If
        End If
        If inBoolean = True Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' Uses the same inversion rule as BoolToNumString but gives YES or NO, the form the readers
    ''' test by substring. YES contains no NO, so it reads back as True, and NO reads back as False.
    ''' </summary>
    Private Function BoolToYesNoString(inBoolean As Boolean, Optional inInvert As Boolean = False) As String
        If inInvert Then
            If inBoolean Then
                inBoolean = False
            Else
                inBoolean = True
            End If
        End If
        If inBoolean = True Then
            Return "YES"
        Else
            Return "NO"
        End If
    End Function

    ''' <summary>
    ''' Directory and file-naming settings. The receive and send folders are held as arrays, and the
    ''' string properties below give the comma-joined form used in the directory list.
    ''' </summary>
    Public Structure DirectoriesStruct
        Public FilePrefix As String
        Public FileSuffix As String
        Public Send_FileExtension As String
        Public Rec_FileExtension As String
        Public BinaryFileExtension As String
        Public Rec_Directories() As String
        Public Send_Directories() As String
        Public Send_SearchSubdirs As Boolean
        Public Rec_AutoRename As AutoRenameTypes
        Public Send_SearchInsideFiles As Boolean
        Public Send_AutoQueueDir As String
        Public LogFolder As String
        Public Rec_FileNameType As FileNameTypes
        Public Rec_FileNameTruncateAtString As String
        ''' <summary>
        ''' No file line in this class sets this folder; only the constructor assigns it.
        ''' </summary>
        Public UnrecognizedDataReceiveDirectory As String

        ''' <summary>
        ''' The getter joins the entries with commas, strips every quote, and returns Nothing when
        ''' the array is Nothing. The setter does not trim. If the text starts and ends with a
        ''' quote, the outer quotes are removed and the text is split on the quote-comma-quote
        ''' sequence, so "C:\A","C:\B" gives C:\A and C:\B. Otherwise it is split on plain commas.
        ''' Empty entries are dropped in both cases.
        ''' </summary>
        Friend Property Rec_DirectoryString As String
            Get
                If Rec_Directories Is Nothing Then Return Nothing

                Dim outString As String = ""
                For i = 0 To Rec_Directories.Length - 1
                    If i > 0 Then outString = outString & ","
                    outString = outString & Rec_Directories(i).Replace("""", "")
                Next
                Return outString
            End Get
            Set(value As String)
                'parse the string for quotes
                If value.StartsWith("""") And value.EndsWith("""") Then
                    'remove quotes for passing to parser
                    Rec_Directories = value.Substring(1, value.Length - 2).Split(New String() {""","""}, StringSplitOptions.RemoveEmptyEntries)
                    Exit Property
                End If
                Dim inArray() As String = value.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                Rec_Directories = inArray
            End Set
        End Property

        ''' <summary>
        ''' Works like Rec_DirectoryString with two differences. The getter returns an empty string
        ''' instead of Nothing when there is no array. The setter trims first, so spaces around the
        ''' outer quotes do not stop the quoted form from being recognized.
        ''' </summary>
        Friend Property Send_DirectoryString As String
            Get
                If Send_Directories Is Nothing Then Return ""

                Dim outString As String = ""
                For i = 0 To Send_Directories.Length - 1
                    If i > 0 Then outString = outString & ","
                    outString = outString & Send_Directories(i).Replace("""", "")
                Next
                Return outString
            End Get
            Set(value As String)
                value = value.Trim
                'parse the string for quotes
                If value.StartsWith("""") And value.EndsWith("""") Then
                    'remove quotes for passing to parser
                    Send_Directories = value.Substring(1, value.Length - 2).Split(New String() {""","""}, StringSplitOptions.RemoveEmptyEntries)
                    Exit Property
                End If

                Send_Directories = value.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            End Set
        End Property

        ''' <summary>
        ''' Assigns the defaults whatever inLoadDefaults holds, with each folder list holding the
        ''' one folder C:\TAPES. A DirectoriesStruct built without this constructor has Nothing in
        ''' every string and array, so the two string getters then return Nothing and an empty
        ''' string.
        ''' </summary>
        Public Sub New(inLoadDefaults As Boolean)
            FilePrefix = ""
            FileSuffix = ""
            Send_FileExtension = ""
            Rec_FileExtension = ""

            Dim tempRD(0) As String
            tempRD(0) = "C:\TAPES"
            Dim tempSD(0) As String
            tempSD(0) = "C:\TAPES"
            Rec_Directories = tempRD
            Send_Directories = tempSD
            UnrecognizedDataReceiveDirectory = "C:\TAPES"

            Send_SearchSubdirs = True
            Rec_AutoRename = AutoRenameTypes.BAK
            BinaryFileExtension = ".BIN"
            Send_SearchInsideFiles = False
            Send_AutoQueueDir = ""
            LogFolder = ""
            Rec_FileNameType = FileNameTypes.Windows
            Rec_FileNameTruncateAtString = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Holds three command texts whose defaults match the DPRNT commands in IOCommandsStruct; built
    ''' without True, every field stays Nothing.
    ''' </summary>
    Public Structure MonitoringStruct
        Public StartCommand As String
        Public FinishCommand As String
        Public PartCommand As String

        Friend Sub New(inSetDefaults As Boolean)
            If inSetDefaults Then
                StartCommand = "START"
                FinishCommand = "FINISH"
                PartCommand = "PART-"
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Settings held in the class's CmtStruct field. Enabled comes from the serial settings,
    ''' CompareAfterReceive from the command list, and the rest from the directory list.
    ''' </summary>
    Public Structure CmtStruct
        Public Enabled As Boolean
        Public CompareAfterReceive As Boolean
        Public Extension As String
        Public NamePrefix As String
        Public NameSuffix As String
        Public ControlType As String
        Public SequentialNumbering As Boolean

        ''' <summary>
        ''' With False, the flags stay False and the strings stay Nothing.
        ''' </summary>
        Public Sub New(inLoadDefaults As Boolean)
            If inLoadDefaults Then
                Enabled = False
                CompareAfterReceive = False
                Extension = ".CMT"
                NamePrefix = ""
                NameSuffix = ""
                ControlType = "M32"
                SequentialNumbering = True
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Send, receive and general transfer options. Most come from the serial settings. The mask
    ''' characters and file-ID texts come from the directory list, and the queue, log-size and
    ''' Xon-timeout options come from the command list.
    ''' </summary>
    Public Structure CommAdvancedStruct
        Public Send_Leader As String
        Public Send_Trailer As String
        Public Send_SkipLinesThatContain As String
        Public Send_SkipLinesThatStartWith As String
        Public Send_DeviceDriverHandshake As Boolean
        Public Send_CreateCopy As Boolean
        Public Send_SafetyTimeout As UShort
        Public Send_RtsString As String
        Public Send_RtsStringFrequency As UShort
        Public Send_SkipDataUpTo As String
        Public Send_SkipDataStartingWith As String
        Public Send_SkipDataAfter As String
        Public Send_CheckHandshakeEvery As UShort
        Public Send_CharDelay As UShort
        Public Send_BlockDelay As UShort
        Public Send_WhereNoFileId As String
        Public Send_AfterFileId As String
        Public Send_FileNotFoundEnabled As Boolean
        Public Send_SendSignalForHardware As HwHandshakeTypes
        Public Send_DelayAfterTransmission As UInt32
        Public Send_DtrControlsMemoryProtect As Boolean
        Public Send_AutoPrint As Boolean
        Public Send_MoxaHandshake As Boolean
        Public Send_LoadFromQueueAuto As Boolean
        Public Send_LoadFromQueueAfterCycles As UInt32
        Public Send_WithoutXonTimeout As UInt32
        Public Send_MaskChars As String
        Public Send_SkipBlankLines As Boolean
        Public Send_ForceUpperCase As Boolean
        Public Send_DelaysOnFirstBlockOnly As Boolean
        Public Rec_Timeout As UShort
        Public Rec_IgnoreFadalChecksum As Boolean
        Public Rec_IgnoreDataBeforeFirstEob As Boolean
        Public Rec_IgnoreDataAfterLastEob As Boolean
        Public Rec_AutoCodeRecognition As Boolean
        Public Rec_AutoPrint As Boolean
        Public Rec_ProgramIdLine As UInt32
        Public Rec_SaveBlankLines As Boolean
        Public Rec_NoTimeout As Boolean
        Public Rec_MaskChars As String
        Public Adv_ActivityLogSize As UShort
        Public Adv_SendXonEvery2Sec As Boolean
        Public Adv_PathToDncWindow As String
        Public Adv_RS491_Enabled As Boolean

        ''' <summary>
        ''' Defaults are assigned only with True. With False, every field keeps its zero value:
        ''' numbers are 0, flags False and strings Nothing.
        ''' </summary>
        Public Sub New(inLoadDefaults As Boolean)
            If inLoadDefaults Then
                Send_Leader = ""
                Send_Trailer = ""
                Send_SkipLinesThatContain = ""
                Send_SkipLinesThatStartWith = ""
                Rec_IgnoreFadalChecksum = False
                Rec_IgnoreDataBeforeFirstEob = False
                Rec_IgnoreDataAfterLastEob = False
                Send_DeviceDriverHandshake = True
                Send_CreateCopy = True
                Send_SafetyTimeout = 7
                Rec_Timeout = 3
                Send_RtsStringFrequency = 0
                Send_RtsString = ""
                Send_SkipDataUpTo = ""
                Adv_PathToDncWindow = ""
                Send_SkipDataStartingWith = ""
                Send_SkipDataAfter = ""
                Rec_AutoCodeRecognition = True
                Adv_RS491_Enabled = True
                Rec_AutoPrint = False
                Send_AutoPrint = False
                Send_CheckHandshakeEvery = 5
                Send_CharDelay = 0
                Send_BlockDelay = 0
                Rec_ProgramIdLine = 1
                Send_SkipBlankLines = False
                Rec_SaveBlankLines = True
                Send_ForceUpperCase = True
                Send_DelaysOnFirstBlockOnly = False
                Adv_SendXonEvery2Sec = False
                Rec_NoTimeout = False
                Send_FileNotFoundEnabled = True
                Send_SendSignalForHardware = HwHandshakeTypes.CTS
                Send_DelayAfterTransmission = 3
                Send_DtrControlsMemoryProtect = False
                Send_MoxaHandshake = False
                Adv_ActivityLogSize = 10
                Send_LoadFromQueueAuto = True
                Send_LoadFromQueueAfterCycles = 1
                Send_WithoutXonTimeout = 0

                Send_WhereNoFileId = ""
                Send_AfterFileId = ""
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Without explicit values, CTS is 0 and DTR is 1, so a zeroed CommAdvancedStruct selects CTS.
    ''' </summary>
    Public Enum HwHandshakeTypes As Short
        CTS
        DTR
    End Enum

    ''' <summary>
    ''' Command keywords and message IDs. Most come from the command list; NotFoundMessageID and
    ''' FileConfirmationMessageID come from the directory list.
    ''' </summary>
    Public Structure IOCommandsStruct
        Public AdvanceOnReset As Boolean
        Public RequestFile As String
        Public SaveFile As String
        Public ProgramId1 As String
        Public ProgramId2 As String
        Public DPRNT_Start As String
        Public DPRNT_Finish As String
        Public DPRNT_PartID As String
        Public Substitute_Colon As String
        Public Substitute_Backslash As String
        Public IgnoreString As String
        Public InsideParenthesis As Boolean
        Public MonitoringMode As MonitoringTypes
        Public Reset As String
        Public Redirect As String
        Public RequestDripFeed As String
        Public LaunchCommand As String
        Public LaunchProgram As String
        Public ClearQueueOnRequest As Boolean
        Public KeywordSearchEnabled As Boolean
        Public MonitoringEnabled As Boolean
        Public NotFoundMessageID As String
        Public FileConfirmationMessageID As String


        ''' <summary>
        ''' Defaults apply only with True. Otherwise every string is Nothing, the flags are False,
        ''' and MonitoringMode is 0, a value no MonitoringTypes member has.
        ''' </summary>
        Friend Sub New(inSetDefaults As Boolean)
            If inSetDefaults Then
                AdvanceOnReset = False
                RequestFile = "GET-"
                RequestDripFeed = "DNC-"
                SaveFile = "PUT-"
                ProgramId1 = "O"
                ProgramId2 = ":"
                DPRNT_Start = "START"
                DPRNT_Finish = "FINISH"
                DPRNT_PartID = "PART-"
                Substitute_Colon = ":"
                Substitute_Backslash = "\"
                IgnoreString = ""
                InsideParenthesis = True
                Reset = "RESET"
                Redirect = "REDIR-"
                LaunchCommand = "LAUNCH-"
                LaunchProgram = ""
                ClearQueueOnRequest = False
                KeywordSearchEnabled = False
                MonitoringEnabled = False
                NotFoundMessageID = "O8888"
                FileConfirmationMessageID = ""
            End If
        End Sub


    End Structure

End Class
