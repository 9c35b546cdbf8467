Imports EvdeVan.QueueFunctions
''' <summary>
''' Holds one machine's settings as a fixed 512-slot string array that mirrors a UTF-16 text file,
''' one setting per line, whose name is built from the folder and machine name given to the
''' constructor. The constructor either fills the array from that file through Reload or copies a
''' caller's array. The properties then read and write single slots by fixed index, converting text
''' to and from enums, numbers, booleans, quoted lists, character-substitution pairs or encrypted
''' passwords. Text that may hold control characters is escaped by ConvertToString on write and
''' decoded by ParseString on read. Nothing reaches disk until Save, which stamps the assembly
''' version into slot 0, writes all 512 lines and raises ReloadConfiguration.
''' </summary>
Public Class ConfigFunctions

    ''' <summary>
    ''' Multi-line fallback text with lines joined by CRLF. RequestNotFoundMessage passes it to
    ''' ParseString as the default, so it is returned whenever slot 41 is empty.
    ''' </summary>
    Public Const DefaultFileNotFoundMessage As String = "%" + vbCrLf + "O5555(FILE NOT FOUND)" + vbCrLf + "(DELETE THIS PROGRAM BEFORE TRYING AGAIN)" + vbCrLf + "" + vbCrLf + "(FILE NOT FOUND = FILENAME)" + vbCrLf + "" + vbCrLf + "M30" + vbCrLf + "%" + vbCrLf

    ''' <summary>
    ''' Always ends with a backslash once the constructor has run, so ConfigFile can append the file
    ''' name directly without adding a separator.
    ''' </summary>
    Private cfgConfigFolder As String
    ''' <summary>
    ''' Machine name from the constructor. It names the settings file, is returned by Name, is the
    ''' fallback for MonitoringMachineName and is the argument of ReloadConfiguration.
    ''' </summary>
    Private cfgCncName As String
    ''' <summary>
    ''' Number of slots kept and written. Reload and the array constructor ignore input beyond it,
    ''' and Save writes exactly this many lines. It is declared before cfgSettingArray because field
    ''' initializers run in textual order, so the array initializer sees 512 rather than 0.
    ''' </summary>
    Private cfgArrayLength As Integer = 512
    ''' <summary>
    ''' Slot index equals line index in the file, and slot 0 holds the version stamp written by
    ''' Save. The array starts as 512 empty strings, so getters that call Trim or ToUpper find text
    ''' rather than Nothing even before anything is loaded.
    ''' </summary>
    Private cfgSettingArray() As String = Enumerable.Repeat("", cfgArrayLength).ToArray

    ''' <summary>
    ''' One character mapping used by the two substitution properties. It is stored as "&lt;old
    ''' code&gt;=&lt;new code&gt;" and rebuilt with Chr, so a pair of ChrW(0) marks an entry that
    ''' failed to parse.
    ''' </summary>
    Public Structure SubstitutionStructure
        Public OldChar As Char
        Public NewChar As Char
        Public Sub New(inOldChar As Char, inNewChar As Char)
            Me.OldChar = inOldChar
            Me.NewChar = inNewChar
        End Sub
    End Structure
    ''' <summary>
    ''' LaunchCommandArguments persists this enum by its numeric value, so these numbers must stay
    ''' as they are or saved files will read back as different members.
    ''' </summary>
    Enum LaunchCommandArgTypes As Short
        None = 0
        MachineName = 1
        Arguments = 2
        Both = 3
    End Enum
    ''' <summary>
    ''' Only the text, not the number, is persisted. PortType has a text form for 13 of these
    ''' members and BarcodePortType for three. Every other member is written as "-1" by PortType and
    ''' read back as Unknown.
    ''' </summary>
    Enum PortTypes As Short
        Unknown = -1
        Standard = 0
        Moxa_TCP = 1
        Quatech_TCP = 2
        FTP_Server = 3
        FTP_Client = 4
        Heidenhain_TCP = 5
        UNC = 6
        FOCAS = 7
        UNC_Intermediate = 8
        Alternate = 9
        Heidenhain_RS232 = 10
        Demo = -2
        Diagnostic = -3
        SerialDirectFile = 11
        Parallel = 12
        TcpClient = 13
        HaasNet = 14
        FileShare = 15
        TcpServer = 16
        Telnet = 17
        Sftp = 18
        Disabled = 19
        NONE = 20
        ETHERNET_UDP = 21
    End Enum
    ''' <summary>
    ''' ReceiveFocasDefaultFilename persists this enum by number, so the values must not be
    ''' renumbered. The numbering does not follow declaration order: O_num_no_leading_and_comment is
    ''' 8 and sits between 2 and 3.
    ''' </summary>
    Enum FocasReceiveDefaultTypes As Short
        num_leading_and_comment = 0
        num_no_leading_and_comment = 1
        O_num_and_comment = 2
        O_num_no_leading_and_comment = 8
        O_num_leading_zeros = 3
        O_num_no_leading = 4
        num_leading_zeros = 5
        num_no_leading_zeros = 6
        comment = 7
    End Enum
    ''' <summary>
    ''' CmtControlType writes these member names uppercased and reads them back by substring tests.
    ''' Renaming a member therefore changes what is written and can stop older files from being read
    ''' correctly.
    ''' </summary>
    Enum MazakControllers As Short
        None = 0
        T2 = 1
        M2 = 2
        T32 = 3
        M32 = 4
        TPlus = 5
        MPlus = 6
        Fusion = 7
        Matrix = 8
        T1 = 9
        T3 = 10
    End Enum
    ''' <summary>
    ''' Handshake stores these as XMODEM, BOTH, RTS/CTS, NONE and XON/XOFF. Blank or unknown text
    ''' reads as XON_XOFF.
    ''' </summary>
    Enum HandshakeTypes As Short
        None = 0
        XON_XOFF = 1
        RTS_CTS = 2
        Both = 3
        XModem = 4
    End Enum
    ''' <summary>
    ''' SendHwHandshakeSignal reads any stored text that contains DSR as DSR_DTR and everything else
    ''' as RTS_CTS.
    ''' </summary>
    Enum HwHandshakeTypes As Short
        RTS_CTS = 0
        DSR_DTR = 1
    End Enum
    ''' <summary>
    ''' Parity stores EIA, ODD, NONE and EVEN. Mark has no text form of its own and is saved as
    ''' EVEN.
    ''' </summary>
    Enum ParityTypes As Short
        None = 0
        Even = 1
        Odd = 2
        EIA = 3
        Mark = 4
    End Enum
    ''' <summary>
    ''' CmtNameSource writes the uppercased member name, for example DATE_AND_TIME, and also accepts
    ''' the older TRUE and FALSE text.
    ''' </summary>
    Enum CmtNameTypes As Short
        Program_Number = 0
        Date_and_Time = 1
        Program_Comment = 2
    End Enum
    ''' <summary>
    ''' SendAllowShortcuts persists this as text (ANYWHERE, PERMITTED DIRECTORIES, NEVER), so the
    ''' numeric values are not what ends up in the file.
    ''' </summary>
    Enum ShortcutPermission As Short
        Anywhere = 2
        Permitted_Directories = 1
        Never = 0
    End Enum
    ''' <summary>
    ''' AutoRenameType stores BAK, INCREASING, DECREASING or NONE and reads them back by substring
    ''' test.
    ''' </summary>
    Enum AutoRenameTypes As Short
        None = 0
        BAK = 1
        Increasing_REV = 2
        Decreasing_REV = 3
    End Enum
    ''' <summary>
    ''' SendBufferLevel stores SMALL, LARGE or NORMAL, and any text without SMALL or LARGE reads as
    ''' Normal.
    ''' </summary>
    Enum BufferLevelTypes As Short
        Normal = 0
        Small = 1
        Large = 2
    End Enum
    ''' <summary>
    ''' DprntSaveType stores Auto_Date_Time as DATETIME, and the other members by their uppercased
    ''' names.
    ''' </summary>
    Enum DprntSaveTypes As Short
        Auto_Date_Time = 0
        Append = 1
        Overwrite = 2
        Process = 3
    End Enum
    ''' <summary>
    ''' MonitoringType stores only DPRNT and HAASMDC. Every other member, including DT60 through
    ''' Advanced, is written as DISABLED and reads back as Disabled.
    ''' </summary>
    Enum MonitoringTypes As Short
        Disabled = 0
        DPRNT = 1
        Haas_MDC = 2
        DT60 = 3
        DPRNT_START_CMD = 4
        DPRNT_FINISH_CMD = 5
        Advanced = 6
    End Enum
    ''' <summary>
    ''' SendUseCallStatement stores MULTI, SINGLE or DISABLED, and blank text reads as Disabled.
    ''' </summary>
    Enum CallStatementType As Short
        Disabled = 0
        Enabled_Single_Level = 1
        Enabled_Multi_Level = 2
    End Enum
#Region " Constructor "
    ''' <summary>
    ''' inConfigFolder must not be Nothing, because EndsWith is called on it. When inConfigArray is
    ''' given, the file is not read at all: the array is copied slot by slot, entries beyond 512 are
    ''' dropped and missing ones are left empty.
    ''' </summary>
    Public Sub New(ByVal inConfigFolder As String, ByVal inCncName As String, Optional inConfigArray() As String = Nothing)
        ' Adds the separator only once, so "C:\Cfg" and "C:\Cfg\" both become "C:\Cfg\".
        If Not inConfigFolder.EndsWith("\") Then
            cfgConfigFolder = inConfigFolder + "\"
        Else
            cfgConfigFolder = inConfigFolder
        End If
        cfgCncName = inCncName
        ' Key and IV are fixed values derived with TruncateHash, so every instance encrypts the
        ' same way and a password saved by one instance decrypts in another. TripleDes already
        ' exists here because field initializers run before the constructor body. The key is sized
        ' KeySize\8 bytes and the IV BlockSize\8 bytes.
        tripleDes.Key = TruncateHash("YOUR_CONFIG_ENCRYPTION_KEY", TripleDes.KeySize \ 8)
        tripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)

        ' Nothing means load from disk. If the file is missing, Reload changes nothing and the
        ' slots stay as the initial empty strings.
        If inConfigArray Is Nothing Then
            Me.Reload()
        Else
            ' Temporary copying over of what was passed in.
            For index As Integer = 0 To (cfgArrayLength - 1)
                ' Cleared first so that slots past the end of a shorter input array read as empty
                ' rather than keeping earlier values.
                cfgSettingArray(index) = ""
            Next
            ' Entries are taken as they are, including Nothing. Save writes a Nothing slot as a
            ' blank line, so the line count is kept.
            For index As Integer = 0 To (inConfigArray.Length - 1)
                If index < Me.cfgArrayLength Then
                    cfgSettingArray(index) = inConfigArray(index)
                End If
            Next
        End If
    End Sub
#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Full path of the settings file: folder, machine name and the fixed .FWDNCConfig extension.
    ''' For example, folder C:\Cfg\ and name MILL1 give C:\Cfg\MILL1.FWDNCConfig.
    ''' </summary>
    Public ReadOnly Property ConfigFile As String
        Get
            Return cfgConfigFolder + cfgCncName + ".FWDNCConfig"
        End Get
    End Property
    ''' <summary>
    ''' Replaces every slot with the matching line of the file. Escaped &lt;13&gt; and &lt;10&gt;
    ''' stay as text in the array until a getter runs ParseString. When the file is missing nothing
    ''' changes. A read error is swallowed and happens before the clearing loop, so the previous
    ''' values survive.
    ''' </summary>
    Public Sub Reload()
        'Purpose:   Reload the settings from the disk
        'Inputs:    none
        'Outputs:   none
        Try
            If My.Computer.FileSystem.FileExists(Me.ConfigFile) = True Then
                ' Encoding.Unicode (UTF-16) must match what Save writes. The split is on CRLF
                ' only, which is why Save escapes lone CR and LF inside values.
                Dim strInitializationFileContents() As String = My.Computer.FileSystem.ReadAllText(Me.ConfigFile, System.Text.Encoding.Unicode).Split(New String() {vbCrLf}, StringSplitOptions.None)
                For i As Integer = 0 To cfgSettingArray.Length - 1
                    cfgSettingArray(i) = ""
                Next
                ' A file written by Save ends with CRLF, so the split yields 513 parts. The final
                ' empty part falls outside the 512 limit and is ignored, and a shorter file leaves
                ' the remaining slots empty.
                For i As Integer = 0 To strInitializationFileContents.Length - 1
                    If i < Me.cfgArrayLength Then
                        cfgSettingArray(i) = strInitializationFileContents(i)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Serializes all 512 slots into one string, one slot per line, and overwrites the file. Errors
    ''' are swallowed, and ReloadConfiguration is then not raised because it comes after the write
    ''' inside the same Try.
    ''' </summary>
    Public Sub Save()
        'Purpose:   Save settings to the disk
        'Inputs:    none
        'Outputs:   none
        Try
            ' Create a filecontents string from the config array
            Dim fileContents As String = ""
            ' Slot 0 always receives the running assembly's version at save time, replacing
            ' whatever was loaded. ConfigVersion, RtsString and RtsSendInterval all read this
            ' slot.
            cfgSettingArray(0) = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString.Trim
            For i As Integer = 0 To cfgArrayLength - 1
                ' A Nothing slot, which the array constructor can leave behind, becomes a blank
                ' line, so later indexes stay aligned with their line numbers.
                If cfgSettingArray(i) Is Nothing Then
                    fileContents = fileContents + vbCrLf
                Else
                    ' Embedded CR and LF are escaped so a multi-line value cannot spill into the
                    ' next slot's line. ParseString turns <13> and <10> back into characters for
                    ' the properties that decode.
                    fileContents = fileContents + cfgSettingArray(i).Replace(vbCr, "<13>").Replace(vbLf, "<10>") + vbCrLf
                End If
            Next
            ' Save the contens of the file
            My.Computer.FileSystem.WriteAllText(Me.ConfigFile, fileContents, False, System.Text.Encoding.Unicode)
            ' Raised only after the write has succeeded, with the machine name, so a handler can
            ' tell which configuration changed.
            RaiseEvent ReloadConfiguration(cfgCncName)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' Read-only because the same name also forms the settings file name in ConfigFile.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Return cfgCncName
        End Get
    End Property
    ''' <summary>
    ''' Maps slot 1 text to the enum by exact match after Trim. The match is case-sensitive: "Demo"
    ''' must be stored in that case, while the others are uppercase. Blank or unmatched text reads
    ''' as Unknown.
    ''' </summary>
    Public Property PortType As PortTypes
        Get
            If cfgSettingArray(1).Trim = "STANDARD" Then
                Return PortTypes.Standard
            ElseIf cfgSettingArray(1).Trim = "MOXA_TCP" Then
                Return PortTypes.Moxa_TCP
            ElseIf cfgSettingArray(1).Trim = "QUATECH_TCP" Then
                Return PortTypes.Quatech_TCP
            ElseIf cfgSettingArray(1).Trim = "FTP SERVER" Then
                Return PortTypes.FTP_Server
            ElseIf cfgSettingArray(1).Trim = "FTP CLIENT" Then
                Return PortTypes.FTP_Client
            ElseIf cfgSettingArray(1).Trim = "HEIDENHAIN TCP" Then
                Return PortTypes.Heidenhain_TCP
            ElseIf cfgSettingArray(1).Trim = "HEIDENHAIN RS232" Then
                Return PortTypes.Heidenhain_RS232
            ElseIf cfgSettingArray(1).Trim = "UNC" Then
                Return PortTypes.UNC
            ElseIf cfgSettingArray(1).Trim = "FOCAS" Then
                Return PortTypes.FOCAS
            ElseIf cfgSettingArray(1).Trim = "Demo" Then
                Return PortTypes.Demo
            ElseIf cfgSettingArray(1).Trim = "UNC INTERMEDIATE" Then
                Return PortTypes.UNC_Intermediate
            ElseIf cfgSettingArray(1).Trim = "ALTERNATE" Then
                Return PortTypes.Alternate
            ElseIf cfgSettingArray(1).Trim = "DIAGNOSTIC" Then
                Return PortTypes.Diagnostic
            Else
                Return PortTypes.Unknown
            End If
        End Get
        Set(ByVal value As PortTypes)
            ' Members with no text form here, such as TcpClient or Sftp, are saved as "-1", which
            ' the getter reads back as Unknown.
            If value = PortTypes.Standard Then
                cfgSettingArray(1) = "STANDARD"
            ElseIf value = PortTypes.Moxa_TCP Then
                cfgSettingArray(1) = "MOXA_TCP"
            ElseIf value = PortTypes.Quatech_TCP Then
                cfgSettingArray(1) = "QUATECH_TCP"
            ElseIf value = PortTypes.FTP_Server Then
                cfgSettingArray(1) = "FTP SERVER"
            ElseIf value = PortTypes.FTP_Client Then
                cfgSettingArray(1) = "FTP CLIENT"
            ElseIf value = PortTypes.Heidenhain_TCP Then
                cfgSettingArray(1) = "HEIDENHAIN TCP"
            ElseIf value = PortTypes.Heidenhain_RS232 Then
                cfgSettingArray(1) = "HEIDENHAIN RS232"
            ElseIf value = PortTypes.UNC Then
                cfgSettingArray(1) = "UNC"
            ElseIf value = PortTypes.FOCAS Then
                cfgSettingArray(1) = "FOCAS"
            ElseIf value = PortTypes.Demo Then
                cfgSettingArray(1) = "Demo"
            ElseIf value = PortTypes.UNC_Intermediate Then
                cfgSettingArray(1) = "UNC INTERMEDIATE"
            ElseIf value = PortTypes.Alternate Then
                cfgSettingArray(1) = "ALTERNATE"
            ElseIf value = PortTypes.Diagnostic Then
                cfgSettingArray(1) = "DIAGNOSTIC"
            Else
                cfgSettingArray(1) = "-1"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only Standard, Moxa_TCP and Quatech_TCP have a text form in slot 112. Anything else,
    ''' including blank text, both reads and writes as Standard.
    ''' </summary>
    Public Property BarcodePortType As PortTypes
        Get
            If cfgSettingArray(112).Trim = "STANDARD" Then
                Return PortTypes.Standard
            ElseIf cfgSettingArray(112).Trim = "MOXA_TCP" Then
                Return PortTypes.Moxa_TCP
            ElseIf cfgSettingArray(112).Trim = "QUATECH_TCP" Then
                Return PortTypes.Quatech_TCP
            Else
                Return PortTypes.Standard
            End If
        End Get
        Set(ByVal value As PortTypes)
            If value = PortTypes.Moxa_TCP Then
                cfgSettingArray(112) = "MOXA_TCP"
            ElseIf value = PortTypes.Quatech_TCP Then
                cfgSettingArray(112) = "QUATECH_TCP"
            Else
                cfgSettingArray(112) = "STANDARD"
            End If
        End Set
    End Property
    ''' <summary>
    ''' A Nothing or empty slot reads as "Default Group", but whitespace-only text is returned
    ''' unchanged. The setter trims, so assigning Nothing throws.
    ''' </summary>
    Public Property GroupName As String
        Get
            If cfgSettingArray(107) Is Nothing Then
                Return "Default Group"
            ElseIf cfgSettingArray(107) = "" Then
                Return "Default Group"
            Else
                Return cfgSettingArray(107)
            End If
        End Get
        Set(ByVal value As String)
            cfgSettingArray(107) = value.Trim
        End Set
    End Property

    ''' <summary>
    ''' Slot 6 holds quoted, comma-joined entries, for example "C:\A","C:\B" including the quotes.
    ''' The getter strips the outer quotes and splits on the quote-comma-quote separator, dropping
    ''' empty parts, so an empty slot gives an empty array. An exception, such as a Nothing slot,
    ''' gives Nothing.
    ''' </summary>
    Public Property ReceiveDirectories As String()
        Get
            Try
                Dim ReceiveDirs As String = cfgSettingArray(6)
                If ReceiveDirs.StartsWith("""") = True Then
                    ReceiveDirs = ReceiveDirs.Substring(1)
                End If
                If ReceiveDirs.EndsWith("""") = True Then
                    ReceiveDirs = ReceiveDirs.Substring(0, ReceiveDirs.Length - 1)
                End If
                ' Splitting on quote-comma-quote rather than on a bare comma lets a directory name
                ' contain commas: "C:\A,B","C:\C" gives C:\A,B and C:\C.
                Return ReceiveDirs.Split(New String() {""","""},
                                         StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As String())
            ' Nothing clears the slot, and an empty array also leaves it empty because the loop
            ' adds nothing.
            If value Is Nothing Then
                cfgSettingArray(6) = ""
            Else
                Dim inDirs As String = ""
                For i As Integer = 0 To value.Length - 1
                    If i > 0 Then inDirs += ","
                    ' Quotes inside each entry are removed so they cannot be mistaken for the
                    ' separator. A Nothing element throws here because Replace is called on it.
                    inDirs += """" + value(i).Replace("""", "") + """"
                Next
                cfgSettingArray(6) = inDirs
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses the same quoted-list format and parsing as ReceiveDirectories, stored in slot 7.
    ''' </summary>
    Public Property SendDirectories As String()
        Get
            Try
                Dim SendDirs As String = cfgSettingArray(7)
                If SendDirs.StartsWith("""") = True Then
                    SendDirs = SendDirs.Substring(1)
                End If
                If SendDirs.EndsWith("""") = True Then
                    SendDirs = SendDirs.Substring(0, SendDirs.Length - 1)
                End If
                Return SendDirs.Split(New String() {""","""},
                                      StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As String())
            If value Is Nothing Then
                cfgSettingArray(7) = ""
            Else
                Dim insDirs As String = ""
                For i As Integer = 0 To value.Length - 1
                    If i > 0 Then insDirs += ","
                    insDirs += """" + value(i).Replace("""", "") + """"
                Next
                cfgSettingArray(7) = insDirs
            End If
        End Set
    End Property
    ''' <summary>
    ''' The optional argument selects the form. Raw (the default) returns the actual characters,
    ''' while False returns the escaped text as stored. An empty slot means CRLF in raw form and
    ''' "&lt;13&gt;&lt;10&gt;" in escaped form. For example, stored "&lt;13&gt;&lt;10&gt;" read raw
    ''' becomes vbCrLf.
    ''' </summary>
    Public Property EOB(Optional ByVal inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    If cfgSettingArray(8) = "" Then
                        Return vbCrLf
                    Else
                        Return ParseString(cfgSettingArray(8), vbCrLf)
                    End If
                Else
                    If cfgSettingArray(8) = "" Then
                        Return "<13><10>"
                    Else
                        Return cfgSettingArray(8)
                    End If
                End If
            Catch
            End Try
            ' Reached only when an exception was thrown above, for example on a Nothing slot. It
            ' falls back to the same CRLF defaults in the requested form.
            If inRawFormat = True Then
                Return vbCrLf
            Else
                Return "<13><10>"
            End If
        End Get
        Set(ByVal value As String)
            ' ConvertToString escapes control characters so the stored text stays on one line. The
            ' inRawFormat argument has no effect on the setter.
            cfgSettingArray(8) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' Raw form decodes &lt;n&gt; escapes via ParseString, and an empty slot gives empty. The
    ''' escaped form returns slot 13 unchanged. The setter escapes through ConvertToString.
    ''' </summary>
    Public Property Leader(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(13), "")
                End If
                Return cfgSettingArray(13)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(13) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Leader, using slot 14.
    ''' </summary>
    Public Property Trailer(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(14), "")
                End If
                Return cfgSettingArray(14)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(14) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Leader, using slot 15.
    ''' </summary>
    Public Property SkipLinesThatContain(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(15), "")
                End If
                Return cfgSettingArray(15)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(15) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' The getter decodes like Leader. The setter, however, stores the value as given instead of
    ''' passing it through ConvertToString; Save still turns CR and LF into &lt;13&gt; and
    ''' &lt;10&gt;.
    ''' </summary>
    Public Property SkipLinesThatStartWith(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(16), "")
                End If
                Return cfgSettingArray(16)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(16) = value
        End Set
    End Property
    ''' <summary>
    ''' Same as SkipLinesThatStartWith: the getter decodes slot 38 and the setter stores the value
    ''' unescaped.
    ''' </summary>
    Public Property SkipDataUpToAndIncluding(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(38), "")
                End If
                Return cfgSettingArray(38)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(38) = value
        End Set
    End Property
    ''' <summary>
    ''' Same as SkipLinesThatStartWith: the getter decodes slot 98 and the setter stores the value
    ''' unescaped.
    ''' </summary>
    Public Property SkipAllDataAfter(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(98), "")
                End If
                Return cfgSettingArray(98)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(98) = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Leader with an escaping setter, using slot 17.
    ''' </summary>
    Public Property SkipDataStartingWith(Optional inRawFormat As Boolean = True) As String
        Get
            Try
                If inRawFormat = True Then
                    Return ParseString(cfgSettingArray(17), "")
                End If
                Return cfgSettingArray(17)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(17) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 18, with no escaping in either direction.
    ''' </summary>
    Public Property ReceiveFilenamePrefix As String
        Get
            Try
                Return cfgSettingArray(18)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(18) = value
        End Set
    End Property
    Public Property ReceiveFilenameSuffix As String
        Get
            Try
                Return cfgSettingArray(19)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(19) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 119, with no escaping in either direction.
    ''' </summary>
    Public Property ReceiveFilenameTruncateString As String
        Get
            Try
                Return cfgSettingArray(119)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(119) = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 20 uses the same quoted-list parsing as ReceiveDirectories. The setter skips Nothing
    ''' elements and turns a Nothing array into an empty slot. Any exception leaves the slot
    ''' unchanged.
    ''' </summary>
    Public Property ReceiveExtensionsToShow As String()
        Get
            Try
                Dim inExtensions As String = cfgSettingArray(20)
                If inExtensions.StartsWith("""") = True Then
                    inExtensions = inExtensions.Substring(1)
                End If
                If inExtensions.EndsWith("""") = True Then
                    inExtensions = inExtensions.Substring(0, inExtensions.Length - 1)
                End If
                Return inExtensions.Split(New String() {""","""},
                                          StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As String())
            Try
                Dim ReceiveExtensions As String = ""
                If value IsNot Nothing Then
                    For i As Integer = 0 To value.Length - 1
                        If value(i) IsNot Nothing Then
                            If i > 0 Then ReceiveExtensions += ","
                            ReceiveExtensions += """" + value(i).Replace("""", "") + """"
                        End If
                    Next
                End If
                cfgSettingArray(20) = ReceiveExtensions
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 21, returned exactly as stored.
    ''' </summary>
    Public Property SendFilenamePrefix As String
        Get
            Return cfgSettingArray(21)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(21) = value
        End Set
    End Property
    ''' <summary>
    ''' Exact uppercase match on slot 166 after Trim. Blank or unknown text reads as Never, which is
    ''' also what the setter writes for any other value.
    ''' </summary>
    Public Property SendAllowShortcuts As ShortcutPermission
        Get
            If cfgSettingArray(166).Trim = "ANYWHERE" Then
                Return ShortcutPermission.Anywhere
            ElseIf cfgSettingArray(166).Trim = "PERMITTED DIRECTORIES" Then
                Return ShortcutPermission.Permitted_Directories
            Else
                Return ShortcutPermission.Never
            End If
        End Get
        Set(ByVal value As ShortcutPermission)
            If value = ShortcutPermission.Anywhere Then
                cfgSettingArray(166) = "ANYWHERE"
            ElseIf value = ShortcutPermission.Permitted_Directories Then
                cfgSettingArray(166) = "PERMITTED DIRECTORIES"
            Else
                cfgSettingArray(166) = "NEVER"
            End If
        End Set
    End Property
    Public Property SendFilenameSuffix As String
        Get
            Return cfgSettingArray(22)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(22) = value
        End Set
    End Property
    ''' <summary>
    ''' Per-path send suffixes occupy slots 150 to 154 in order. Path display names are in 125 to
    ''' 129 and path locations in 189 to 193.
    ''' </summary>
    Public Property SendFilenameSuffixPath1 As String
        Get
            Return cfgSettingArray(150)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(150) = value
        End Set
    End Property
    Public Property SendFilenameSuffixPath2 As String
        Get
            Return cfgSettingArray(151)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(151) = value
        End Set
    End Property
    Public Property SendFilenameSuffixPath3 As String
        Get
            Return cfgSettingArray(152)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(152) = value
        End Set
    End Property
    Public Property SendFilenameSuffixPath4 As String
        Get
            Return cfgSettingArray(153)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(153) = value
        End Set
    End Property
    Public Property SendFilenameSuffixPath5 As String
        Get
            Return cfgSettingArray(154)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(154) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 178, returned exactly as stored.
    ''' </summary>
    Public Property SendRenameBeforeSending As String
        Get
            Return cfgSettingArray(178)
        End Get
        Set(value As String)
            cfgSettingArray(178) = value
        End Set
    End Property
    ''' <summary>
    ''' Per-path receive suffixes occupy slots 145 to 149, matching paths 1 to 5.
    ''' </summary>
    Public Property ReceiveFilenameSuffixPath1 As String
        Get
            Return cfgSettingArray(145)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(145) = value
        End Set
    End Property
    Public Property ReceiveFilenameSuffixPath2 As String
        Get
            Return cfgSettingArray(146)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(146) = value
        End Set
    End Property
    Public Property ReceiveFilenameSuffixPath3 As String
        Get
            Return cfgSettingArray(147)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(147) = value
        End Set
    End Property
    Public Property ReceiveFilenameSuffixPath4 As String
        Get
            Return cfgSettingArray(148)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(148) = value
        End Set
    End Property
    Public Property ReceiveFilenameSuffixPath5 As String
        Get
            Return cfgSettingArray(149)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(149) = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as the enum's number. A blank slot is written back as "0" by this getter, so reading
    ''' changes the array. Non-numeric text or a number outside Short range falls back to 0
    ''' (num_leading_and_comment). A number with no matching member, such as 9, is returned as that
    ''' value.
    ''' </summary>
    Public Property ReceiveFocasDefaultFilename As FocasReceiveDefaultTypes
        Get
            Dim res As Integer = 0
            Try
                If cfgSettingArray(200) = "" Then
                    cfgSettingArray(200) = "0"
                End If
                res = CShort(cfgSettingArray(200).Trim)
            Catch ex As Exception

            End Try
            Return CShort(res)
        End Get
        Set(value As FocasReceiveDefaultTypes)
            ' Converting through Short stores the number, not the name;
            ' O_num_no_leading_and_comment is saved as "8".
            Dim a As Short = value
            cfgSettingArray(200) = a.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Slot 23 is parsed like ReceiveDirectories. The setter also skips blank elements and strips
    ''' quotes by writing into the caller's array, so the passed array is changed.
    ''' </summary>
    Public Property SendExtensionsToShow As String()
        Get
            Try
                Dim inExtensions As String = cfgSettingArray(23)
                If inExtensions.StartsWith("""") = True Then
                    inExtensions = inExtensions.Substring(1)
                End If
                If inExtensions.EndsWith("""") = True Then
                    inExtensions = inExtensions.Substring(0, inExtensions.Length - 1)
                End If
                Return inExtensions.Split(New String() {""","""},
                                          StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As String())
            Try
                Dim SendExtensions As String = ""
                If value IsNot Nothing Then
                    For i As Integer = 0 To value.Length - 1
                        If value(i) IsNot Nothing AndAlso Not value(i).Trim = "" Then
                            value(i) = value(i).Replace("""", "")
                            If i > 0 Then
                                SendExtensions += ","
                            End If
                            SendExtensions += """" + value(i) + """"
                        End If
                    Next
                End If
                cfgSettingArray(23) = SendExtensions
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Blank or non-numeric text in slot 2 reads as 1. No range check is made on either read or
    ''' write.
    ''' </summary>
    Public Property ComPort As Integer
        Get
            Try
                Return CInt(cfgSettingArray(2).Trim)
            Catch
                Return 1
            End Try
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(2) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Reads -1 when slot 113 is blank or unparsable. The setter stores any integer.
    ''' </summary>
    Public Property BarcodeComPort As Integer
        Get
            Try
                If cfgSettingArray(113) = "" Then
                    Return -1
                End If
                Return CInt(cfgSettingArray(113).Trim)
            Catch
                Return -1
            End Try
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(113) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Never negative: negative stored text reads as 0, a negative assignment is saved as 0, and
    ''' blank means 0.
    ''' </summary>
    Public Property UNCTargetFlushHours As Integer
        Get
            Try
                If cfgSettingArray(122) = "" Then
                    Return 0
                End If
                Dim tempValue As Integer = CInt(cfgSettingArray(122).Trim)
                If tempValue < 0 Then tempValue = 0
                Return tempValue
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then value = 0
            cfgSettingArray(122) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' The getter does not apply the whitelist: any integer text in slot 9 is returned as is, and
    ''' blank or bad text gives 4800.
    ''' </summary>
    Public Property BaudRate As Integer
        Get
            Try
                Return CInt(cfgSettingArray(9).Trim)
            Catch
                Return 4800
            End Try
        End Get
        Set(ByVal value As Integer)
            ' Only the listed standard rates are kept. Any other value, for example 9601, is saved
            ' as 4800.
            If value = 110 Or value = 300 Or value = 600 Or value = 1200 Or value = 2400 Or
                value = 4800 Or value = 9600 Or value = 14400 Or value = 19200 Or
                value = 28800 Or value = 38400 Or value = 57600 Or value = 115200 Then
                cfgSettingArray(9) = value.ToString.Trim
            Else
                cfgSettingArray(9) = "4800"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same whitelist as BaudRate, but the default for blank, bad or rejected values is 9600 (slot
    ''' 114).
    ''' </summary>
    Public Property BarcodeBaudRate As Integer
        Get
            Try
                If cfgSettingArray(114) = "" Then
                    Return 9600
                End If
                Return CInt(cfgSettingArray(114).Trim)
            Catch
                Return 9600
            End Try
        End Get
        Set(ByVal value As Integer)
            If value = 110 Or value = 300 Or value = 600 Or value = 1200 Or value = 2400 Or
                value = 4800 Or value = 9600 Or value = 14400 Or value = 19200 Or
                value = 28800 Or value = 38400 Or value = 57600 Or value = 115200 Then
                cfgSettingArray(114) = value.ToString.Trim
            Else
                cfgSettingArray(114) = "9600"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Blank or bad text reads as 7. The setter accepts only 7 or 8 and saves anything else as 7.
    ''' </summary>
    Public Property DataBits As Integer
        Get
            Try
                If cfgSettingArray(10) = "" Then
                    Return 7
                End If
                Return CInt(cfgSettingArray(10).Trim)
            Catch
                Return 7
            End Try
        End Get
        Set(ByVal value As Integer)
            If value = 7 Or value = 8 Then
                cfgSettingArray(10) = value.ToString.Trim
            Else
                cfgSettingArray(10) = "7"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rule as DataBits, but the default is 8 (slot 115).
    ''' </summary>
    Public Property BarcodeDataBits As Integer
        Get
            Try
                If cfgSettingArray(115) = "" Then
                    Return 8
                End If
                Return CInt(cfgSettingArray(115).Trim)
            Catch
                Return 8
            End Try
        End Get
        Set(ByVal value As Integer)
            If value = 7 Or value = 8 Then
                cfgSettingArray(115) = value.ToString.Trim
            Else
                cfgSettingArray(115) = "8"
            End If
        End Set
    End Property
    ''' <summary>
    ''' CDec parses with the current culture and the result narrows to Single. Blank or bad text
    ''' reads as 1, while a value other than 1, 1.5 or 2 is saved as 2, so the read and write
    ''' defaults differ.
    ''' </summary>
    Public Property BarcodeStopBits As Single
        Get
            Try
                If cfgSettingArray(116) = "" Then
                    Return 1
                End If
                Return CDec(cfgSettingArray(116).Trim)
            Catch
                Return 1
            End Try
        End Get
        Set(ByVal value As Single)
            If value = 1 Or value = 1.5 Or value = 2 Then
                cfgSettingArray(116) = value.ToString.Trim
            Else
                cfgSettingArray(116) = "2"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rules as BarcodeStopBits, in slot 11: unparsable text reads as 1 and rejected values
    ''' are saved as 2.
    ''' </summary>
    Public Property StopBits As Single
        Get
            Try
                Return CDec(cfgSettingArray(11).Trim)
            Catch
                Return 1
            End Try
        End Get
        Set(ByVal value As Single)
            If value = 1 Or value = 1.5 Or value = 2 Then
                cfgSettingArray(11) = value.ToString.Trim
            Else
                cfgSettingArray(11) = "2"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Case-insensitive comparison. EVEN, blank and any unrecognized text, including MARK, all read
    ''' as Even.
    ''' </summary>
    Public Property Parity As ParityTypes
        Get
            Try
                If cfgSettingArray(12).ToUpper.Trim = "ODD" Then
                    Return ParityTypes.Odd
                ElseIf cfgSettingArray(12).ToUpper.Trim = "NONE" Then
                    Return ParityTypes.None
                ElseIf cfgSettingArray(12).ToUpper.Trim = "EIA" Then
                    Return ParityTypes.EIA
                Else
                    Return ParityTypes.Even
                End If
            Catch
            End Try
            Return ParityTypes.Even
        End Get
        Set(ByVal value As ParityTypes)
            If value = ParityTypes.EIA Then
                cfgSettingArray(12) = "EIA"
            ElseIf value = ParityTypes.Odd Then
                cfgSettingArray(12) = "ODD"
            ElseIf value = ParityTypes.None Then
                cfgSettingArray(12) = "NONE"
            Else
                cfgSettingArray(12) = "EVEN"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only text equal to EVEN reads as Even; anything else, including blank, reads as None. The
    ''' Catch path, such as a Nothing slot, returns Even.
    ''' </summary>
    Public Property BarcodeParity As ParityTypes
        Get
            Try
                If cfgSettingArray(117).ToUpper.Trim = "EVEN" Then
                    Return ParityTypes.Even
                Else
                    Return ParityTypes.None
                End If
            Catch
            End Try
            Return ParityTypes.Even
        End Get
        Set(ByVal value As ParityTypes)
            If value = ParityTypes.Even Then
                cfgSettingArray(117) = "EVEN"
            Else
                cfgSettingArray(117) = "NONE"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain text slots 25 and 26, with no escaping.
    ''' </summary>
    Public Property ProgramIdString1 As String
        Get
            Return cfgSettingArray(25)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(25) = value
        End Set
    End Property
    Public Property ProgramIdString2 As String
        Get
            Return cfgSettingArray(26)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(26) = value
        End Set
    End Property
    ''' <summary>
    ''' A Nothing or empty slot reads as UNKNOWN_DATA, but whitespace-only text is returned
    ''' unchanged.
    ''' </summary>
    Public Property DefaultFilename As String
        Get
            If cfgSettingArray(27) Is Nothing Then
                Return "UNKNOWN_DATA"
            ElseIf cfgSettingArray(27) = "" Then
                Return "UNKNOWN_DATA"
            Else
                Return cfgSettingArray(27)
            End If
        End Get
        Set(ByVal value As String)
            cfgSettingArray(27) = value
        End Set
    End Property
    ''' <summary>
    ''' Single-value view over BinaryFileExtensions. It reads the first entry, or Nothing when the
    ''' list is empty or unreadable. It writes a one-element list, replacing any other extensions.
    ''' </summary>
    <Obsolete("Recommended to use BinaryFileExtensions() instead for multiple extension support.")>
    Public Property BinaryFileExtension As String
        Get
            Return BinaryFileExtensions?.FirstOrDefault
        End Get
        Set(ByVal value As String)
            BinaryFileExtensions = New String() {value}
        End Set
    End Property
    ''' <summary>
    ''' Quoted list in slot 31 with the same format as ReceiveDirectories. A Nothing array clears
    ''' the slot, and a Nothing element throws in the setter.
    ''' </summary>
    Public Property BinaryFileExtensions As String()
        Get
            Try
                Dim inBinaryExtension As String = cfgSettingArray(31)
                If inBinaryExtension.StartsWith("""") = True Then
                    inBinaryExtension = inBinaryExtension.Substring(1)
                End If
                If inBinaryExtension.EndsWith("""") = True Then
                    inBinaryExtension = inBinaryExtension.Substring(0, inBinaryExtension.Length - 1)
                End If
                Return inBinaryExtension.Split(New String() {""","""},
                                               StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As String())
            If value Is Nothing Then
                cfgSettingArray(31) = ""
            Else
                Dim inExts As String = ""
                For i As Integer = 0 To value.Length - 1
                    If i > 0 Then inExts += ","
                    inExts += """" + value(i).Replace("""", "") + """"
                Next
                cfgSettingArray(31) = inExts
            End If
        End Set
    End Property
    ''' <summary>
    ''' Parses slot 0 with CDec. Text that CDec cannot parse lands in the Catch, and the property
    ''' then returns Nothing, which as a Decimal is 0.
    ''' </summary>
    Public ReadOnly Property ConfigVersion As Decimal
        Get
            Try
                Return CDec(cfgSettingArray(0))
            Catch
            End Try
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Remote command texts are plain slots with no escaping: Get 28, Put 29, DNC 30, Dir 132,
    ''' DirProgramID 133, Search 108, Truncate 160 and ToIgnore 111.
    ''' </summary>
    Public Property RemoteCommandGet As String
        Get
            Return cfgSettingArray(28)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(28) = value
        End Set
    End Property
    Public Property RemoteCommandTruncate As String
        Get
            Return cfgSettingArray(160)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(160) = value
        End Set
    End Property
    Public Property RemoteCommandToIgnore As String
        Get
            Return cfgSettingArray(111)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(111) = value
        End Set
    End Property
    Public Property RemoteCommandPut As String
        Get
            Return cfgSettingArray(29)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(29) = value
        End Set
    End Property
    Public Property RemoteCommandDNC As String
        Get
            Return cfgSettingArray(30)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(30) = value
        End Set
    End Property
    Public Property RemoteCommandDir As String
        Get
            Return cfgSettingArray(132)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(132) = value
        End Set
    End Property
    Public Property RemoteCommandDirProgramID As String
        Get
            Return cfgSettingArray(133)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(133) = value
        End Set
    End Property
    Public Property RemoteCommandSearch As String
        Get
            Return cfgSettingArray(108)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(108) = value
        End Set
    End Property
    Public Property RemoteUNCFile As String
        Get
            Return cfgSettingArray(134)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(134) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 3, stored without any format check.
    ''' </summary>
    Public Property IpAddress As String
        Get
            Return cfgSettingArray(3)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(3) = value
        End Set
    End Property
    ''' <summary>
    ''' Blank text gives -1, and unparsable text also ends at -1 after the Catch.
    ''' </summary>
    Public Property TcpPort As Integer
        Get
            Try
                If cfgSettingArray(4).Trim = "" Then
                    Return -1
                Else
                    Return CInt(cfgSettingArray(4).Trim)
                End If
            Catch ex As Exception
            End Try
            Return -1
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(4) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Blank text gives -1, but unparsable text falls through to 0, so the two failure cases return
    ''' different values.
    ''' </summary>
    Public Property DprntTcpPort As Integer
        Get
            Try
                If cfgSettingArray(186).Trim = "" Then
                    Return -1
                Else
                    Return CInt(cfgSettingArray(186).Trim)
                End If
            Catch ex As Exception
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(186) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Display names for paths 1 to 5 are plain text in slots 125 to 129.
    ''' </summary>
    Public Property Path1Name As String
        Get
            Return cfgSettingArray(125)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(125) = value
        End Set
    End Property
    Public Property Path2Name As String
        Get
            Return cfgSettingArray(126)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(126) = value
        End Set
    End Property
    Public Property Path3Name As String
        Get
            Return cfgSettingArray(127)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(127) = value
        End Set
    End Property
    Public Property Path4Name As String
        Get
            Return cfgSettingArray(128)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(128) = value
        End Set
    End Property
    Public Property Path5Name As String
        Get
            Return cfgSettingArray(129)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(129) = value
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps only text of at least 9 characters that starts with "//"; anything else is
    ''' stored as empty. Accepted text is uppercased and gets a trailing "/", so "//abc/prg1"
    ''' becomes "//ABC/PRG1/". A Nothing value throws on Length.
    ''' </summary>
    Public Property Path1Path As String
        Get
            Return cfgSettingArray(189)
        End Get
        Set(value As String)
            If value.Length < 9 Then
                value = ""
            Else
                If Not value.StartsWith("//") Then
                    value = ""
                Else
                    value = value.ToUpper
                    If Not value.EndsWith("/") Then
                        value += "/"
                    End If
                End If
            End If
            cfgSettingArray(189) = value
        End Set
    End Property
    ''' <summary>
    ''' Same rules as Path1Path, stored in slot 190.
    ''' </summary>
    Public Property Path2Path As String
        Get
            Return cfgSettingArray(190)
        End Get
        Set(value As String)
            If value.Length < 9 Then
                value = ""
            Else
                If Not value.StartsWith("//") Then
                    value = ""
                Else
                    value = value.ToUpper
                    If Not value.EndsWith("/") Then
                        value += "/"
                    End If
                End If
            End If
            cfgSettingArray(190) = value
        End Set
    End Property
    ''' <summary>
    ''' Same rules as Path1Path, stored in slot 191.
    ''' </summary>
    Public Property Path3Path As String
        Get
            Return cfgSettingArray(191)
        End Get
        Set(value As String)
            If value.Length < 9 Then
                value = ""
            Else
                If Not value.StartsWith("//") Then
                    value = ""
                Else
                    value = value.ToUpper
                    If Not value.EndsWith("/") Then
                        value += "/"
                    End If
                End If
            End If
            cfgSettingArray(191) = value
        End Set
    End Property
    ''' <summary>
    ''' Same rules as Path1Path, stored in slot 192.
    ''' </summary>
    Public Property Path4Path As String
        Get
            Return cfgSettingArray(192)
        End Get
        Set(value As String)
            If value.Length < 9 Then
                value = ""
            Else
                If Not value.StartsWith("//") Then
                    value = ""
                Else
                    value = value.ToUpper
                    If Not value.EndsWith("/") Then
                        value += "/"
                    End If
                End If
            End If
            cfgSettingArray(192) = value
        End Set
    End Property
    ''' <summary>
    ''' Same rules as Path1Path, stored in slot 193.
    ''' </summary>
    Public Property Path5Path As String
        Get
            Return cfgSettingArray(193)
        End Get
        Set(value As String)
            If value.Length < 9 Then
                value = ""
            Else
                If Not value.StartsWith("//") Then
                    value = ""
                Else
                    value = value.ToUpper
                    If Not value.EndsWith("/") Then
                        value += "/"
                    End If
                End If
            End If
            cfgSettingArray(193) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 5. UncReturn falls back to this value when its own slot is blank.
    ''' </summary>
    Public Property UncTarget As String
        Get
            Return cfgSettingArray(5)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(5) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 162. UncPassword reads as empty whenever this is blank.
    ''' </summary>
    Public Property UncUsername As String
        Get
            Return cfgSettingArray(162)
        End Get
        Set(value As String)
            cfgSettingArray(162) = value
        End Set
    End Property
    ''' <summary>
    ''' Stored encrypted by EncryptData in slot 163. It reads as empty when no UNC username is set,
    ''' whatever the slot holds. Unlike Password, decryption errors are not caught here and reach
    ''' the caller.
    ''' </summary>
    Public Property UncPassword As String
        Get
            If UncUsername.Trim.Length < 1 Then Return ""
            Return DecryptData(cfgSettingArray(163))
        End Get
        Set(value As String)
            ' An empty string is encrypted rather than stored blank. Nothing throws inside
            ' EncryptData when the string is converted to bytes.
            cfgSettingArray(163) = EncryptData(value)
        End Set
    End Property
    Public Property ServerUsername As String
        Get
            Return cfgSettingArray(164)
        End Get
        Set(value As String)
            cfgSettingArray(164) = value
        End Set
    End Property
    ''' <summary>
    ''' Stored encrypted in slot 165. An empty slot decrypts to empty, while text that is not valid
    ''' Base64 or does not decrypt throws to the caller.
    ''' </summary>
    Public Property ServerPassword As String
        Get
            Return DecryptData(cfgSettingArray(165))
        End Get
        Set(value As String)
            cfgSettingArray(165) = EncryptData(value)
        End Set
    End Property
    ''' <summary>
    ''' Blank text means the same location as UncTarget. A Nothing slot throws on Trim.
    ''' </summary>
    Public Property UncReturn As String
        Get
            Dim inValue As String = cfgSettingArray(121)
            If inValue.Trim = "" Then
                Return UncTarget
            Else
                Return inValue
            End If
        End Get
        Set(ByVal value As String)
            cfgSettingArray(121) = value
        End Set
    End Property
    ''' <summary>
    ''' Uses a substring test on the uppercased text, so blank reads as False. The setter writes
    ''' TRUE or FALSE.
    ''' </summary>
    Public Property UncAutoReturn As Boolean
        Get
            If cfgSettingArray(180).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(180) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Shares slot 143 with UncFilesToPurgeExtensions, which treats the same text as a quoted list.
    ''' The setter adds a leading dot to values longer than one character that contain no dot, so
    ''' "nc" becomes ".nc". A lone "." becomes empty, and a single character such as "x" is stored
    ''' as is.
    ''' </summary>
    Public Property UncExtensionToDelete As String
        Get
            Return cfgSettingArray(143)
        End Get
        Set(ByVal value As String)
            If value.Length > 1 And Not value.Contains(".") Then
                value = "." + value
            End If
            If value = "." Then value = ""
            cfgSettingArray(143) = value
        End Set
    End Property

    ''' <summary>
    ''' Quoted-list view of slot 143. The setter trims each entry, skips empty ones and adds a
    ''' missing leading dot, writing back into the caller's array. For example, {" nc", ".tap"} is
    ''' stored as ".nc",".tap" with the quotes.
    ''' </summary>
    Public Property UncFilesToPurgeExtensions As String()
        Get
            Try
                Dim aExtensions As String = cfgSettingArray(143)
                If aExtensions.StartsWith("""") = True Then
                    aExtensions = aExtensions.Substring(1)
                End If
                If aExtensions.EndsWith("""") = True Then
                    aExtensions = aExtensions.Substring(0, aExtensions.Length - 1)
                End If
                Return aExtensions.Split(New String() {""","""},
                                         StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As String())
            If value Is Nothing Then
                cfgSettingArray(143) = ""
            Else
                Dim aExtensions As String = ""
                For index As Integer = 0 To (value.Length - 1)
                    value(index) = value(index).Trim
                    If value(index).Length > 0 Then
                        If Not value(index).StartsWith(".") Then
                            value(index) = "." + value(index)
                        End If
                        If index > 0 Then
                            aExtensions += ","
                        End If
                        aExtensions += """" + value(index).Replace("""", "") + """"
                    End If
                Next
                cfgSettingArray(143) = aExtensions
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer in slot 32. Blank or bad text reads as 0.
    ''' </summary>
    Public Property HaltResetWhenIdleInterval As Integer
        Get
            Try
                Return CInt(cfgSettingArray(32).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(32) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Case-insensitive exact match. Blank or unknown text reads as XON_XOFF, which the setter also
    ''' writes for any value not listed.
    ''' </summary>
    Public Property Handshake As HandshakeTypes
        Get
            If cfgSettingArray(33).ToUpper.Trim = "XMODEM" Then
                Return HandshakeTypes.XModem
            ElseIf cfgSettingArray(33).ToUpper.Trim = "BOTH" Then
                Return HandshakeTypes.Both
            ElseIf cfgSettingArray(33).ToUpper.Trim = "RTS/CTS" Then
                Return HandshakeTypes.RTS_CTS
            ElseIf cfgSettingArray(33).ToUpper.Trim = "NONE" Then
                Return HandshakeTypes.None
            Else
                Return HandshakeTypes.XON_XOFF
            End If
        End Get
        Set(ByVal value As HandshakeTypes)
            If value = HandshakeTypes.XModem Then
                cfgSettingArray(33) = "XMODEM"
            ElseIf value = HandshakeTypes.Both Then
                cfgSettingArray(33) = "BOTH"
            ElseIf value = HandshakeTypes.RTS_CTS Then
                cfgSettingArray(33) = "RTS/CTS"
            ElseIf value = HandshakeTypes.None Then
                cfgSettingArray(33) = "NONE"
            Else
                cfgSettingArray(33) = "XON/XOFF"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer in slot 34. Blank or bad text reads as 0.
    ''' </summary>
    Public Property RetryOpenPortInterval As Integer
        Get
            Try
                If cfgSettingArray(34).Trim = "" Then
                    Return 0
                End If
                Return CInt(cfgSettingArray(34).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(34) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Values below 1 read as 7 and are also saved as 7, but blank or unparsable text reaches the
    ''' final line and reads as 3.
    ''' </summary>
    Public Property SafetyTimeout As Integer
        Get
            Try
                Dim inValue As Integer = CInt(cfgSettingArray(35).Trim)
                If inValue < 1 Then
                    Return 7
                Else
                    Return inValue
                End If
            Catch
            End Try
            Return 3
        End Get
        Set(ByVal value As Integer)
            If value < 1 Then
                value = 7
            End If
            cfgSettingArray(35) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Blank text skips the parse and falls through to 0, as does text that fails to parse.
    ''' </summary>
    Public Property SendWithoutXonAfter As Integer
        Get
            Try
                If cfgSettingArray(103) = "" Then
                Else
                    Return CInt(cfgSettingArray(103).Trim)
                End If
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(103) = value.ToString.Trim
        End Set
    End Property

    ''' <summary>
    ''' Returns empty whenever the version stamp in slot 0 begins with 15 through 21, whatever slot
    ''' 36 holds. Otherwise it returns the escaped text as stored, without decoding. The setter
    ''' escapes through ConvertToString.
    ''' </summary>
    Public Property RtsString As String
        Get
            Dim inString As String = cfgSettingArray(36)
            If cfgSettingArray(0).ToUpper.StartsWith("21") Or cfgSettingArray(0).ToUpper.StartsWith("20") Or cfgSettingArray(0).ToUpper.StartsWith("19") Or cfgSettingArray(0).ToUpper.StartsWith("18") Or cfgSettingArray(0).ToUpper.StartsWith("17") Or cfgSettingArray(0).ToUpper.StartsWith("16") Or cfgSettingArray(0).ToUpper.StartsWith("15") Then
                inString = ""
            End If
            Return inString
        End Get
        Set(ByVal value As String)
            Dim inString As String = ConvertToString(value)
            cfgSettingArray(36) = inString
        End Set
    End Property
    ''' <summary>
    ''' Follows the same version rule as RtsString: a slot 0 starting with 15 through 21 gives 0,
    ''' and unparsable slot 37 text also gives 0.
    ''' </summary>
    Public Property RtsSendInterval As Integer
        Get
            Try
                Dim inValue As Integer = CInt(cfgSettingArray(37).Trim)
                If cfgSettingArray(0).ToUpper.StartsWith("21") Or cfgSettingArray(0).ToUpper.StartsWith("20") Or cfgSettingArray(0).ToUpper.StartsWith("19") Or cfgSettingArray(0).ToUpper.StartsWith("18") Or cfgSettingArray(0).ToUpper.StartsWith("17") Or cfgSettingArray(0).ToUpper.StartsWith("16") Or cfgSettingArray(0).ToUpper.StartsWith("15") Then
                    inValue = 0
                End If
                Return inValue
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(37) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' The delay settings are plain integers that read as 0 when blank or unparsable: character 39,
    ''' character first block 48, block 40, block first block 92 and receive timeout 52.
    ''' </summary>
    Public Property CharacterDelay As Integer
        Get
            Try
                Return CInt(cfgSettingArray(39).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(39) = value.ToString.Trim
        End Set
    End Property

    Public Property CharacterDelayFirstBlock As Integer
        Get
            Try
                Return CInt(cfgSettingArray(48).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(48) = value.ToString.Trim
        End Set
    End Property
    Public Property BlockDelay As Integer
        Get
            Try
                Return CInt(cfgSettingArray(40).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(40) = value.ToString.Trim
        End Set
    End Property
    Public Property BlockDelayFirstBlock As Integer
        Get
            Try
                Return CInt(cfgSettingArray(92).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(92) = value.ToString.Trim
        End Set
    End Property
    Public Property ReceiveTimeout As Integer
        Get
            Try
                Return CInt(cfgSettingArray(52).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(52) = value.ToString.Trim
        End Set
    End Property

    ''' <summary>
    ''' Substring match on uppercased slot 137, so any text containing SMALL reads as Small even if
    ''' it also contains LARGE. Everything else reads as Normal.
    ''' </summary>
    Public Property SendBufferLevel As BufferLevelTypes
        Get
            Try
                If cfgSettingArray(137).ToUpper.Trim.Contains("SMALL") Then
                    Return BufferLevelTypes.Small
                ElseIf cfgSettingArray(137).ToUpper.Trim.Contains("LARGE") Then
                    Return BufferLevelTypes.Large
                End If
            Catch
            End Try
            Return BufferLevelTypes.Normal
        End Get
        Set(ByVal value As BufferLevelTypes)
            If value = BufferLevelTypes.Small Then
                cfgSettingArray(137) = "SMALL"
            ElseIf value = BufferLevelTypes.Large Then
                cfgSettingArray(137) = "LARGE"
            Else
                cfgSettingArray(137) = "NORMAL"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Blank or unparsable slot 104 reads as 5. The setter stores any integer unchecked.
    ''' </summary>
    Public Property HaasPollInterval As Integer
        Get
            Try
                If cfgSettingArray(104) = "" Then
                    Return 5
                End If
                Return CInt(cfgSettingArray(104).Trim)
            Catch
            End Try
            Return 5
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(104) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Blank or bad text reads as 0. The setter turns negative values into 0, but the getter
    ''' returns stored negatives as they are.
    ''' </summary>
    Public Property HaasRefTimeMacro As Integer
        Get
            Try
                If cfgSettingArray(167) = "" Then
                    Return 0
                End If
                Return CInt(cfgSettingArray(167).Trim)
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                value = 0
            End If
            cfgSettingArray(167) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' A Nothing or empty slot 157 reads as the built-in text "DISABLE MDC". Whitespace-only text
    ''' is returned unchanged.
    ''' </summary>
    Public Property HaasPollDisableCommand As String
        Get
            If cfgSettingArray(157) Is Nothing Then
                Return "DISABLE MDC"
            ElseIf cfgSettingArray(157).Length < 1 Then
                Return "DISABLE MDC"
            Else
                Return cfgSettingArray(157)
            End If
        End Get
        Set(ByVal value As String)
            cfgSettingArray(157) = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing, empty or unparsable text reads as 3, but a stored number outside 1 to 60 is
    ''' returned unchanged. The setter replaces anything outside 1 to 60 with 3, so 90 is saved as
    ''' 3.
    ''' </summary>
    Public Property HaasPollDisableMinutes As Integer
        Get
            Try
                If cfgSettingArray(158) Is Nothing Then
                    Return 3
                ElseIf cfgSettingArray(158).Length < 1 Then
                    Return 3
                Else
                    Return CInt(cfgSettingArray(158))
                End If
            Catch
            End Try
            Return 3
        End Get
        Set(ByVal value As Integer)
            If value < 1 Then value = 3
            If value > 60 Then value = 3
            cfgSettingArray(158) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE turns it off, so a blank slot reads True.
    ''' FilenameSetsPartID clears it when that setting is enabled.
    ''' </summary>
    Public Property HaasUseONumber As Boolean
        Get
            If cfgSettingArray(139).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(139) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE in slot 156 turns it off.
    ''' </summary>
    Public Property HaasDetermineMDI As Boolean
        Get
            If cfgSettingArray(156).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(156) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False: only text containing TRUE in slot 181 turns it on.
    ''' </summary>
    Public Property SendDirectToSearch As Boolean
        Get
            If cfgSettingArray(181).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(181) = value.ToString.ToUpper.Trim
        End Set
    End Property

    ''' <summary>
    ''' Integer in slot 105. Blank or unparsable text reads as -1.
    ''' </summary>
    Public Property LengthOfCommandSearch As Integer
        Get
            Try
                Return CInt(cfgSettingArray(105).Trim)
            Catch
            End Try
            Return -1
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(105) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 135, stored unencrypted next to the encrypted Password.
    ''' </summary>
    Public Property Username As String
        Get
            Return cfgSettingArray(135)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(135) = value
        End Set
    End Property
    ''' <summary>
    ''' An empty value is stored as empty rather than encrypted. Any decryption error reads as
    ''' empty, so a corrupted slot looks like no password.
    ''' </summary>
    Public Property Password As String
        Get
            Try
                If cfgSettingArray(136) = "" Then Return ""
                Return DecryptData(cfgSettingArray(136))
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            Try
                If value = "" Then
                    cfgSettingArray(136) = ""
                Else
                    cfgSettingArray(136) = EncryptData(value)
                End If
            Catch ex As Exception
                ' Any encryption failure also clears the slot instead of keeping an older value.
                cfgSettingArray(136) = ""
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Integer in slot 49. Blank or bad text reads as 10.
    ''' </summary>
    Public Property ActivityLogSize As Integer
        Get
            Try
                If cfgSettingArray(49) = "" Then
                    Return 10
                Else
                    Return CInt(cfgSettingArray(49).Trim)
                End If
            Catch
            End Try
            Return 10
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(49) = value.ToString.Trim
        End Set
    End Property
#End Region

#Region " Toogle Properties "
    ''' <summary>
    ''' The flag works the opposite way from EOB and Leader: the default False returns decoded
    ''' characters, and True returns the stored escaped text. An empty slot decodes to empty.
    ''' </summary>
    Public Property ReceiveMaskCharacters(Optional inReadFormatted As Boolean = False) As String
        Get
            If inReadFormatted = False Then
                Return ParseString(cfgSettingArray(43))
            Else
                Return cfgSettingArray(43)
            End If
        End Get
        Set(ByVal value As String)
            cfgSettingArray(43) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' Returns slot 44 decoded. SendMaskCharactersFormatted gives the same slot escaped, and both
    ''' setters escape the value before storing it.
    ''' </summary>
    Public Property SendMaskCharacters As String
        Get
            Return ParseString(cfgSettingArray(44))
        End Get
        Set(ByVal value As String)
            cfgSettingArray(44) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' ConvertToString does not escape "&lt;" or digits, so assigning text already in &lt;n&gt;
    ''' form stores it unchanged.
    ''' </summary>
    Public Property SendMaskCharactersFormatted As String
        Get
            Return cfgSettingArray(44)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(44) = ConvertToString(value)
        End Set
    End Property
    ''' <summary>
    ''' An empty slot reads as .CMT. A Nothing slot does too, because VB string = treats Nothing as
    ''' equal to "".
    ''' </summary>
    Public Property CmtFileExtension As String
        Get
            Dim inExtension As String = cfgSettingArray(59)
            If inExtension = "" Then inExtension = ".CMT"
            Return inExtension
        End Get
        Set(ByVal value As String)
            cfgSettingArray(59) = value
        End Set
    End Property
    Public Property CmtFilePrefix As String
        Get
            Return cfgSettingArray(60)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(60) = value
        End Set
    End Property
    Public Property CmtFileSuffix As String
        Get
            Return cfgSettingArray(61)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(61) = value
        End Set
    End Property
    ''' <summary>
    ''' Monitoring command texts are plain slots with no escaping: start 67, finish 68, part
    ''' increment 124, paused 93, commit idle 94, resume 95, alarm 96 and operator 97.
    ''' </summary>
    Public Property DprntStartCommand As String
        Get
            Return cfgSettingArray(67)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(67) = value
        End Set
    End Property
    Public Property DprntFinishCommand As String
        Get
            Return cfgSettingArray(68)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(68) = value
        End Set
    End Property
    Public Property DprntPartIncrementCommand As String
        Get
            Return cfgSettingArray(124)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(124) = value
        End Set
    End Property
    Public Property DprntPausedCommand As String
        Get
            Return cfgSettingArray(93)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(93) = value
        End Set
    End Property
    Public Property DprntCommitIdleCommand As String
        Get
            Return cfgSettingArray(94)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(94) = value
        End Set
    End Property
    Public Property DprntResumeCommand As String
        Get
            Return cfgSettingArray(95)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(95) = value
        End Set
    End Property
    Public Property DprntAlarmCommand As String
        Get
            Return cfgSettingArray(96)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(96) = value
        End Set
    End Property
    Public Property DprntOperatorCommand As String
        Get
            Return cfgSettingArray(97)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(97) = value
        End Set
    End Property
    ''' <summary>
    ''' More plain command slots: part 69, parts per cycle 118, job 70, idle 71, part counter 72,
    ''' tool 73, sequence 74 and mode 75.
    ''' </summary>
    Public Property DprntPartCommand As String
        Get
            Return cfgSettingArray(69)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(69) = value
        End Set
    End Property
    Public Property DprntPartsPerCycleCommand As String
        Get
            Return cfgSettingArray(118)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(118) = value
        End Set
    End Property
    Public Property DprntJobCommand As String
        Get
            Return cfgSettingArray(70)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(70) = value
        End Set
    End Property
    Public Property DprntIdleCommand As String
        Get
            Return cfgSettingArray(71)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(71) = value
        End Set
    End Property
    Public Property DprntPartCounterCommand As String
        Get
            Return cfgSettingArray(72)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(72) = value
        End Set
    End Property
    Public Property DprntToolCommand As String
        Get
            Return cfgSettingArray(73)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(73) = value
        End Set
    End Property
    Public Property DprntSequenceCommand As String
        Get
            Return cfgSettingArray(74)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(74) = value
        End Set
    End Property
    Public Property DprntModeCommand As String
        Get
            Return cfgSettingArray(75)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(75) = value
        End Set
    End Property
    ''' <summary>
    ''' Custom text 1 to 3 use slots 76 to 78, while 4 to 9 jump to slots 194 to 199.
    ''' </summary>
    Public Property DprntCustText1Command As String
        Get
            Return cfgSettingArray(76)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(76) = value
        End Set
    End Property
    Public Property DprntCustText2Command As String
        Get
            Return cfgSettingArray(77)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(77) = value
        End Set
    End Property
    Public Property DprntCustText3Command As String
        Get
            Return cfgSettingArray(78)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(78) = value
        End Set
    End Property
    Public Property DprntCustText4Command As String
        Get
            Return cfgSettingArray(194)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(194) = value
        End Set
    End Property
    Public Property DprntCustText5Command As String
        Get
            Return cfgSettingArray(195)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(195) = value
        End Set
    End Property
    Public Property DprntCustText6Command As String
        Get
            Return cfgSettingArray(196)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(196) = value
        End Set
    End Property
    Public Property DprntCustText7Command As String
        Get
            Return cfgSettingArray(197)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(197) = value
        End Set
    End Property
    Public Property DprntCustText8Command As String
        Get
            Return cfgSettingArray(198)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(198) = value
        End Set
    End Property
    Public Property DprntCustText9Command As String
        Get
            Return cfgSettingArray(199)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(199) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 170. The remaining command slots run from number 79 through email 85 in
    ''' order.
    ''' </summary>
    Public Property DprntVariableCommand As String
        Get
            Return cfgSettingArray(170)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(170) = value
        End Set
    End Property
    Public Property DprntCustNumberCommand As String
        Get
            Return cfgSettingArray(79)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(79) = value
        End Set
    End Property
    Public Property DprntCustDoubleCommand As String
        Get
            Return cfgSettingArray(80)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(80) = value
        End Set
    End Property
    Public Property DprntBatchQtyCommand As String
        Get
            Return cfgSettingArray(81)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(81) = value
        End Set
    End Property
    Public Property DprntBatchNameCommand As String
        Get
            Return cfgSettingArray(82)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(82) = value
        End Set
    End Property
    Public Property DprntReferenceTimeCommand As String
        Get
            Return cfgSettingArray(83)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(83) = value
        End Set
    End Property
    Public Property DprntFileName As String
        Get
            Return cfgSettingArray(84)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(84) = value
        End Set
    End Property
    Public Property DprntEmailCommand As String
        Get
            Return cfgSettingArray(85)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(85) = value
        End Set
    End Property
    ''' <summary>
    ''' Enabling this also turns off the O-number setting in slot 139. Disabling it leaves that
    ''' setting alone.
    ''' </summary>
    Public Property FilenameSetsPartID As Boolean
        Get
            If cfgSettingArray(182).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(182) = value.ToString.ToUpper.Trim
            If value = True Then HaasUseONumber = False
        End Set
    End Property
    ''' <summary>
    ''' Falls back to the machine name when slot 120 is Nothing or blank.
    ''' </summary>
    Public Property MonitoringMachineName As String
        Get
            If cfgSettingArray(120) Is Nothing Then

                Return Name
            ElseIf cfgSettingArray(120).Trim = "" Then
                Return Name
            Else
                Return cfgSettingArray(120)
            End If
        End Get
        Set(ByVal value As String)
            cfgSettingArray(120) = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE in slot 45 turns it off.
    ''' </summary>
    Public Property ReceiveBlankLines As Boolean
        Get
            If cfgSettingArray(45).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(45) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Alias that reads and writes ReceiveCombineFiles, so both names share slot 187.
    ''' </summary>
    <Obsolete("Please use the ReceiveCombineFiles property instead. 2024-07-18")>
    Public Property ReceiveFOCASSplitFiles As Boolean
        Get
            Return ReceiveCombineFiles
        End Get
        Set(value As Boolean)
            ReceiveCombineFiles = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE in slot 187 turns it off.
    ''' </summary>
    Public Property ReceiveCombineFiles As Boolean
        Get
            If cfgSettingArray(187).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            cfgSettingArray(187) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False: only text containing TRUE in slot 168 turns it on.
    ''' </summary>
    Public Property StartupToggleRtsDtr As Boolean
        Get
            If cfgSettingArray(168).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            cfgSettingArray(168) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 109. The next two properties are also plain text, in slots 130 and 131.
    ''' </summary>
    Public Property ReceiveNotificationRecipient As String
        Get
            Return cfgSettingArray(109)
        End Get
        Set(value As String)
            cfgSettingArray(109) = value
        End Set
    End Property
    Public Property DprntAppendCommand As String
        Get
            Return cfgSettingArray(130)
        End Get
        Set(value As String)
            cfgSettingArray(130) = value
        End Set
    End Property
    Public Property ReceiveConfirmationProgramId As String
        Get
            Return cfgSettingArray(131)
        End Get
        Set(value As String)
            cfgSettingArray(131) = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE in slot 46 turns it off.
    ''' </summary>
    Public Property SendBlankLines As Boolean
        Get
            If cfgSettingArray(46).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(46) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False: only text containing TRUE in slot 183 turns it on.
    ''' </summary>
    Public Property SendForceTempCopy As Boolean
        Get
            If cfgSettingArray(183).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(183) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Exact uppercase match after Trim. Blank or unknown text reads as Disabled, which the setter
    ''' also writes for any other value.
    ''' </summary>
    Public Property SendUseCallStatement As CallStatementType
        Get
            If cfgSettingArray(142).ToUpper.Trim = "MULTI" Then
                Return CallStatementType.Enabled_Multi_Level
            ElseIf cfgSettingArray(142).ToUpper.Trim = "SINGLE" Then
                Return CallStatementType.Enabled_Single_Level
            Else
                Return CallStatementType.Disabled
            End If
        End Get
        Set(ByVal value As CallStatementType)
            If value = CallStatementType.Enabled_Multi_Level Then
                cfgSettingArray(142) = "MULTI"
            ElseIf value = CallStatementType.Enabled_Single_Level Then
                cfgSettingArray(142) = "SINGLE"
            Else
                cfgSettingArray(142) = "DISABLED"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE in slot 99 turns it off.
    ''' </summary>
    Public Property SearchUnderSendDirectories As Boolean
        Get
            If cfgSettingArray(99).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(99) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' A blank slot 179 inherits SearchUnderSendDirectories; once a value is written, the two
    ''' settings are independent. A Nothing slot throws on Trim.
    ''' </summary>
    Public Property RemoteSearchUnderSendDirectories As Boolean
        Get
            If cfgSettingArray(179).Trim = "" Then
                Return SearchUnderSendDirectories
            ElseIf cfgSettingArray(179).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(value As Boolean)
            cfgSettingArray(179) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False: only text containing TRUE in slot 100 turns it on.
    ''' </summary>
    Public Property SearchInsideFiles As Boolean
        Get
            If cfgSettingArray(100).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(100) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False. The same TRUE-only test applies to slots 50 and 51 below.
    ''' </summary>
    Public Property SendForceUpperCase As Boolean
        Get
            If cfgSettingArray(47).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(47) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property SendXonEvery2Sec As Boolean
        Get
            If cfgSettingArray(50).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(50) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property RS491Enabled As Boolean
        Get
            If cfgSettingArray(51).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(51) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True, as do the two settings that follow in slots 54 and 55: only text
    ''' containing FALSE turns them off.
    ''' </summary>
    Public Property ReceiveAutoCodeRecognition As Boolean
        Get
            If cfgSettingArray(53).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(53) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property ReceiveIgnoreBeforeFirstEOB As Boolean
        Get
            If cfgSettingArray(54).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(54) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property ReceiveIgnoreAfterLastEOB As Boolean
        Get
            If cfgSettingArray(55).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(55) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False, as do slots 155, 24, 57 and 58 below: only text containing TRUE turns
    ''' them on.
    ''' </summary>
    Public Property ReceiveIgnoreFadalChecksum As Boolean
        Get
            If cfgSettingArray(56).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(56) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property ReceiveGroupUNCFiles As Boolean
        Get
            If cfgSettingArray(155).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(155) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property ReceiveUseCncFilename As Boolean
        Get
            If cfgSettingArray(24).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(24) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property CmtEnabled As Boolean
        Get
            If cfgSettingArray(57).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(57) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Enabling this clears the receive prefix and suffix and forces ReceiveUseCncFilename on.
    ''' Disabling it restores none of those values.
    ''' </summary>
    Public Property CmtUseNameUNC As Boolean
        Get
            If cfgSettingArray(176).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(176) = value.ToString.ToUpper.Trim
            If value = True Then
                ReceiveFilenamePrefix = ""
                ReceiveFilenameSuffix = ""
                ReceiveUseCncFilename = True
            End If
        End Set
    End Property
    Public Property CmtCompareAfterReceive As Boolean
        Get
            If cfgSettingArray(58).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(58) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' The checks run in order. Older text TRUE means Date_and_Time and FALSE means Program_Number,
    ''' and these are tested before the enum names the setter now writes. Blank or unknown text
    ''' reads as Program_Number.
    ''' </summary>
    Public Property CmtNameSource As CmtNameTypes
        Get
            If cfgSettingArray(63).ToUpper.Contains("TRUE") Then
                Return CmtNameTypes.Date_and_Time
            ElseIf cfgSettingArray(63).ToUpper.Contains("FALSE") Then
                Return CmtNameTypes.Program_Number
            ElseIf cfgSettingArray(63).ToUpper.Contains("DATE_AND_TIME") Then
                Return CmtNameTypes.Date_and_Time
            ElseIf cfgSettingArray(63).ToUpper.Contains("PROGRAM_COMMENT") Then
                Return CmtNameTypes.Program_Comment
            Else
                Return CmtNameTypes.Program_Number
            End If
        End Get
        Set(ByVal value As CmtNameTypes)
            cfgSettingArray(63) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Substring matching, so order matters: T32 is tested before T3 because "T32" contains "T3".
    ''' The name NONE written for None contains none of the tested texts, so it reads back as None.
    ''' </summary>
    Public Property CmtControlType As MazakControllers
        Get
            If cfgSettingArray(62).ToUpper.Contains("MATRIX") Then
                Return MazakControllers.Matrix
            ElseIf cfgSettingArray(62).ToUpper.Contains("FUSION") Then
                Return MazakControllers.Fusion
            ElseIf cfgSettingArray(62).ToUpper.Contains("T32") Then
                Return MazakControllers.T32
            ElseIf cfgSettingArray(62).ToUpper.Contains("M32") Then
                Return MazakControllers.M32
            ElseIf cfgSettingArray(62).ToUpper.Contains("T3") Then
                Return MazakControllers.T3
            ElseIf cfgSettingArray(62).ToUpper.Contains("T2") Then
                Return MazakControllers.T2
            ElseIf cfgSettingArray(62).ToUpper.Contains("T1") Then
                Return MazakControllers.T1
            ElseIf cfgSettingArray(62).ToUpper.Contains("M2") Then
                Return MazakControllers.M2
            ElseIf cfgSettingArray(62).ToUpper.Contains("MPLUS") Then
                Return MazakControllers.MPlus
            ElseIf cfgSettingArray(62).ToUpper.Contains("TPLUS") Then
                Return MazakControllers.TPlus
            Else
                Return MazakControllers.None
            End If
        End Get
        Set(ByVal value As MazakControllers)
            cfgSettingArray(62) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' The read clamps the value: blank, bad or negative text gives 100, and anything over 2000
    ''' gives 2000, so stored 5000 reads as 2000. The setter stores any value unchecked.
    ''' </summary>
    Public Property CmtResponseDelay As Integer
        Get
            Try
                If cfgSettingArray(140) = "" Then
                    Return 100
                Else
                    Dim inValue As Integer = CInt(cfgSettingArray(140).Trim)
                    If inValue < 0 Then inValue = 100
                    If inValue > 2000 Then inValue = 2000
                    Return inValue
                End If
            Catch
            End Try
            Return 100
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(140) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' The read clamps to 0 to 2000: negative text gives 0 and 3000 gives 2000. Blank or bad text
    ''' gives 0, and the setter stores any value unchecked.
    ''' </summary>
    Public Property CmtBlockDelay As Integer
        Get
            Try
                If cfgSettingArray(141) = "" Then
                    Return 0
                Else
                    Dim inValue As Integer = CInt(cfgSettingArray(141).Trim)
                    If inValue < 0 Then inValue = 0
                    If inValue > 2000 Then inValue = 2000
                    Return inValue
                End If
            Catch
            End Try
            Return 0
        End Get
        Set(ByVal value As Integer)
            cfgSettingArray(141) = value.ToString.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False: only text containing TRUE in slot 66 turns it on.
    ''' </summary>
    Public Property SendAdvanceOnReset As Boolean
        Get
            If cfgSettingArray(66).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(66) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True: only text containing FALSE in slot 169 turns it off.
    ''' </summary>
    Public Property SendFTPFileReorder As Boolean
        Get
            If cfgSettingArray(169).ToUpper.Contains("FALSE") Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(169) = value.ToString.ToUpper.Trim
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False: only text containing TRUE in slot 87 turns it on.
    ''' </summary>
    Public Property RequestClearsQueue As Boolean
        Get
            If cfgSettingArray(87).ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(87) = value.ToString.ToUpper.Trim
        End Set
    End Property
    Public Property LaunchCommand As String
        Get
            Return cfgSettingArray(88)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(88) = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a number in slot 161. Blank or non-numeric text gives None (0), and "3" reads as
    ''' Both.
    ''' </summary>
    Public Property LaunchCommandArguments As LaunchCommandArgTypes
        Get
            Try
                Return CShort(cfgSettingArray(161).Trim())
            Catch ex As Exception

            End Try
            Return LaunchCommandArgTypes.None
        End Get
        Set(value As LaunchCommandArgTypes)
            Try
                Dim a As Short = value
                cfgSettingArray(161) = a.ToString.Trim
            Catch ex As Exception
                cfgSettingArray(161) = "0"
            End Try
        End Set
    End Property
    Public Property LaunchProgram As String
        Get
            Return cfgSettingArray(89)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(89) = value
        End Set
    End Property
    Public Property LaunchProgramBeforeSend As String
        Get
            Return cfgSettingArray(171)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(171) = value
        End Set
    End Property
    ''' <summary>
    ''' These FTP flags default to False. The Try turns a Nothing slot into False instead of an
    ''' exception.
    ''' </summary>
    Public Property FtpAlternateDirectoryFormat As Boolean
        Get
            Try
                If cfgSettingArray(173).ToUpper.Contains("TRUE") Then Return True
            Catch ex As Exception

            End Try
            Return False
        End Get
        Set(value As Boolean)
            cfgSettingArray(173) = value.ToString.Trim.ToUpper
        End Set
    End Property
    Public Property FtpSuppressDots As Boolean
        Get
            Try
                If cfgSettingArray(174).ToUpper.Contains("TRUE") Then Return True
            Catch ex As Exception

            End Try
            Return False
        End Get
        Set(value As Boolean)
            cfgSettingArray(174) = value.ToString.Trim.ToUpper
        End Set
    End Property
    Public Property FtpClientPassive As Boolean
        Get
            Try
                If cfgSettingArray(177).ToUpper.Contains("TRUE") Then Return True
            Catch ex As Exception

            End Try
            Return False
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(177) = value.ToString.Trim.ToUpper
        End Set
    End Property
    Public Property FtpClientAlternate As Boolean
        Get
            Try
                If cfgSettingArray(185).ToUpper.Contains("TRUE") Then Return True
            Catch ex As Exception

            End Try
            Return False
        End Get
        Set(ByVal value As Boolean)
            cfgSettingArray(185) = value.ToString.Trim.ToUpper
        End Set
    End Property
    ''' <summary>
    ''' A lone "/" stands for the root and is held as empty. The setter also turns Nothing into
    ''' empty and trims, and the getter trims what it returns.
    ''' </summary>
    Public Property FtpClientSubfolder As String
        Get
            If cfgSettingArray(184).Trim = "/" Then
                Return ""
            Else
                Return cfgSettingArray(184).Trim
            End If
        End Get
        Set(value As String)
            If value Is Nothing Then value = ""
            If value.Trim = "/" Then
                value = ""
            End If
            cfgSettingArray(184) = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Same rules as FtpClientSubfolder, stored in slot 188.
    ''' </summary>
    Public Property FtpClientSubfolderReceive As String
        Get
            If cfgSettingArray(188).Trim = "/" Then
                Return ""
            Else
                Return cfgSettingArray(188).Trim
            End If
        End Get
        Set(value As String)
            If value Is Nothing Then value = ""
            If value.Trim = "/" Then
                value = ""
            End If
            cfgSettingArray(188) = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Launch program texts are plain slots: after send 172, before send 171 and the general
    ''' program 89.
    ''' </summary>
    Public Property LaunchProgramAfterSend As String
        Get
            Return cfgSettingArray(172)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(172) = value
        End Set
    End Property
    ''' <summary>
    ''' Plain text slots 90 and 106, with no escaping.
    ''' </summary>
    Public Property RedirectCommand As String
        Get
            Return cfgSettingArray(90)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(90) = value
        End Set
    End Property
    Public Property RedirectDefault As String
        Get
            Return cfgSettingArray(106)
        End Get
        Set(ByVal value As String)
            cfgSettingArray(106) = value
        End Set
    End Property
    ''' <summary>
    ''' Decodes slot 41, or uses DefaultFileNotFoundMessage when it is empty, then normalizes line
    ''' endings. For example, "A&lt;13&gt;&lt;10&gt;B" becomes A CR LF B, loses the CR and then
    ''' turns the LF into CRLF, so mixed endings all come out as CRLF.
    ''' </summary>
    Public Property RequestNotFoundMessage As String
        Get
            Return ParseString(cfgSettingArray(41), DefaultFileNotFoundMessage).Replace(vbCr, "").Replace(vbLf, vbCrLf)
        End Get
        Set(ByVal value As String)
            ' Escaping turns the message's CR and LF into <13> and <10>, so the whole message fits
            ' on one line of the file.
            Dim inMessage As String = ConvertToString(value)
            cfgSettingArray(41) = inMessage
        End Set
    End Property
    ''' <summary>
    ''' Cleans the name on every read: path and wildcard characters are removed, so "a/b*.txt"
    ''' becomes "ab.txt". Nothing, blank or a lone "." gives FILENOTFOUND.TXT.
    ''' </summary>
    Public Property RequestNotFoundUncFilename As String
        Get
            Dim inString As String = cfgSettingArray(144)
            If inString Is Nothing Then inString = "FILENOTFOUND.TXT"
            inString = inString.Replace("\", "").Replace("/", "").Replace("|", "").Replace("?", "") _
                        .Replace("*", "").Replace(">", "").Replace("<", "").Replace(":", "").Trim
            If inString = "" Or inString = "." Then inString = "FILENOTFOUND.TXT"
            Return inString
        End Get
        Set(ByVal value As String)
            ' The value is stored unchecked; all cleaning happens in the getter.
            cfgSettingArray(144) = value

        End Set
    End Property
    ''' <summary>
    ''' Any text containing DSR reads as DSR_DTR, and everything else, including blank, reads as
    ''' RTS_CTS.
    ''' </summary>
    Public Property SendHwHandshakeSignal As HwHandshakeTypes
        Get
            If cfgSettingArray(42).ToUpper.Contains("DSR") Then
                Return HwHandshakeTypes.DSR_DTR
            Else
                Return HwHandshakeTypes.RTS_CTS
            End If
        End Get
        Set(ByVal value As HwHandshakeTypes)
            If value = HwHandshakeTypes.DSR_DTR Then
                cfgSettingArray(42) = "DSR/DTR"
            Else
                cfgSettingArray(42) = "RTS/CTS"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Substring tests with BAK checked first. INCREASING is tested separately from DECREASING
    ''' because the text "DECREASING" does not contain "INCREASING". Blank text reads as None.
    ''' </summary>
    Public Property AutoRenameType As AutoRenameTypes
        Get
            If cfgSettingArray(64).ToUpper.Contains("BAK") Then
                Return AutoRenameTypes.BAK
            ElseIf cfgSettingArray(64).ToUpper.Contains("DECREASING") Then
                Return AutoRenameTypes.Decreasing_REV
            ElseIf cfgSettingArray(64).ToUpper.Contains("INCREASING") Then
                Return AutoRenameTypes.Increasing_REV
            Else
                Return AutoRenameTypes.None
            End If
        End Get
        Set(ByVal value As AutoRenameTypes)
            If value = AutoRenameTypes.BAK Then
                cfgSettingArray(64) = "BAK"
            ElseIf value = AutoRenameTypes.Decreasing_REV Then
                cfgSettingArray(64) = "DECREASING"
            ElseIf value = AutoRenameTypes.Increasing_REV Then
                cfgSettingArray(64) = "INCREASING"
            Else
                cfgSettingArray(64) = "NONE"
            End If
        End Set
    End Property
    ''' <summary>
    ''' DATETIME and any blank or unknown text read as Auto_Date_Time.
    ''' </summary>
    Public Property DprntSaveType As DprntSaveTypes
        Get
            If cfgSettingArray(123).ToUpper.Contains("APPEND") Then
                Return DprntSaveTypes.Append
            ElseIf cfgSettingArray(123).ToUpper.Contains("OVERWRITE") Then
                Return DprntSaveTypes.Overwrite
            ElseIf cfgSettingArray(123).ToUpper.Contains("PROCESS") Then
                Return DprntSaveTypes.Process
            Else
                Return DprntSaveTypes.Auto_Date_Time
            End If
        End Get
        Set(ByVal value As DprntSaveTypes)
            If value = DprntSaveTypes.Append Then
                cfgSettingArray(123) = "APPEND"
            ElseIf value = DprntSaveTypes.Overwrite Then
                cfgSettingArray(123) = "OVERWRITE"
            ElseIf value = DprntSaveTypes.Process Then
                cfgSettingArray(123) = "PROCESS"
            Else
                cfgSettingArray(123) = "DATETIME"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only DPRNT and HAASMDC are recognized. Any text containing DPRNT reads as DPRNT, and
    ''' everything else reads as Disabled.
    ''' </summary>
    Public Property MonitoringType As MonitoringTypes
        Get
            If cfgSettingArray(65).ToUpper.Contains("DPRNT") Then
                Return MonitoringTypes.DPRNT
            ElseIf cfgSettingArray(65).ToUpper.Contains("HAASMDC") Then
                Return MonitoringTypes.Haas_MDC
            Else
                Return MonitoringTypes.Disabled
            End If
        End Get
        Set(ByVal value As MonitoringTypes)
            If value = MonitoringTypes.Haas_MDC Then
                cfgSettingArray(65) = "HAASMDC"
            ElseIf value = MonitoringTypes.DPRNT Then
                cfgSettingArray(65) = "DPRNT"
            Else
                cfgSettingArray(65) = "DISABLED"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Slot 86 holds pairs such as "&lt;65&gt;=&lt;66&gt;" separated by ";", so
    ''' "&lt;65&gt;=&lt;66&gt;;&lt;9&gt;=&lt;32&gt;" gives two structures. A Nothing or empty slot
    ''' gives Nothing, not an empty array.
    ''' </summary>
    Public Property SendCharacterSubstitution As SubstitutionStructure()
        Get
            Try
                Dim inSubstitutions As String = cfgSettingArray(86)
                If inSubstitutions Is Nothing Then Return Nothing
                If inSubstitutions = "" Then Return Nothing
                Dim inSubstitutionStrings As String() = inSubstitutions.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                Dim inSubstitutionStructures(inSubstitutionStrings.Length - 1) As SubstitutionStructure
                For index As Integer = 0 To (inSubstitutionStructures.Length - 1)
                    inSubstitutionStructures(index) = New SubstitutionStructure(ChrW(0), ChrW(0))
                    ' Splitting "<65>=<66>" on ">=<" leaves "<65" and "66>", so each side only
                    ' needs its outer bracket removed before CInt.
                    Dim inSubstitutionArray As String() = inSubstitutionStrings(index).Split(New String() {">=<"}, StringSplitOptions.RemoveEmptyEntries)
                    Try
                        ' Chr uses the system code page for codes 128 to 255. A missing half or a
                        ' bad number makes this one entry a ChrW(0) pair instead of failing the
                        ' whole list.
                        inSubstitutionStructures(index).OldChar = Chr(CInt(inSubstitutionArray(0).Replace("<", "").Trim))
                        inSubstitutionStructures(index).NewChar = Chr(CInt(inSubstitutionArray(1).Replace(">", "").Trim))
                    Catch ex As Exception
                        inSubstitutionStructures(index) = New SubstitutionStructure(ChrW(0), ChrW(0))
                    End Try
                Next
                Return inSubstitutionStructures
            Catch
            End Try
            Return Nothing
        End Get
        Set(ByVal value As SubstitutionStructure())
            ' Nothing gives an empty slot. Asc mirrors Chr, so codes round-trip through the
            ' getter. Entries are joined with ";".
            Dim inSubstitutionString As String = ""
            Try
                If value Is Nothing Then
                    Exit Try
                End If
                For index As Integer = 0 To (value.Length - 1)
                    If Not inSubstitutionString = "" Then
                        inSubstitutionString += ";"
                    End If
                    inSubstitutionString += "<" + Asc(value(index).OldChar).ToString.Trim + ">=<" + Asc(value(index).NewChar).ToString.Trim + ">"
                Next
            Catch
            End Try
            cfgSettingArray(86) = inSubstitutionString
        End Set
    End Property
    ''' <summary>
    ''' Same format and parsing as SendCharacterSubstitution, stored in slot 91.
    ''' </summary>
    Public Property ReceiveCharacterSubstitution As SubstitutionStructure()
        Get
            Try
                Dim inSubstitutions As String = cfgSettingArray(91)
                If inSubstitutions Is Nothing Then Return Nothing
                If inSubstitutions = "" Then Return Nothing
                Dim inSubstitutionStrings As String() = inSubstitutions.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                Dim inSubstitutionStructures(inSubstitutionStrings.Length - 1) As SubstitutionStructure
                For index As Integer = 0 To (inSubstitutionStructures.Length - 1)
                    inSubstitutionStructures(index) = New SubstitutionStructure(ChrW(0), ChrW(0))
                    Dim inSubstitutionArray As String() = inSubstitutionStrings(index).Split(New String() {">=<"}, StringSplitOptions.RemoveEmptyEntries)
                    Try
                        inSubstitutionStructures(index).OldChar = Chr(CInt(inSubstitutionArray(0).Replace("<", "").Trim))
                        inSubstitutionStructures(index).NewChar = Chr(CInt(inSubstitutionArray(1).Replace(">", "").Trim))
                    Catch ex As Exception
                        inSubstitutionStructures(index) = New SubstitutionStructure(ChrW(0), ChrW(0))
                    End Try
                Next
                Return inSubstitutionStructures
            Catch
            End Try
            Return Nothing
        End Get
        Set(ByVal value As SubstitutionStructure())
            Dim inSubstitutionString As String = ""
            Try
                If value Is Nothing Then
                    Exit Try
                End If
                For index As Integer = 0 To (value.Length - 1)
                    If Not inSubstitutionString = "" Then
                        inSubstitutionString += ";"
                    End If
                    inSubstitutionString += "<" + Asc(value(index).OldChar).ToString.Trim + ">=<" + Asc(value(index).NewChar).ToString.Trim + ">"
                Next
            Catch
            End Try
            cfgSettingArray(91) = inSubstitutionString
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 101. The Try only guards the index access.
    ''' </summary>
    Public Property AutoQueueDirectory As String
        Get
            Try
                Return cfgSettingArray(101)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(101) = value
        End Set
    End Property
    ''' <summary>
    ''' Substring tests on slot 138, and blank or unknown text reads as Send_Once. The setter writes
    ''' DNC_ONCE or DNC_LOOP, and SEND_ONCE for every other queue type.
    ''' </summary>
    Public Property AutoQueueType As QueueFunctions.QueueListItem.QueueTypes
        Get
            If cfgSettingArray(138).ToUpper.Contains("DNC_ONCE") Then
                Return QueueListItem.QueueTypes.DNC_Once
            ElseIf cfgSettingArray(138).ToUpper.Contains("DNC_LOOP") Then
                Return QueueListItem.QueueTypes.DNC_Loop
            Else
                Return QueueListItem.QueueTypes.Send_Once
            End If
        End Get
        Set(ByVal value As QueueListItem.QueueTypes)
            If value = QueueListItem.QueueTypes.DNC_Once Then
                cfgSettingArray(138) = "DNC_ONCE"
            ElseIf value = QueueListItem.QueueTypes.DNC_Loop Then
                cfgSettingArray(138) = "DNC_LOOP"
            Else
                cfgSettingArray(138) = "SEND_ONCE"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain text in slot 102.
    ''' </summary>
    Public Property DprntSaveDirectory As String
        Get
            Try
                Return cfgSettingArray(102)
            Catch
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            cfgSettingArray(102) = value
        End Set
    End Property
#End Region

#Region " Private Functions "
    ''' <summary>
    ''' Decodes the &lt;n&gt; escapes written by ConvertToString and Save back into characters. For
    ''' each code 0 to 255 it replaces &lt;n&gt; and its zero-padded forms, so &lt;13&gt;,
    ''' &lt;013&gt; and &lt;0013&gt;-free &lt;013&gt; all become CR. It then replaces the named
    ''' tokens. Empty or Nothing input returns inDefault, and an exception returns empty.
    ''' </summary>
    Private Function ParseString(ByVal inString As String,
                                 Optional ByVal inDefault As String = "") As String
        Try
            If inString = "" Then Return inDefault
            Dim outString As String = inString
            ' Longer codes do not collide with shorter ones because the closing ">" is part of
            ' each pattern: <1> cannot match inside <10>.
            For i As Integer = 0 To 255
                If i < 10 Then
                    outString = outString.Replace("<" + i.ToString.Trim + ">", Chr(i)).Replace("<0" + i.ToString.Trim + ">", Chr(i)).Replace("<00" + i.ToString.Trim + ">", Chr(i))
                ElseIf i < 100 Then
                    outString = outString.Replace("<" + i.ToString.Trim + ">", Chr(i)).Replace("<0" + i.ToString.Trim + ">", Chr(i))
                Else
                    outString = outString.Replace("<" + i.ToString.Trim + ">", Chr(i))
                End If
            Next
            ' Runs after the numeric pass. The bracketed <CR> and <LF> are replaced before the
            ' bare forms; in the other order "<CR>" would become a CR between leftover brackets.
            outString = outString.Replace("<NUL>", ChrW(0)).Replace("<NULL>", ChrW(0)) _
                        .Replace("<LF>", vbLf).Replace("<CR>", vbCr).Replace("LF", vbLf) _
                        .Replace("CR", vbCr)
            Return outString
        Catch
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Inverse of ParseString. Each character with code below 31, or from 126 ("~") through 255,
    ''' becomes &lt;n&gt;, so CR LF becomes "&lt;13&gt;&lt;10&gt;" and "~" becomes "&lt;126&gt;".
    ''' Nothing gives empty. It is Shared, so other code can escape text the same way without an
    ''' instance.
    ''' </summary>
    Public Shared Function ConvertToString(inString As String) As String
        Try
            If inString Is Nothing Then Return ""
            Dim outString As String = inString
            For i As Integer = 0 To 255
                If i < 31 Or i >= Asc("~") Then

                    If outString.Contains(",") Then
                        ' MOXA string may have non-escaped commas, so we need to escape these first
                        ' But only if a comma is even present in the string
                        outString = outString.Replace(Chr(i), "<" + i.ToString.Trim + ">")
                    Else
                        outString = outString.Replace(Chr(i), "<" + i.ToString.Trim + ">")
                    End If
                End If
            Next
            Return outString
        Catch
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' SHA-1 of the key's UTF-16 bytes gives 20 bytes, and ReDim Preserve then cuts or zero-extends
    ''' the result to length. The IV needs BlockSize\8 = 8 bytes, a cut. The default 192-bit key
    ''' needs 24 bytes, so four zero bytes follow the hash.
    ''' </summary>
    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider

        ' Hash the key
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)

        ' Truncate the hash
        ReDim Preserve hash(length - 1)
        Return hash
    End Function
    ''' <summary>
    ''' Shared by EncryptData and DecryptData. Its Key and IV are set in the constructor, and
    ''' CreateEncryptor and CreateDecryptor use them at call time.
    ''' </summary>
    Private TripleDes As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    ''' <summary>
    ''' Encrypts the UTF-16 bytes with this instance's key and IV, then encodes them as Base64, so
    ''' the result holds no CR or LF and fits on one line of the file.
    ''' </summary>
    Private Function EncryptData(ByVal plaintext As String) As String
        ' Convert the plaintext string to a byte array. 
        Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New System.Security.Cryptography.CryptoStream(ms,
            TripleDes.CreateEncryptor(),
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        ' FlushFinalBlock writes the last padded block. Reading ms before this call would lose the
        ' end of the data.
        encStream.FlushFinalBlock()

        ' Convert the encrypted stream to a printable string.
        Return Convert.ToBase64String(ms.ToArray)
    End Function
    ''' <summary>
    ''' Reverse of EncryptData. Nothing and empty input pass through unchanged. Text that is not
    ''' Base64 throws FormatException, and text encrypted under another key typically fails with
    ''' CryptographicException; both reach the caller.
    ''' </summary>
    Private Function DecryptData(ByVal encryptedtext As String) As String
        If encryptedtext Is Nothing Then
            Return Nothing
        ElseIf encryptedtext = "" Then
            Return ""
        End If
        ' Convert the encrypted text string to a byte array. 
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the decoder to write to the stream.
        Dim decStream As New System.Security.Cryptography.CryptoStream(ms,
            TripleDes.CreateDecryptor(),
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        ' FlushFinalBlock processes the last block and removes the padding. Without it the
        ' decrypted string would be cut short.
        decStream.FlushFinalBlock()

        ' Convert the plaintext stream to a string.
        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
    End Function
#End Region

#Region " Events "
    ''' <summary>
    ''' Raised by Save after a successful write, carrying the machine name. It is Friend, so only
    ''' code in the same assembly can handle it.
    ''' </summary>
    Friend Event ReloadConfiguration(ByVal outCncName As String)
#End Region

End Class
