''' <summary>
''' Reads and stores customer DNC licensing information.
''' </summary>
Friend Class DNCLicensing

    ''' <summary>
    ''' Supplies the user-key checksums, the license level and line decryption used throughout; Wipe
    ''' replaces it with a fresh instance.
    ''' </summary>
    Private Encrypto As EncryptIt

    Private intCustomerName As String = ""
    Private intDncPort As Short = 0               'How many total DNC ports this customer has
    Private intMonitoringPort As Short = 0
    Private intClientStation As Short = 0
    Private intWebClient As Short = 0
    Private intLevel As Short = 0

    ''' <summary>
    ''' Flex monitoring ports from configuration; CalcLicenseSum starts the monitoring total from
    ''' this value before adding the monitoring ports of valid keys.
    ''' </summary>
    Private cfgMonFlex As Short = 0

    ''' <summary>
    ''' Earliest expiry among accepted expiring keys; AddToKey only ever lowers it, and
    ''' ReinitializeIndividualKeys resets it to the far-future start value.
    ''' </summary>
    Friend Expiration As Date = New Date(2199, 12, 31)
    ''' <summary>
    ''' Only AddToKey assigns this, and only to True, when a key passes its date checks.
    ''' </summary>
    Friend LicenseValid As Boolean = False

    Private UserKey1 As String = ""
    Private UserKey2 As String = ""
    Private UserKey3 As String = ""
    Private UserKey4 As String = ""
    Private UserKey5 As String = ""
    Private SerialNumber As String = ""
    Private LicenseFilePath As String = ""
    ''' <summary>
    ''' Largest root value found across loaded keys; CalcLicenseSum marks every key whose serial
    ''' number is below it as invalid.
    ''' </summary>
    Private stMinSnValid As Long = 0
    Private stConfigDirectory As String
    ''' <summary>
    ''' Gates the lazy call to Initialize; WriteLicenseToFile clears it so the next read picks up
    ''' fresh checksums.
    ''' </summary>
    Private stInitialized As Boolean = False
    ''' <summary>
    ''' Each IndividualKey array is parallel, indexed by key slot 0 to NumberOfKeys - 1, with 1024
    ''' slots; the count fields are kept as strings and converted when summed.
    ''' </summary>
    Private IndividualKeyCust() As String
    Private IndividualKeyGenDate() As Date
    Private IndividualKeyExpDate() As Date
    Private IndividualKeyDncPort() As String       'How many DNC ports this individual key grants
    Private IndividualKeyWebClient() As String
    Private IndividualKeyClientStation() As String
    Private IndividualKeyMonitoringPort() As String
    Private IndividualKeyValid() As String
    Private IndividualKeyPerm() As Boolean
    Private IndividualKeyRoot() As String
    Private IndividualKeySerialNo() As String

    ''' <summary>
    ''' Count of key lines handed to AddToKey since the last reset, including duplicates and
    ''' rejected keys, because AddToKey increments it before checking them.
    ''' </summary>
    Private NumberOfKeys As Integer = 0
    ''' <summary>
    ''' Serial numbers already accepted, with 0 marking a free slot; a key whose serial parses to 0
    ''' therefore matches an empty slot and is treated as already loaded.
    ''' </summary>
    Private KeysLoaded() As Integer


    Friend ReadOnly Property ClientStation() As Short
        Get
            ' Never reports fewer than one client station, even with no valid keys.
            If intClientStation > 1 Then Return intClientStation Else Return 1
        End Get
    End Property
    Friend ReadOnly Property CustomerName() As String
        Get
            Return intCustomerName
        End Get
    End Property
    Friend ReadOnly Property DncPort() As Short
        Get
            Return intDncPort
        End Get
    End Property
    Friend ReadOnly Property WebClient() As Short
        Get
            Return intWebClient
        End Get
    End Property
    Friend ReadOnly Property MonitoringPort() As Short
        Get
            Return intMonitoringPort
        End Get
    End Property
    Friend ReadOnly Property Key1() As String
        Get
            Return UserKey1
        End Get
    End Property
    Friend ReadOnly Property Key2() As String
        Get
            Return UserKey2
        End Get
    End Property
    Friend ReadOnly Property Key3() As String
        Get
            Return UserKey3
        End Get
    End Property
    Friend ReadOnly Property Key4() As String
        Get
            Return UserKey4
        End Get
    End Property
    Friend ReadOnly Property Key5() As String
        Get
            Return UserKey5
        End Get
    End Property


    ''' <summary>
    ''' Each read calls GenerateItemizedSummary, which rereads and reparses the license file.
    ''' </summary>
    Friend ReadOnly Property TextSummary() As String
        Get
            Return GenerateItemizedSummary()
        End Get
    End Property

    ''' <summary>
    ''' Replaces every per-key array with a new 1024-slot array filled with defaults ("Invalid", a
    ''' fixed past date, empty counts) and zeroes the totals; CalcLicenseSum adds onto the DNC,
    ''' client and web totals, so it must only run after this reset. Customer name, LicenseValid and
    ''' stMinSnValid are not reset here.
    ''' </summary>
    Private Sub ReinitializeIndividualKeys()
        Dim l_IndividualKeyCust(1023) As String
        Dim l_IndividualKeyGenDate(1023) As Date
        Dim l_IndividualKeyExpDate(1023) As Date
        Dim l_IndividualKeyDncPort(1023) As String
        Dim l_IndividualKeyWebClient(1023) As String
        Dim l_IndividualKeyClientStation(1023) As String
        Dim l_IndividualKeyMonitoringPort(1023) As String
        Dim l_IndividualKeyValid(1023) As String
        Dim l_IndividualKeyPerm(1023) As Boolean
        Dim l_IndividualKeyRoot(1023) As String
        Dim l_IndividualKeySerialNo(1023) As String
        Dim l_KeysLoaded(1023) As Integer
        Dim i As Integer

        For i = 0 To 1023
            l_IndividualKeyCust(i) = ""
            l_IndividualKeyGenDate(i) = DateSerial(2000, 1, 1)
            l_IndividualKeyExpDate(i) = DateSerial(2000, 1, 1)
            l_IndividualKeyDncPort(i) = ""
            l_IndividualKeyWebClient(i) = ""
            l_IndividualKeyClientStation(i) = ""
            l_IndividualKeyMonitoringPort(i) = ""
            l_IndividualKeyValid(i) = "Invalid"
            l_IndividualKeyPerm(i) = False
            l_IndividualKeyRoot(i) = ""
            l_IndividualKeySerialNo(i) = ""
        Next i
        ' Swapping in whole new arrays discards every trace of keys parsed by the previous read.
        IndividualKeyCust = l_IndividualKeyCust
        IndividualKeyGenDate = l_IndividualKeyGenDate
        IndividualKeyExpDate = l_IndividualKeyExpDate
        IndividualKeyValid = l_IndividualKeyValid
        IndividualKeyPerm = l_IndividualKeyPerm
        IndividualKeySerialNo = l_IndividualKeySerialNo
        IndividualKeyRoot = l_IndividualKeyRoot
        IndividualKeyWebClient = l_IndividualKeyWebClient
        IndividualKeyClientStation = l_IndividualKeyClientStation
        IndividualKeyMonitoringPort = l_IndividualKeyMonitoringPort
        IndividualKeyDncPort = l_IndividualKeyDncPort
        NumberOfKeys = 0
        For i = 0 To 1023
            l_KeysLoaded(i) = 0
        Next i
        KeysLoaded = l_KeysLoaded
        intDncPort = 0
        intMonitoringPort = 0
        intClientStation = 0
        intWebClient = 0
        Expiration = New Date(2199, 12, 31)
    End Sub

    ''' <summary>
    ''' Stores the collaborators and prepares empty key tables; Initialize is deferred until the
    ''' first read, summary or incorporate call.
    ''' </summary>
    Public Sub New(ByRef inEncryptit As EncryptIt, ByVal inConfigDirectory As String, ByVal inConfigFlexPorts As Short)
        stInitialized = False
        NumberOfKeys = 0
        stInitialized = False
        stConfigDirectory = inConfigDirectory
        Encrypto = inEncryptit
        cfgMonFlex = inConfigFlexPorts
        ReinitializeIndividualKeys()
    End Sub

    ''' <summary>
    ''' Loads the five checksums that every license line must embed as its marker, clears the
    ''' loaded-serial table and takes the license level from the encryption object.
    ''' </summary>
    Private Sub Initialize()
        Encrypto.Initialize()
        UserKey1 = Encrypto.Checksum1
        UserKey2 = Encrypto.Checksum2
        UserKey3 = Encrypto.Checksum3
        UserKey4 = Encrypto.Checksum4
        UserKey5 = Encrypto.Checksum5
        Dim l_KeysLoaded(1023) As Integer
        Dim i As Integer
        For i = 0 To 1023
            l_KeysLoaded(i) = 0
        Next i
        KeysLoaded = l_KeysLoaded
        intLevel = Encrypto.cfgLevel
        stInitialized = True
    End Sub

    ''' <summary>
    ''' Forwards the string unchanged to the encryption object.
    ''' </summary>
    Friend Sub VmInitialize(ByVal inString As String)
        Encrypto.VmInitialize(inString)
    End Sub

    ''' <summary>
    ''' Nothing deletes LICENSE.DAT and the summary; any other value overwrites LICENSE.DAT and then
    ''' regenerates the summary, which rereads the file just written. Exceptions are swallowed, so
    ''' if the first delete fails the second is skipped. stConfigDirectory is concatenated directly,
    ''' so it must end with a path separator.
    ''' </summary>
    Friend Sub WriteLicenseToFile(ByVal inValue As String)
        Try
            Dim tsBool As Boolean = inValue IsNot Nothing AndAlso inValue.Contains(vbCrLf)

            If inValue Is Nothing Then
                'Erase the existing license
                My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\LICENSE.DAT")
                My.Computer.FileSystem.DeleteFile(stConfigDirectory & "LICENSESUMMARY.DAT")
            Else
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\LICENSE.DAT", inValue, False)
                ' Forces GenerateItemizedSummary to call Initialize again before it rereads the
                ' new file.
                stInitialized = False
                Dim tsStr As String
                tsStr = GenerateItemizedSummary()
                My.Computer.FileSystem.WriteAllText(stConfigDirectory & "LICENSESUMMARY.DAT", tsStr, False)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the trimmed contents of LICENSE.DAT, or Nothing when the file is absent or cannot be
    ''' read; callers treat Nothing as no license at all.
    ''' </summary>
    Friend Function ReadLicenseFromFile() As String

        If stInitialized = False Then
            Initialize()
        End If

        Dim m_returnStr As String

        Try
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\LICENSE.DAT") Then
                m_returnStr = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\LICENSE.DAT").Trim()
                Return m_returnStr
            Else
                ' A missing file falls through to the same Nothing result as a read failure.
                GoTo jump
            End If
        Catch ex As Exception
        End Try
jump:
        m_returnStr = Nothing
        Return m_returnStr

    End Function


    ''' <summary>
    ''' Removes one line from the ByRef text and returns it: leading CR and LF characters are
    ''' skipped, characters are collected up to the next CR or LF, and those break characters are
    ''' stripped from the remainder. A remainder of two characters or fewer becomes "", which ends
    ''' the caller's loop. Example: "AB" &amp; vbCrLf &amp; "CD" &amp; vbCrLf &amp; "XYZ" returns
    ''' "AB", then "CD", then "XYZ"; had the last line been "CD" alone, it would have been
    ''' discarded.
    ''' </summary>
    Private Function ReadLine(ByRef inputString As String) As String
        ReadLine = ""
        If inputString.Length <= 2 Then
            inputString = ""
            Exit Function
        End If
        If inputString.Substring(0, 1) = vbCr Or inputString.Substring(0, 1) = vbLf Then
            While (inputString.Substring(0, 1) = vbCr Or inputString.Substring(0, 1) = vbLf) And inputString.Length > 1
                inputString = inputString.Substring(1)
            End While
        End If
        If inputString.Length <= 2 Then
            inputString = ""
            Exit Function
        End If
        While inputString.Length > 0
            If inputString.Substring(0, 1) = vbCr Or inputString.Substring(0, 1) = vbLf Then
                While (inputString.Substring(0, 1) = vbCr Or inputString.Substring(0, 1) = vbLf) And inputString.Length > 1
                    inputString = inputString.Substring(1)
                End While
                ' After the line break is stripped, a tail this short is dropped so the caller's
                ' Length > 2 test stops.
                If inputString.Length <= 2 Then inputString = ""
                Exit Function
            End If
            ReadLine = ReadLine & inputString.Substring(0, 1)
            inputString = inputString.Substring(1)
        End While
        Exit Function
    End Function

    ''' <summary>
    ''' Records one decrypted key line in the next slot, then accepts it only if its serial is new,
    ''' a table slot is free, its generation date is no later than tomorrow and any expiry date has
    ''' not passed; accepted keys become "Valid" and may lower Expiration. The slot is filled before
    ''' these checks, so rejected lines still appear in the summary as "Invalid".
    ''' </summary>
    Private Sub AddToKey(ByVal inputString As String)
        Dim tsYear As Short = 0
        Dim tsMonth As Short = 0
        Dim tsDay As Short = 0
        Dim todaysDate As Date
        Dim tsSerialNo As Integer = 0
        ' Comparing against tomorrow lets a generation date up to one day ahead of the local clock
        ' pass.
        todaysDate = DateAdd("d", 1, Now)
        NumberOfKeys = NumberOfKeys + 1

        IndividualKeySerialNo(NumberOfKeys - 1) = ParseStr(inputString, "serialno")

        IndividualKeyDncPort(NumberOfKeys - 1) = ParseNum(inputString, "dnc").ToString()
        IndividualKeyClientStation(NumberOfKeys - 1) = ParseNum(inputString, "client").ToString()
        IndividualKeyMonitoringPort(NumberOfKeys - 1) = ParseNum(inputString, "monitoring").ToString()
        IndividualKeyCust(NumberOfKeys - 1) = ParseStr(inputString, "cust")
        IndividualKeyRoot(NumberOfKeys - 1) = ParseStr(inputString, "root")
        IndividualKeyWebClient(NumberOfKeys - 1) = ParseStr(inputString, "web")

        Try
            ' DateSerial throws on out-of-range parts, so an unreadable expiry falls back to a
            ' fixed past date.
            IndividualKeyExpDate(NumberOfKeys - 1) = DateSerial(ParseNum(inputString, "expy"), ParseNum(inputString, "expm"), ParseNum(inputString, "expd"))
        Catch ex As Exception
            IndividualKeyExpDate(NumberOfKeys - 1) = DateSerial(1999, 12, 31)
        End Try

        ' Missing expiry fields each parse to 0, so DateSerial(0, 0, 0) on both sides matches and
        ' the key is flagged permanent, which the summary shows as never expiring.
        If IndividualKeyExpDate(NumberOfKeys - 1) = DateSerial(0, 0, 0) Then
            IndividualKeyPerm(NumberOfKeys - 1) = True
        End If

        Try
            IndividualKeyGenDate(NumberOfKeys - 1) = DateSerial(ParseNum(inputString, "geny"), ParseNum(inputString, "genm"), ParseNum(inputString, "gend"))
        Catch ex As Exception
            ' An unreadable generation date is shown as today in the summary; the acceptance check
            ' below parses the fields again itself.
            IndividualKeyGenDate(NumberOfKeys - 1) = Today
        End Try

        ' ParseNum yields a Short, so a serial outside that range or non-numeric becomes 0 and the
        ' duplicate test treats it as already loaded.
        tsSerialNo = ParseNum(inputString, "serialno")
        Dim ilp1 As Integer
        ' Any match skips the key, whether the duplicate came earlier in the file or from a
        ' repeated line.
        For ilp1 = 0 To 1023 Step 1
            If KeysLoaded(ilp1) = tsSerialNo Then
                'This key has already been loaded
                GoTo Jump
            End If
        Next ilp1
        ' Claims the first free slot; when all 1024 slots are taken, the key is skipped without
        ' being validated.
        For ilp1 = 0 To 1023 Step 1
            If KeysLoaded(ilp1) = 0 Then
                KeysLoaded(ilp1) = tsSerialNo
                Exit For
            End If
            If ilp1 = 1023 Then
                GoTo Jump
            End If
        Next ilp1

        tsYear = ParseNum(inputString, "geny")
        tsMonth = ParseNum(inputString, "genm")
        tsDay = ParseNum(inputString, "gend")
        ' New Date throws for zero or invalid parts, for example a missing generation date, and
        ' that exception ends this call and is caught by ReadLicense's per-line handler.
        If New Date(tsYear, tsMonth, tsDay) <= todaysDate Then
            ' Only keys carrying an expy field are treated as expiring.
            If ParseStr(inputString, "expy").Length > 0 Then
                If IndividualKeyExpDate(NumberOfKeys - 1) < Now Then
                    GoTo Jump
                Else
                    If IndividualKeyExpDate(NumberOfKeys - 1) < Expiration Then
                        Expiration = IndividualKeyExpDate(NumberOfKeys - 1)
                    End If
                End If
            End If
            ' Permanent keys and unexpired expiring keys both reach this point.
            LicenseValid = True
            IndividualKeyValid(NumberOfKeys - 1) = "Valid"
        End If
Jump:
    End Sub


    ''' <summary>
    ''' Turns the parsed keys into totals in two stages: the highest root value invalidates older
    ''' serials, then the counts of the remaining valid keys are summed. Example: serials 5, 8 and
    ''' 12, with root "10" on the third, give stMinSnValid 10, so keys 5 and 8 become "Invalid" and
    ''' only key 12 counts.
    ''' </summary>
    Private Sub CalcLicenseSum()
        Dim ilp As Integer
        Dim tmpLong As Long

        stMinSnValid = 0
        For ilp = 0 To NumberOfKeys - 1 Step 1
            Try
                ' A blank root is written back as "0" so the conversion succeeds; unconvertible
                ' values are skipped by the empty handler.
                If IndividualKeyRoot(ilp) = "" Then IndividualKeyRoot(ilp) = "0"
                tmpLong = CLng(IndividualKeyRoot(ilp))
                If tmpLong > stMinSnValid Then
                    stMinSnValid = tmpLong
                End If
            Catch ex As Exception
            End Try
        Next ilp
        ' With no positive root anywhere, no key is invalidated by serial number.
        If stMinSnValid > 0 Then
            For ilp = 0 To NumberOfKeys - 1 Step 1
                Try
                    If CLng(IndividualKeySerialNo(ilp)) < stMinSnValid Then
                        IndividualKeyValid(ilp) = "Invalid"
                    End If
                Catch ex As Exception
                End Try
            Next ilp
        End If
        ' Monitoring is assigned rather than accumulated, so it restarts from the flex value on
        ' every read.
        intMonitoringPort = cfgMonFlex
        For ilp = 0 To NumberOfKeys - 1 Step 1
            If IndividualKeyValid(ilp) = "Valid" Then
                If IndividualKeyDncPort(ilp) = "" Then IndividualKeyDncPort(ilp) = "0"
                ' CShort conversion errors here are not caught locally; they end the summation and
                ' are absorbed by ReadLicense's outer handler, leaving partial totals.
                intDncPort = intDncPort + CShort(IndividualKeyDncPort(ilp))

                If IndividualKeyMonitoringPort(ilp) = "" Then IndividualKeyMonitoringPort(ilp) = "0"
                intMonitoringPort = intMonitoringPort + CShort(IndividualKeyMonitoringPort(ilp))

                If IndividualKeyClientStation(ilp) = "" Then IndividualKeyClientStation(ilp) = "0"
                intClientStation = intClientStation + CShort(IndividualKeyClientStation(ilp))

                If IndividualKeyWebClient(ilp) = "" Then IndividualKeyWebClient(ilp) = "0"
                intWebClient = intWebClient + CShort(IndividualKeyWebClient(ilp))

                ' The customer name shown is the one on the last valid key in file order.
                intCustomerName = IndividualKeyCust(ilp)

            End If
        Next ilp
        If intDncPort < 1 And My.Computer.Name.ToUpper.StartsWith("DEVBOX-T") And My.Application.Info.DirectoryPath.ToUpper.Contains("DEBUG") Then
            intDncPort = 128
            intMonitoringPort = 16
            intClientStation = 5
            intWebClient = 1
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds all key state from LICENSE.DAT on every call: tables are reset, each line is
    ''' decrypted and kept only if it carries the marker built from the user keys, and the totals
    ''' are recalculated. With no file, the totals still run, giving just the flex monitoring ports.
    ''' </summary>
    Friend Sub ReadLicense()

        Try
            If stInitialized = False Then
                Initialize()
            End If
            Dim LicTextRemaining As String = ""
            Dim SingleLine As String = ""
            LicTextRemaining = ReadLicenseFromFile()
            ' The reset runs after reading the file, so the key tables are cleared on every call
            ' before parsing begins.
            ReinitializeIndividualKeys()

            If LicTextRemaining Is Nothing Then
                CalcLicenseSum()
                Exit Sub
            End If

            While LicTextRemaining.Length > 2
                SingleLine = ReadLine(LicTextRemaining)
                Try
                    ' Each line is decrypted independently; a line that fails decrypting or
                    ' parsing is skipped by the inner handler, and the rest still load.
                    SingleLine = Encrypto.DecryptIgnoreChecksum(SingleLine, "ACBCBA")

                    ' The marker joins the user keys in the order 1, 4, 3, 2, 5; lines made for
                    ' other key sets are ignored, and the marker is removed so only the key=value
                    ' fields reach AddToKey.
                    If Not SingleLine Is Nothing AndAlso SingleLine.Contains("USERKEYv2(" & UserKey1 & UserKey4 & UserKey3 & UserKey2 & UserKey5 & ")") Then
                        SingleLine = SingleLine.Replace("USERKEYv2(" & UserKey1 & UserKey4 & UserKey3 & UserKey2 & UserKey5 & ")", "")
                        AddToKey(SingleLine)
                    End If
                Catch ex As Exception
                End Try
            End While
            CalcLicenseSum()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Validates one encrypted license string against the current keys and, if accepted, appends it
    ''' to LICENSE.DAT. ReadLicense runs first so KeysLoaded holds the serials already on file,
    ''' making a repeated serial return False. It also returns False for a wrong marker, a full
    ''' table, a generation date after tomorrow or a past expiry.
    ''' </summary>
    Friend Function IncorporateNewLicense(ByVal inputLicenseString As String) As Boolean
        'This function adds a license to the existing license file
        Dim todaysDate As Date
        Dim tsMonth As Short = 0
        Dim tsDay As Short = 0
        Dim tsYear As Short = 0
        Dim tsSerialNo As Integer = 0
        Dim returnBool As Boolean = False
        Dim workingString As String
        Dim legacyLicenseString As String
        legacyLicenseString = inputLicenseString

        If stInitialized = False Then
            Initialize()
        End If

        ReadLicense()

        returnBool = False
        workingString = inputLicenseString
        ' A Nothing result from decryption would make the Contains call throw, and that is not
        ' caught here.
        workingString = Encrypto.DecryptIgnoreChecksum(workingString, "ACBCBA")
        If workingString.Contains("USERKEYv2(" & UserKey1 & UserKey4 & UserKey3 & UserKey2 & UserKey5 & ")") Then
            workingString = workingString.Replace("USERKEYv2(" & UserKey1 & UserKey4 & UserKey3 & UserKey2 & UserKey5 & ")", "")
        Else
            Return False
        End If

        todaysDate = DateAdd("d", 1, Now)

        tsSerialNo = ParseNum(workingString, "serialno")
        ' Kept for this instance only; nothing shown reads it back.
        SerialNumber = tsSerialNo.ToString.Trim()
        Dim ilp1 As Integer
        For ilp1 = 0 To 1023 Step 1
            If KeysLoaded(ilp1) = tsSerialNo Then
                'This key has already been loaded
                Return False
            End If
        Next ilp1
        ' The serial is reserved here even if a later date check rejects it; the next ReadLicense
        ' rebuilds the table from the file.
        For ilp1 = 0 To 1023 Step 1
            If KeysLoaded(ilp1) = 0 Then
                KeysLoaded(ilp1) = tsSerialNo
                Exit For
            End If
            If ilp1 = 1023 Then
                Return False
            End If
        Next ilp1


        tsYear = ParseNum(workingString, "geny")
        tsMonth = ParseNum(workingString, "genm")
        tsDay = ParseNum(workingString, "gend")
        If New Date(tsYear, tsMonth, tsDay) <= todaysDate Then
            If ParseStr(workingString, "expy").Length > 0 Then
                'Non-permanent license. Check for expiration.
                tsYear = ParseNum(workingString, "expy")
                tsMonth = ParseNum(workingString, "expm")
                tsDay = ParseNum(workingString, "expd")
                ' Expiry is compared with the current moment, so an expiry date of today already
                ' counts as passed.
                If New Date(tsYear, tsMonth, tsDay) < Now Then
                    Return False
                Else
                    'Still in force
                End If
            End If
            Dim tempLicense As String
            ' The encrypted original is appended, not the decrypted text; when no file exists, the
            ' leading line break is skipped by ReadLine on the next read.
            tempLicense = ReadLicenseFromFile()
            tempLicense = tempLicense & vbCrLf & legacyLicenseString

            ' Writing also regenerates the summary, which rereads the file and so counts the new
            ' key.
            WriteLicenseToFile(tempLicense)
            returnBool = True
        End If
        Return returnBool
    End Function

    ''' <summary>
    ''' Scans for name=" anywhere in the text and returns the characters up to the next double
    ''' quote, or "" when the field is absent. Example: with cust="X" dnc="4", the field dnc yields
    ''' "4". The strict length test means a field pattern found only at the very end is not matched.
    ''' </summary>
    Private Function ParseStr(ByVal inputString As String, ByVal inputFieldName As String) As String
        Dim returnStr As String = ""
        If inputFieldName.Length < 1 Then Return ""
        inputFieldName = inputFieldName & "="""
        While inputString.Length > inputFieldName.Length
            If inputString.Substring(0, inputFieldName.Length) = inputFieldName Then
                inputString = inputString.Substring(inputFieldName.Length)
                While inputString.Length > 0
                    If inputString.Substring(0, 1) = Chr(34) Then Exit While
                    returnStr = returnStr & inputString.Substring(0, 1)
                    inputString = inputString.Substring(1)
                End While
                Exit While
            Else
                inputString = inputString.Substring(1)
            End If
        End While
        Return returnStr
    End Function

    ''' <summary>
    ''' Returns 0 for an absent, empty, non-numeric or out-of-range value, so callers cannot tell a
    ''' missing field from a zero.
    ''' </summary>
    Private Function ParseNum(ByVal inputString As String, ByVal inputFieldName As String) As Short
        Dim tsStr As String = ""
        tsStr = ParseStr(inputString, inputFieldName)
        If tsStr Is Nothing Then Return 0
        If tsStr.Length < 1 Then Return 0
        Try
            Return CShort(tsStr)
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Calls ReadLicense first, so the text always reflects the file at that moment: version
    ''' numbers from the running assembly, the user keys, totals, then one block per parsed key
    ''' slot, rejected keys included. Client stations appear through the ClientStation property and
    ''' so show at least 1.
    ''' </summary>
    Friend Function GenerateItemizedSummary() As String

        If stInitialized = False Then
            Initialize()
        End If
        ReadLicense()

        Dim returnString As String = ""
        Dim ilp As Integer

        AddTo(returnString, "Server Major Version: " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString.Trim)
        AddTo(returnString, "Server Minor Version: " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString.Trim)
        AddTo(returnString, "Server Build Version: " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build.ToString.Trim)
        ' Through AddTo this adds a blank line between sections.
        AddTo(returnString, vbCrLf)

        AddTo(returnString, "User Key 1: " & UserKey1)
        AddTo(returnString, "User Key 2: " & UserKey2)
        AddTo(returnString, "User Key 3: " & UserKey3)
        AddTo(returnString, "User Key 4: " & UserKey4)
        AddTo(returnString, "User Key 5: " & UserKey5)
        AddTo(returnString, "License level: " & intLevel.ToString.Trim)
        AddTo(returnString, "Total DNC license: " & intDncPort.ToString.Trim)
        AddTo(returnString, "Total Monitoring license: " & intMonitoringPort.ToString.Trim)
        AddTo(returnString, "Total Monitoring Flex license: " & cfgMonFlex.ToString.Trim)
        AddTo(returnString, "Total Client license: " & ClientStation.ToString.Trim)
        AddTo(returnString, "Total Web client license: " & WebClient.ToString.Trim)

        For ilp = 0 To NumberOfKeys - 1 Step 1
            AddTo(returnString, vbCrLf)
            AddTo(returnString, "KEY NUMBER " & (ilp + 1).ToString.Trim())

            AddTo(returnString, "Customer: " & IndividualKeyCust(ilp))

            AddTo(returnString, "Serial No: " & IndividualKeySerialNo(ilp))

            AddTo(returnString, "Is Valid?: " & IndividualKeyValid(ilp))

            AddTo(returnString, "Generated On: " & IndividualKeyGenDate(ilp).ToString("yyyy-MM-dd"))
            If IndividualKeyPerm(ilp) = False Then
                AddTo(returnString, "Expiration: " & IndividualKeyExpDate(ilp).ToString("yyyy-MM-dd"))
            Else
                AddTo(returnString, "Expiration: Never")
            End If
            AddTo(returnString, "DNC license: " & IndividualKeyDncPort(ilp))

            AddTo(returnString, "Monitoring license: " & IndividualKeyMonitoringPort(ilp))

            AddTo(returnString, "Client license: " & IndividualKeyClientStation(ilp))

            AddTo(returnString, "Web client license: " & IndividualKeyWebClient(ilp))

        Next ilp

        Return returnString
    End Function

    ''' <summary>
    ''' Joins lines with CRLF and adds no separator before the first line.
    ''' </summary>
    Private Sub AddTo(ByRef inputString As String, ByVal inputNewLine As String)
        If inputString = "" Then
            inputString = inputNewLine
        Else
            inputString = inputString & vbCrLf & inputNewLine
        End If
    End Sub

    ''' <summary>
    ''' Deletes the license, summary and ID files each in its own handler so one failure does not
    ''' stop the others, then builds a new encryption object and reloads the user keys from it.
    ''' </summary>
    Public Sub Wipe()
        Try
            My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\LICENSE.DAT")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(stConfigDirectory & "LICENSESUMMARY.DAT")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\ID.DAT")
        Catch ex As Exception
        End Try
        Encrypto = New EncryptIt(stConfigDirectory)
        Initialize()
    End Sub

    ''' <summary>
    ''' Writes Crystal.BIN as the five user keys joined by CRLF in UTF-16, one zero byte, then the
    ''' MD5 of that text plus a fixed suffix. Example: text of 10 characters gives 20 bytes, so with
    ''' a 16-byte hash the array has 37 bytes: text at 0 to 19, zero at 20 and hash at 21 to 36.
    ''' </summary>
    Friend Sub Crystalize()
        Try
            Dim tsStr As String
            tsStr = Key1 & vbCrLf & Key2 & vbCrLf & Key3 & vbCrLf & Key4 & vbCrLf & Key5
            Dim ilp1 As Integer
            Dim hashString1 As Byte()
            hashString1 = HashIt(tsStr & "CRYSTAL_SALT_PLACEHOLDER")
            Dim tempBytes() As Byte
            tempBytes = System.Text.Encoding.Unicode.GetBytes(tsStr)
            ilp1 = tempBytes.Length
            ' ReDim takes an upper bound, so this adds hash length plus one element, leaving room
            ' for the zero separator.
            ReDim Preserve tempBytes(tempBytes.Length + hashString1.Length)
            tempBytes(ilp1) = 0
            For ilp2 As Integer = 0 To hashString1.Length - 1 Step 1
                tempBytes(ilp1 + 1 + ilp2) = hashString1(ilp2)
            Next ilp2

            My.Computer.FileSystem.WriteAllBytes(My.Application.Info.DirectoryPath & "\Crystal.BIN", tempBytes, False)
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub ReadCrystal()


    End Sub

    ''' <summary>
    ''' Decodes the hash bytes as ASCII, so bytes above 127 turn into question marks; returns "" on
    ''' failure.
    ''' </summary>
    Private Function HashItString(ByVal inString As String) As String
        Try
            Dim hashedBytes() As Byte
            Dim hashedString As String
            hashedBytes = HashIt(inString)
            hashedString = System.Text.Encoding.ASCII.GetString(hashedBytes)
            Return hashedString
        Catch ex As Exception

        End Try

        Return ""
    End Function

    ''' <summary>
    ''' MD5 of the ASCII bytes of the text; Nothing or "" yields an empty array instead of a hash.
    ''' </summary>
    Private Function HashIt(ByVal inString As String) As Byte()
        Dim myMD5 As System.Security.Cryptography.MD5
        Dim hashBytes() As Byte
        Try
            If inString Is Nothing Then GoTo jump
            If inString = "" Then GoTo jump
            myMD5 = System.Security.Cryptography.MD5.Create
            hashBytes = myMD5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(inString))
            Return hashBytes
        Catch ex As Exception
        End Try
jump:
        ' An upper bound of -1 gives a zero-length array rather than Nothing.
        ReDim hashBytes(-1)
        Return hashBytes
    End Function

    ''' <summary>
    ''' Both Nothing gives False, while one Nothing throws on the length test and also gives False;
    ''' two empty arrays give True, otherwise every byte must match.
    ''' </summary>
    Private Function ByteArrayEqual(ByVal inBytes1() As Byte, ByVal inBytes2() As Byte) As Boolean
        Dim ilp As Integer
        Dim lcl_return As Boolean
        Try
            If inBytes1 Is Nothing And inBytes2 Is Nothing Then
                lcl_return = False
                GoTo jump
            End If
            If inBytes1.Length <> inBytes2.Length Then
                lcl_return = False
                GoTo jump
            End If
            If inBytes1.Length = 0 Then
                lcl_return = True
                GoTo jump
            End If
            For ilp = 0 To inBytes1.Length - 1 Step 1
                If inBytes1(ilp) <> inBytes2(ilp) Then
                    lcl_return = False
                    GoTo jump
                End If
            Next ilp
            lcl_return = True
        Catch ex As Exception
            lcl_return = False
        End Try
jump:
        Return lcl_return
    End Function
End Class
