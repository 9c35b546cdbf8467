Option Strict On
Imports System.Management
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory
Imports System.Security.Cryptography
Imports System.IO

''' <summary>
''' The class turns text into a string of phone-friendly symbols through layered, reversible bit
''' steps (signature, rotation, XOR mask) chosen by a profile string. It also derives five 16-bit
''' identity values from machine, network or install data, and the signature step embeds three of
''' them. Those values are computed by Initialize, which VerifyInitialization runs on first use by
''' the checksum, encrypt and decrypt members. Every later encode or decode depends on them, so a
''' message signed under one identity fails the checksum test under another.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Friend Class EncryptIt

    ''' <summary>
    ''' Each of the five checksum fields holds 16 bits produced by GenerateChecksum, and only
    ''' Initialize sets them. This one is embedded by OldSignWithCheckSum and exposed through
    ''' Checksum4 and ReturnOldChecksum1.
    ''' </summary>
    Private ProcessorChecksum As Boolean()
    ''' <summary>
    ''' The only identity value embedded by both SignWithCheckSum and OldSignWithCheckSum, at bit
    ''' offset 32 of their 64-bit trailer; exposed through Checksum2 and ReturnChecksum2.
    ''' </summary>
    Private WindowsChecksum As Boolean()
    ''' <summary>
    ''' Embedded only by OldSignWithCheckSum, as the last 16 bits of its trailer; exposed through
    ''' Checksum5 and ReturnOldChecksum3.
    ''' </summary>
    Private DriveChecksum As Boolean()

    ''' <summary>
    ''' Embedded by SignWithCheckSum right after the content checksum, so DeSignWithCheckSum hands
    ''' it back as outputKey1; exposed through Checksum1 and ReturnChecksum1.
    ''' </summary>
    Private NewProcessorChecksum As Boolean()
    ''' <summary>
    ''' Embedded by SignWithCheckSum as the last 16 bits of its trailer, returned as outputKey3 on
    ''' decode; exposed through Checksum3 and ReturnChecksum3.
    ''' </summary>
    Private MotherBoardChecksum As Boolean()

    ''' <summary>
    ''' Joined to "USERKEYS.DAT" by plain concatenation, so it needs its trailing separator or the
    ''' file lands beside the folder instead of in it.
    ''' </summary>
    Private stConfigDirectory As String

    ''' <summary>
    ''' Initialize overwrites this from the ID.DAT prefix: "#4#" gives 4 and "#3#" gives 3.
    ''' Otherwise the value it already holds stays, which is 2 unless it was changed beforehand. The
    ''' level picks which identity strings feed the five checksums.
    ''' </summary>
    Friend cfgLevel As Short = 2
    ''' <summary>
    ''' Initialize sets this to True as its first step. The USERKEYS.DAT write at its end reads
    ''' Checksum1 to Checksum5, which call VerifyInitialization again, so the early flag stops that
    ''' from recursing.
    ''' </summary>
    Private stInitialized As Boolean = False

    'this function is higher level than machine dependent checksums. it is used to verify a password. can also be used to verify any other info of a some sort of permanence
    Public ReadOnly Property Checksum1() As String
        Get
            ' Alphabecode turns the 16-bit field into two bytes and four symbols. For example, the
            ' checksum of an empty string has only bit 15 set, giving bytes 0 and 1 and the text
            ' "1112".
            VerifyInitialization()
            Return Alphabecode(NewProcessorChecksum)
        End Get
    End Property

    Public ReadOnly Property Checksum2() As String
        Get
            ' Same pattern as Checksum1, over WindowsChecksum; ReturnChecksum2 returns the same
            ' text.
            VerifyInitialization()
            Return Alphabecode(WindowsChecksum)
        End Get
    End Property

    Public ReadOnly Property Checksum3() As String
        Get
            ' Same pattern over MotherBoardChecksum, the value SignWithCheckSum appends last.
            VerifyInitialization()
            Return Alphabecode(MotherBoardChecksum)
        End Get
    End Property

    Public ReadOnly Property Checksum4() As String
        Get
            ' Same pattern over ProcessorChecksum, one of the values used only by the Old signing
            ' pair.
            VerifyInitialization()
            Return Alphabecode(ProcessorChecksum)
        End Get
    End Property

    Public ReadOnly Property Checksum5() As String
        Get
            ' Same pattern over DriveChecksum, the last value of the Old signing trailer.
            VerifyInitialization()
            Return Alphabecode(DriveChecksum)
        End Get

    End Property

    ''' <summary>
    ''' Each run of 8 bits is read most significant bit first, turned into a number 0 to 255 and
    ''' then into a character with ChrW. For example, 01000001 becomes 65, which is "A".
    ''' </summary>
    Private Function BinaryToTextString(ByVal inputBinary() As Boolean) As String

        ' Passing Nothing through lets Decrypt return Nothing when an earlier step has already
        ' given up on a too-short input.
        If inputBinary Is Nothing Then Return Nothing

        ' The character count is the bit count divided by 8, so callers hand in whole bytes; a
        ' 160-bit array gives 20 characters.
        Dim returnChars As Integer = CInt(inputBinary.Length / 8.0)
        Dim currentChar As Char
        Dim returnString As String = ""

        Dim index As Integer

        For index = 0 To returnChars - 1
            currentChar = BinaryToChar(RetrieveByte(inputBinary, index))
            returnString &= currentChar
        Next

        Return returnString

    End Function

    ''' <summary>
    ''' TextStringToBinary maps each character to 8 bits at position index times 8, so n characters
    ''' become 8n bits. The characters go through Asc and decoding goes through ChrW, so plain ASCII
    ''' text comes back unchanged.
    ''' </summary>
    Private Function TextStringToBinary(ByVal inputString As String) As Boolean()
        'converts a text string to binary bits that preserve the string in Microsoft'Alphabecode

        Dim returnArray(-1 + inputString.Length * 8) As Boolean
        Dim byteNumber As Integer
        Dim stringPosition As Integer

        For byteNumber = 0 To -1 + inputString.Length * 8
            returnArray(byteNumber) = False
        Next

        For stringPosition = 0 To -1 + inputString.Length
            ' CharToBinary goes through Asc and NumberToBinary. A character code above 255 is
            ' stored as eight set bits, which reads back as 255.
            ModifyByte(returnArray, stringPosition, CharToBinary(CChar(inputString.Substring(stringPosition, 1))))
        Next

        Return returnArray

    End Function
    ''' <summary>
    ''' Any character other than "0" counts as a set bit, so "0a1" gives False, True, True.
    ''' </summary>
    Private Function BinaryStringToBinary(ByVal inputString As String) As Boolean()
        'converts a text string comprised of zero's and ones to a Boolean()

        Dim returnArray(-1 + inputString.Length) As Boolean
        Dim stringPosition As Integer

        ' The result array is sized from the length before this cap. A longer input therefore
        ' keeps its full length, with every position past 8191 left False.
        If inputString.Length > 8191 Then inputString = inputString.Substring(0, 8191)

        For stringPosition = 0 To -1 + inputString.Length
            If inputString.Substring(stringPosition, 1) = "0" Then returnArray(stringPosition) = False Else returnArray(stringPosition) = True
        Next

        Return returnArray

    End Function

    ''' <summary>
    ''' Inverse of BinaryStringToBinary for well-formed input: one "0" or "1" per element in order,
    ''' so {True, False} gives "10".
    ''' </summary>
    Private Function BinaryToBinaryString(ByVal inputBits() As Boolean) As String
        'converts the supplied binary array into a text string comprised of zero's and ones

        Dim index As Integer
        Dim returnString As String = ""

        For index = 0 To -1 + inputBits.Length

            If inputBits(index) = False Then returnString &= "0" Else returnString &= "1"

        Next
        Return returnString

    End Function

    ''' <summary>
    ''' Writes bits characterPosition*8 through characterPosition*8+7. For example, position 2 fills
    ''' bits 16 to 23. The array is never resized, so the caller must size it for every byte it
    ''' writes.
    ''' </summary>
    Private Sub ModifyByte(ByRef inputBoolString() As Boolean, ByVal characterPosition As Integer, ByVal inputChar() As Boolean)
        'changes or adds a character(byte), defined by characterPosition, in an array of bytes to  inputChar

        Dim bitPosition As Integer
        Dim loopBit As Integer
        For loopBit = 0 To 7
            bitPosition = characterPosition * 8 + loopBit
            inputBoolString(bitPosition) = inputChar(loopBit)
        Next

    End Sub

    ''' <summary>
    ''' Copies the 8 bits starting at characterPosition*8 into a new array, keeping their order.
    ''' Reading past the end of the input raises IndexOutOfRangeException.
    ''' </summary>
    Private Function RetrieveByte(ByRef inputBoolString() As Boolean, ByVal characterPosition As Integer) As Boolean()
        'takes an array of bytes and returns a single byte whose position is characterPosition, zeroth based

        Dim bitPosition As Integer
        Dim loopBit As Integer
        Dim returnChar(7) As Boolean

        For loopBit = 0 To 7
            returnChar(loopBit) = False
        Next

        For loopBit = 0 To 7
            bitPosition = characterPosition * 8 + loopBit
            returnChar(loopBit) = inputBoolString(bitPosition)
        Next

        Return returnChar

    End Function

    ''' <summary>
    ''' Builds 8 bits, most significant first, by greedy subtraction. For example, 5 fails at 128
    ''' through 8, sets bit 5 for 4 (remainder 1), then sets bit 7 for 1, giving 00000101. Values
    ''' above 255 give eight set bits. Negative values never reach a test value, so they give eight
    ''' clear bits.
    ''' </summary>
    Private Function NumberToBinary(ByVal inputNumber As Short) As Boolean()

        'converts from a short to binary
        Dim tempArray(7) As Boolean
        Dim testValue As Short
        Dim loopBit As Integer

        For loopBit = 0 To 7
            tempArray(loopBit) = False
        Next

        If inputNumber > 255 Then

            For loopBit = 0 To 7
                tempArray(loopBit) = True
            Next

        Else

            For loopBit = 0 To 7
                tempArray(loopBit) = False
            Next

            ' testValue starts at 256 and is halved before each test, so bit 0 is tested against
            ' 128 and bit 7 against 1.
            testValue = 256
            For loopBit = 0 To 7

                testValue = CShort(testValue / 2)
                If inputNumber >= testValue Then
                    inputNumber = CShort(inputNumber - testValue)
                    tempArray(loopBit) = True
                End If

            Next
        End If

        Return tempArray

    End Function

    ''' <summary>
    ''' Builds 32 bits by the same greedy halving. This output is only ever folded by HalveBinary in
    ''' GenerateChecksum, so its exact bit weights decide which checksum symbols appear.
    ''' </summary>
    Private Function LongNumberToBinary(ByVal inputNumber As UInt32) As Boolean()

        'converts from a unisigned int or long to binary
        Dim tempArray(31) As Boolean
        Dim testValue As UInt32
        Dim loopBit As Integer

        If inputNumber > 4294967295 Then

            For loopBit = 0 To 31
                tempArray(31) = True
            Next

        Else


            For loopBit = 0 To 31
                tempArray(loopBit) = False
            Next

            ' Because of the halving before each test, the first comparison is against 1073741824.
            ' Bit 0 therefore weighs 2^30 and bit 30 weighs 1. At bit 31, CUInt(0.5) rounds to 0,
            ' so that bit is always set. For example, 5 sets bits 28 and 30, plus bit 31.
            testValue = 2147483648

            For loopBit = 0 To 31

                testValue = CUInt(testValue / 2)
                If inputNumber >= testValue Then
                    inputNumber = inputNumber - testValue
                    tempArray(loopBit) = True
                End If

            Next

        End If

        Return tempArray

    End Function

    ''' <summary>
    ''' Reads only the first 8 elements, most significant first, and maps the number to a character
    ''' with ChrW, so 65 becomes "A".
    ''' </summary>
    Private Function BinaryToChar(ByVal inputBinary() As Boolean) As Char

        BinaryToChar = ChrW(CInt(BinaryToNumber(inputBinary)))

    End Function

    ''' <summary>
    ''' Uses Asc, which gives the code in the system ANSI code page, while BinaryToChar decodes with
    ''' ChrW. The two agree on ASCII characters.
    ''' </summary>
    Private Function CharToBinary(ByVal inputChar As Char) As Boolean()
        'converts a character into binary

        CharToBinary = NumberToBinary(CShort(Asc(inputChar)))

    End Function

    ''' <summary>
    ''' Sums weights 128, 64 down to 1 for each set element among the first 8. For example, 01000001
    ''' gives 64+1, which is 65.
    ''' </summary>
    Private Function BinaryToNumber(ByVal inputBoolean() As Boolean) As Short
        'converts from binary to short

        BinaryToNumber = CShort(0)
        Dim testValue As Short
        Dim loopBit As Integer

        testValue = 256
        For loopBit = 0 To 7

            testValue = CShort(testValue / 2)
            If inputBoolean(loopBit) Then
                BinaryToNumber = CShort(BinaryToNumber + testValue)
            End If

        Next

    End Function

    ''' <summary>
    ''' Folds the array by XOR: result bit i is input bit i flipped when input bit half+i is set, so
    ''' 32 bits become 16. With GenerateChecksum's input, bit 31 is always set, so result bit 15 is
    ''' the inverse of input bit 15.
    ''' </summary>
    Private Function HalveBinary(ByVal inputBinary() As Boolean) As Boolean()
        'Adds the 2nd half the array to the first half and returns the same array length
        'this is for decompressing

        Dim gBinary(CInt(inputBinary.Length / 2 - 1)) As Boolean
        Dim gBit As Integer

        For gBit = 0 To -1 + gBinary.Length
            gBinary(gBit) = inputBinary(gBit)
        Next

        For gBit = 0 To -1 + gBinary.Length
            If inputBinary(gBinary.Length + gBit) Then
                'flip Boolean
                If gBinary(gBit) Then gBinary(gBit) = False Else gBinary(gBit) = True
            End If
        Next

        Return gBinary

    End Function

    ''' <summary>
    ''' Returns a 16-bit value. Each character counted by the table adds its zero-based position to
    ''' its own bucket, and each bucket is weighted by its index plus one. Case is folded,
    ''' characters outside the table are ignored, and the first character always adds 0. Example:
    ''' "AB" adds 0 to bucket 12 and 1 to bucket 13, giving 14. That sets bits 11, 12, 13 and 15
    ''' after folding, which shows as "112@".
    ''' </summary>
    Private Function GenerateChecksum(ByVal inputString As String) As Boolean()

        'generates a 32 bit checksum based on input string
        Dim checkValues(38) As Integer
        Dim i As Integer
        Dim char1 As String
        Dim checksum32 As Integer = 0

        ' The upper bound is fixed when the loop starts, so consuming inputString one character at
        ' a time below still visits every character once.
        For i = 0 To CInt(inputString.Length - 1)
            char1 = inputString.Substring(0, 1)
            inputString = inputString.Substring(1)

            ' Ignored characters, such as ":" or "(", still advance the position i. They therefore
            ' change the weight of the characters that follow them. Since position 0 adds nothing,
            ' "XAB" and "YAB" both give 1×13 + 2×14 = 41.
            Select Case char1.ToUpper
                Case " " : checkValues(0) += i
                Case "0" : checkValues(1) += i
                Case "1" : checkValues(2) += i
                Case "2" : checkValues(3) += i
                Case "3" : checkValues(4) += i
                Case "4" : checkValues(5) += i
                Case "5" : checkValues(6) += i
                Case "6" : checkValues(7) += i
                Case "7" : checkValues(8) += i
                Case "8" : checkValues(9) += i
                Case "9" : checkValues(10) += i
                Case "-" : checkValues(11) += i
                Case "A" : checkValues(12) += i
                Case "B" : checkValues(13) += i
                Case "C" : checkValues(14) += i
                Case "D" : checkValues(15) += i
                Case "E" : checkValues(16) += i
                Case "F" : checkValues(17) += i
                Case "G" : checkValues(18) += i
                Case "H" : checkValues(19) += i
                Case "I" : checkValues(20) += i
                Case "J" : checkValues(21) += i
                Case "K" : checkValues(22) += i
                Case "L" : checkValues(23) += i
                Case "M" : checkValues(24) += i
                Case "N" : checkValues(25) += i
                Case "O" : checkValues(26) += i
                Case "P" : checkValues(27) += i
                Case "Q" : checkValues(28) += i
                Case "R" : checkValues(29) += i
                Case "S" : checkValues(30) += i
                Case "T" : checkValues(31) += i
                Case "U" : checkValues(32) += i
                Case "V" : checkValues(33) += i
                Case "W" : checkValues(34) += i
                Case "X" : checkValues(35) += i
                Case "Y" : checkValues(36) += i
                Case "Z" : checkValues(37) += i
                Case "." : checkValues(38) += i
            End Select
        Next

        ' Weighting by index plus one separates characters that share positions. An "A" at
        ' position 3 adds 39, while a "B" there adds 42.
        For i = 0 To 38
            checksum32 += (checkValues(i) * (i + 1))
        Next

        ' Converts the sum to 32 bits and folds it to the 16 bits that the signing trailer and the
        ' five checksum fields use.
        Return HalveBinary(LongNumberToBinary(CUInt(checksum32)))

    End Function

    'converts a boolean array into set of characters that can easily be said over the phone. good according to air force pilot. 
    Private Function Alphabecode(ByVal inputBoolean() As Boolean) As String

        ' Writes two symbols per byte, high nibble first, so 16 bits give 4 symbols and 160 bits
        ' give 40.
        Dim lastPosition As Integer = CInt(inputBoolean.Length / 8.0) - 1
        Dim returnString As String = ""

        For byteCounter As Integer = 0 To lastPosition
            returnString = returnString & AlphabeSub1(RetrieveByte(inputBoolean, byteCounter))

        Next

        Return returnString

    End Function

    ''' <summary>
    ''' Bits 0 to 3 form the first symbol and bits 4 to 7 the second, matching the order that
    ''' DeAlphabecode reads back.
    ''' </summary>
    Private Function AlphabeSub1(ByVal inputBoolean() As Boolean) As String
        'used to convert bytes to strings

        Dim tempArray(3) As Boolean
        Dim tempArray2(3) As Boolean
        Dim i As Integer

        For i = 0 To 3
            tempArray(i) = inputBoolean(i)
            tempArray2(i) = inputBoolean(i + 4)
        Next

        AlphabeSub1 = AlphabeSub2(tempArray) & AlphabeSub2(tempArray2)

    End Function

    ''' <summary>
    ''' Maps a 4-bit value to one of sixteen symbols. Digits 1 to 9 then 0 stand for 0 to 9,
    ''' followed by "+", "-", "=", "@", "*" and "$". For example, 13 gives "@".
    ''' </summary>
    Private Function AlphabeSub2(ByVal inputBoolean() As Boolean) As String
        'used to convert 4 bit 

        Dim tempShort As Short
        AlphabeSub2 = ""
        tempShort = fourBitsToInt(inputBoolean)

        If tempShort = 0 Then AlphabeSub2 = "1"
        If tempShort = 1 Then AlphabeSub2 = "2"
        If tempShort = 2 Then AlphabeSub2 = "3"
        If tempShort = 3 Then AlphabeSub2 = "4"
        If tempShort = 4 Then AlphabeSub2 = "5"
        If tempShort = 5 Then AlphabeSub2 = "6"
        If tempShort = 6 Then AlphabeSub2 = "7"
        If tempShort = 7 Then AlphabeSub2 = "8"
        If tempShort = 8 Then AlphabeSub2 = "9"
        If tempShort = 9 Then AlphabeSub2 = "0"
        If tempShort = 10 Then AlphabeSub2 = "+"
        If tempShort = 11 Then AlphabeSub2 = "-"
        If tempShort = 12 Then AlphabeSub2 = "="
        If tempShort = 13 Then AlphabeSub2 = "@"
        If tempShort = 14 Then AlphabeSub2 = "*"
        If tempShort = 15 Then AlphabeSub2 = "$"

    End Function

    ''' <summary>
    ''' The first element weighs 8, so {True, True, False, True} gives 13.
    ''' </summary>
    Private Function fourBitsToInt(ByVal inputBoolean() As Boolean) As Short
        'converts from binary to short

        If inputBoolean(0) Then fourBitsToInt = 8 Else fourBitsToInt = 0
        If inputBoolean(1) Then fourBitsToInt = fourBitsToInt + CShort(4)
        If inputBoolean(2) Then fourBitsToInt = fourBitsToInt + CShort(2)
        If inputBoolean(3) Then fourBitsToInt = fourBitsToInt + CShort(1)

    End Function

    ''' <summary>
    ''' Every pair of symbols becomes one byte, high nibble first, and the result holds 4 bits per
    ''' symbol. For example, "112@" gives bytes 0 and 29, which are the 16 bits of the
    ''' GenerateChecksum value for "AB".
    ''' </summary>
    Private Function DeAlphabecode(ByVal inputString As String) As Boolean()
        'converts a set of characters into a boolean array, input must be divisible by 2

        Dim returnBooleans(-1 + inputString.Length * 4) As Boolean
        Dim tempBoolean(7) As Boolean
        Dim tempBoolean4(3) As Boolean

        Dim whichByte As Integer = 0
        Dim stepVar As Integer

        While inputString.Length > 0

            ' The first symbol of the pair fills bits 0 to 3 and the second fills bits 4 to 7,
            ' mirroring AlphabeSub1.
            tempBoolean4 = DeAlphabeSub1(inputString.Substring(0, 1))
            For stepVar = 0 To 3
                tempBoolean(stepVar) = tempBoolean4(stepVar)
            Next

            tempBoolean4 = DeAlphabeSub1(inputString.Substring(1, 1))
            For stepVar = 0 To 3
                tempBoolean(stepVar + 4) = tempBoolean4(stepVar)
            Next

            ModifyByte(returnBooleans, whichByte, tempBoolean)

            whichByte += 1
            ' Consumes two symbols per pass. The loop therefore ends only when the remaining text
            ' is empty.
            inputString = inputString.Substring(2)

        End While
        Return returnBooleans

    End Function

    ''' <summary>
    ''' Besides the sixteen output symbols, the letters W, H, L, Q, R, X, F and I, in either case,
    ''' are read as 8 to 15. So "2W" gives 0001 and 1000, a byte of 24. Any other character leaves
    ''' all four bits clear and reads the same as "1".
    ''' </summary>
    Private Function DeAlphabeSub1(ByVal inputString As String) As Boolean()

        Dim returnBoolean(3) As Boolean

        If inputString = "1" Then returnBoolean = intToFourBits(0)
        If inputString = "2" Then returnBoolean = intToFourBits(1)
        If inputString = "3" Then returnBoolean = intToFourBits(2)
        If inputString = "4" Then returnBoolean = intToFourBits(3)
        If inputString = "5" Then returnBoolean = intToFourBits(4)
        If inputString = "6" Then returnBoolean = intToFourBits(5)
        If inputString = "7" Then returnBoolean = intToFourBits(6)
        If inputString = "8" Then returnBoolean = intToFourBits(7)
        If inputString = "9" Or inputString.ToUpper = "W" Then returnBoolean = intToFourBits(8)
        If inputString = "0" Or inputString.ToUpper = "H" Then returnBoolean = intToFourBits(9)
        If inputString = "+" Or inputString.ToUpper = "L" Then returnBoolean = intToFourBits(10)
        If inputString = "-" Or inputString.ToUpper = "Q" Then returnBoolean = intToFourBits(11)
        If inputString = "=" Or inputString.ToUpper = "R" Then returnBoolean = intToFourBits(12)
        If inputString = "@" Or inputString.ToUpper = "X" Then returnBoolean = intToFourBits(13)
        If inputString = "*" Or inputString.ToUpper = "F" Then returnBoolean = intToFourBits(14)
        If inputString = "$" Or inputString.ToUpper = "I" Then returnBoolean = intToFourBits(15)

        DeAlphabeSub1 = returnBoolean

    End Function

    ''' <summary>
    ''' Greedy subtraction of 8, 4, 2 and 1 gives the bits most significant first, so 13 becomes
    ''' {True, True, False, True}. Callers pass only 0 to 15.
    ''' </summary>
    Private Function intToFourBits(ByVal inputValue As Short) As Boolean()
        'assumes a positive short less than or equal to 32767

        Dim resultBoolean(3) As Boolean
        Dim loopBit As Integer

        For loopBit = 0 To 3
            resultBoolean(loopBit) = False
        Next

        If inputValue >= 8 Then inputValue = CShort(inputValue - 8) : resultBoolean(0) = True
        If inputValue >= 4 Then inputValue = CShort(inputValue - 4) : resultBoolean(1) = True
        If inputValue >= 2 Then inputValue = CShort(inputValue - 2) : resultBoolean(2) = True
        If inputValue >= 1 Then inputValue = CShort(inputValue - 1) : resultBoolean(3) = True

        Return resultBoolean

    End Function


    ''' <summary>
    ''' Lazy entry point used by every checksum, encrypt and decrypt member. Initialize runs at most
    ''' once through here, but a direct call to Initialize recomputes everything.
    ''' </summary>
    Private Sub VerifyInitialization()
        If stInitialized = False Then Initialize()
    End Sub

    ''' <summary>
    ''' Empty input deletes TRACK.DAT. Any other value is left-padded with "0" to at least 10
    ''' characters, so "12345" is stored as "0000012345". That padded value always passes the length
    ''' test of 9 in Initialize. The call only matters before Initialize first runs, and file errors
    ''' are discarded.
    ''' </summary>
    Friend Sub VmInitialize(inString As String)
        Try
            If inString = "" Then
                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\TRACK.DAT") Then
                    My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\TRACK.DAT")
                End If
            Else
                While (inString.Length < 10)
                    inString = "0" & inString
                End While

                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\TRACK.DAT", inString, False)
            End If
        Catch ex As Exception
        End Try
    End Sub


    Friend Sub Initialize()

        ' Must come before anything that reads a checksum property, because the USERKEYS.DAT write
        ' below reads them.
        stInitialized = True

        Dim altcpu As String = ""
        Try 'normally should be set by the service and passed, but in case it isnt. AND it shouldnt be.. ..but just in case.. no bad though i guess
            ' Line breaks and spaces are stripped before the length test, so padding written by
            ' VmInitialize survives intact.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\TRACK.DAT") Then
                altcpu = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\TRACK.DAT")
                altcpu = altcpu.Replace(ChrW(13), "").Replace(ChrW(10), "").Replace(" ", "")
            End If

        Catch ex As Exception
        End Try

        Dim cpu As String
        Dim windowsowner As String
        Dim drivesize As String
        Dim motherboardsn As String
        Dim processorid As String


        ' Fewer than 9 characters, including a missing or unreadable file, selects the
        ' hardware-based identity. Otherwise the TRACK.DAT text replaces the processor id, and the
        ' other inputs come from the computer name, the OS name and Active Directory.
        If altcpu.Length < 9 Then

            ' GetValue falls back to "Nothing" when the value is missing, so a machine without it
            ' still produces a checksum.
            cpu = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\System\CentralProcessor\0", "Identifier", "Nothing").ToString
            windowsowner = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductId", "Nothing").ToString

            ' Kept when no fixed drive reports ready. Otherwise it becomes the total byte count of
            ' the first ready fixed drive in the Drives order.
            drivesize = "@@@@"

            motherboardsn = GetMotherboardSN()
            processorid = GetProcessorID() 'this is the one that will be used by the older exe's 

            For dl = 0 To My.Computer.FileSystem.Drives.Count - 1

                If My.Computer.FileSystem.Drives(dl).DriveType = DriveType.Fixed Then
                    If My.Computer.FileSystem.Drives(dl).IsReady = True Then
                        drivesize = My.Computer.FileSystem.Drives(dl).TotalSize.ToString.Trim
                        Exit For
                    End If
                End If
            Next
        Else 'if alt cpu is specified, INSTEAD of actual cpu. all else generated the ordinary way

            ' The GetComputerDomain calls in this branch sit outside any Try, so an exception from
            ' them, for example on a machine not joined to a domain, leaves Initialize without
            ' setting any checksum field.
            cpu = My.Computer.Name
            windowsowner = My.Computer.Info.OSFullName
            drivesize = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain.Forest.Name
            processorid = altcpu
            motherboardsn = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain.Name
        End If

        ' Becomes True only when ID.DAT was just created, which forces USERKEYS.DAT to be
        ' rewritten with the new values.
        Dim needtosave As Boolean = False

        ' Stays "Nothing" only if ID.DAT exists but cannot be read, or holds that exact text. The
        ' branch below then mixes no id into the checksums.
        Dim idtext As String = "Nothing"
        Dim randomGen As New Random

        Try

            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\ID.DAT") Then
                idtext = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\ID.DAT").Replace(ChrW(13), "").Replace(ChrW(10), "").Trim
                ' The prefix is removed before the id is mixed in, so "#3#abc" and a plain "abc"
                ' at level 2 share the same id text but feed different identity strings.
                If idtext.StartsWith("#4#") Then
                    'cfglevel 4
                    idtext = idtext.Substring(3)
                    cfgLevel = 4
                Else
                    If idtext.StartsWith("#3#") Then
                        'cfglevel 3
                        idtext = idtext.Substring(3)
                        cfgLevel = 3
                    Else
                        'cfglevel 2
                        cfgLevel = 2
                    End If
                End If
            Else  'public release upgrade code, creates id.dat. above, safest... then below but chance of catastrophyfailure is so low, and if using, process is already started... and.... 

                ' Next gives a non-negative Integer, so the new id is a decimal string of digits.
                ' If the write below throws, idtext already holds this number, cfgLevel keeps its
                ' earlier value and needtosave stays False.
                idtext = randomGen.Next.ToString.Trim
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\ID.DAT", "#4#" & idtext, False)
                cfgLevel = 4
                'note: registry is for minor-impact startup/license verification mech.. not for security of files etc, thats id.dat
                'in that respect, that id.dat is already tampered/removed state has to be detected... ..you know what adjust /upgrade, if something is tempered with, it can invalidate user keys, thats fine. but process shouldnt die unless it has to
                Dim iblis As String = ""

                Try
                    ' A missing value yields the "" default, which triggers creation of a new Guid
                    ' string below. Registry errors, such as lacking rights under
                    ' HKEY_LOCAL_MACHINE, are discarded and leave the variable empty.
                    iblis = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\{C716B811-9797-2E26-1121-366C1FC81C78}", "Sequence", "").ToString
                Catch ex As Exception
                End Try

                If iblis = "" Then
                    Try
                        Dim newIblis As String = Guid.NewGuid.ToString
                        ' The level 4 branch reads this value back, so all later runs on this
                        ' machine mix in the same Guid text.
                        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\{C716B811-9797-2E26-1121-366C1FC81C78}", "Sequence", newIblis, Microsoft.Win32.RegistryValueKind.String)
                        iblis = newIblis
                    Catch ex As Exception
                    End Try
                End If

                needtosave = True
            End If

        Catch ex As Exception
        End Try

        ' Three different recipes feed the five fields. The fallback ignores the id and uses
        ' "Nothing" in place of the Windows product id. Level 2 appends the id to each machine
        ' string. Levels 3 and 4 use domain, network or registry data instead.
        If idtext = "Nothing" Then 'public exe way of doing it
            ProcessorChecksum = GenerateChecksum(cpu)
            WindowsChecksum = GenerateChecksum("Nothing")
            DriveChecksum = GenerateChecksum(drivesize)
            NewProcessorChecksum = GenerateChecksum(processorid)
            MotherBoardChecksum = GenerateChecksum(motherboardsn)
        Else
            If cfgLevel = 2 Then 'Public exe way
                ProcessorChecksum = GenerateChecksum(cpu & idtext)
                WindowsChecksum = GenerateChecksum(windowsowner & idtext)
                DriveChecksum = GenerateChecksum(drivesize & idtext)
                NewProcessorChecksum = GenerateChecksum(processorid & idtext)
                MotherBoardChecksum = GenerateChecksum(motherboardsn & idtext)
            Else
                If cfgLevel = 3 Then
                    ' At level 3 the first two values depend only on the OS name and computer
                    ' name, so reinstalling on the same machine name with the same ID.DAT
                    ' reproduces them.
                    ProcessorChecksum = GenerateChecksum(My.Computer.Info.OSFullName & idtext)
                    WindowsChecksum = GenerateChecksum(My.Computer.Name & idtext)

                    Dim domainname As String = "WORKGROUP"
                    Try
                        ' A successful domain lookup is cached to the DOMAIN file. When a later
                        ' lookup fails, the cached name is reused, and "WORKGROUP" is used only if
                        ' there is no cache, so the checksum stays stable while the domain is
                        ' unreachable.
                        domainname = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain.Name
                        My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\DOMAIN", domainname, False)
                    Catch ex As Exception
                        Try
                            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\DOMAIN") Then
                                domainname = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\DOMAIN").Replace(ChrW(13), "").Replace(ChrW(10), "").Trim
                            End If
                        Catch ex2 As Exception
                        End Try
                    End Try

                    Dim forestname As String = "NO FOREST"
                    Try
                        ' Same caching as the domain name, with "NO FOREST" as the value when
                        ' neither the lookup nor the cache succeeds.
                        forestname = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain.Forest.Name
                        My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\FOREST", forestname, False)
                    Catch ex As Exception
                        Try
                            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\FOREST") Then
                                forestname = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\FOREST").Replace(ChrW(13), "").Replace(ChrW(10), "").Trim
                            End If
                        Catch ex2 As Exception
                        End Try
                    End Try

                    Dim maclist As String = ""
                    Try
                        ' GetNetInfo returns Nothing when no adapter has IP enabled, leaving
                        ' maclist empty. An exception anywhere in the scan also ends it, keeping
                        ' the entries added so far.
                        Dim jib() As NetInfoStruct = GetNetInfo()

                        If jib Is Nothing = False Then

                            For cardIndex = 0 To jib.Length - 1
                                If jib(cardIndex).IpEnabled = True Then

                                    ' Adapters without a default gateway add nothing, so the MAC
                                    ' list covers only routed adapters.
                                    If jib(cardIndex).Gateways Is Nothing = False Then


                                        For bindingIndex = 0 To jib(cardIndex).IpAddresses.Length - 1
                                            Select Case jib(cardIndex).IpVersions(bindingIndex)
                                                Case NetInfoStruct.IpVersionTypes.IPv4


                                                    ' Only the first gateway is compared. The binding
                                                    ' counts when the gateway and the address share a
                                                    ' network under that binding's mask, as computed by
                                                    ' NetPortion.
                                                    Dim oMask As String = NetPortion(jib(cardIndex).Gateways(0), jib(cardIndex).SubnetMasks(bindingIndex))
                                                    Dim miMask As String = NetPortion(jib(cardIndex).IpAddresses(bindingIndex), jib(cardIndex).SubnetMasks(bindingIndex))

                                                    If oMask = miMask Then

                                                        maclist &= "(" & jib(cardIndex).MacAddress & "|" & miMask & ")"

                                                    End If
                                            End Select

                                        Next

                                    End If

                                End If

                            Next

                        End If

                    Catch ex As Exception

                    End Try


                    ' The "DOMAIN" and "FOREST" prefixes keep these two values distinct even when
                    ' the domain and forest names are equal.
                    DriveChecksum = GenerateChecksum("DOMAIN" & domainname & idtext)
                    NewProcessorChecksum = GenerateChecksum("FOREST" & forestname & idtext)
                    MotherBoardChecksum = GenerateChecksum(maclist & idtext)

                Else
                    Dim iblis As String = ""

                    Try
                        iblis = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\{C716B811-9797-2E26-1121-366C1FC81C78}", "Sequence", "").ToString
                    Catch ex As Exception
                    End Try

                    ' Without the registry value, a random number stands in. It differs on every
                    ' run, so the three checksums that use it change on each start.
                    If iblis = "" Then
                        'this should never get here if any important process was started by the dnc public exe in the first place.. ..but handle anyways
                        iblis = randomGen.NextDouble.ToString
                    End If

                    ' The fixed prefixes and suffixes separate values that use the same inputs.
                    ' HashItString output usually contains "?" and control characters, which
                    ' GenerateChecksum ignores, so only the hash characters in its table affect
                    ' these values.
                    ProcessorChecksum = GenerateChecksum("L4" & My.Computer.Name & "I1" & idtext)
                    WindowsChecksum = GenerateChecksum(idtext & HashItString(My.Computer.Name & iblis))
                    DriveChecksum = GenerateChecksum(idtext & HashItString(My.Computer.Name) & "R")
                    NewProcessorChecksum = GenerateChecksum("78342" & iblis & "Renverel" & idtext)
                    MotherBoardChecksum = GenerateChecksum(HashItString(My.Computer.Name & iblis & idtext))

                End If
            End If
        End If

        Try 'fix for when not running - can still work and check things if run for first time

            ' Written when a new ID.DAT was created or the file is absent. The lines are Checksum1
            ' to Checksum5, separated by CR LF, and each is 4 symbols. Write errors are discarded
            ' so that decoding can still proceed.
            If needtosave = True Or My.Computer.FileSystem.FileExists(stConfigDirectory & "USERKEYS.DAT") = False Then
                'New Crypt
                My.Computer.FileSystem.WriteAllText(stConfigDirectory & "USERKEYS.DAT", Checksum1 & ChrW(13) & ChrW(10) & Checksum2 & ChrW(13) & ChrW(10) & Checksum3 & ChrW(13) & ChrW(10) & Checksum4 & ChrW(13) & ChrW(10) & Checksum5, False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads Win32_NetworkAdapterConfiguration through WMI and returns one entry per adapter with
    ''' IP enabled. It returns Nothing when there are none or when WMI fails before the first one.
    ''' </summary>
    Private Function GetNetInfo() As NetInfoStruct()
        'gets network information about all active network cards

        Dim returnArray() As NetInfoStruct = Nothing

        Try

            Dim classInstance As New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moCollection As ManagementObjectCollection = classInstance.GetInstances
            ' An empty collection leaves returnArray as Nothing, which callers test before
            ' looping.
            If moCollection.Count < 1 Then Exit Try
            Dim mobj As ManagementObject

            Dim cardCounter As Integer = 0
            For Each mobj In moCollection
                If CBool(mobj("IPEnabled")) Then

                    ' Grows the array one element per IP-enabled adapter, keeping earlier entries.
                    ' Fields are then assigned straight into the array element, which as a
                    ' structure element is updated in place.
                    ReDim Preserve returnArray(cardCounter)

                    returnArray(cardCounter).IpEnabled = True
                    returnArray(cardCounter).Name = mobj.Properties("Caption").Value.ToString
                    returnArray(cardCounter).MacAddress = mobj.Properties("MACAddress").Value.ToString
                    returnArray(cardCounter).DriverName = mobj.Properties("ServiceName").Value.ToString
                    returnArray(cardCounter).DhcpEnabled = CBool(mobj.Properties("DHCPEnabled").Value)

                    ' IPAddress and IPSubnet come back as parallel arrays, so binding i of one
                    ' pairs with entry i of the other throughout this structure.
                    Dim tempIpAddresses() As String = CType(mobj.Properties("IPAddress").Value, String())
                    Dim tempSubnetMasks() As String = CType(mobj.Properties("IPSubnet").Value, String())

                    ReDim returnArray(cardCounter).IpAddresses(tempIpAddresses.Length - 1)
                    ReDim returnArray(cardCounter).IpVersions(tempIpAddresses.Length - 1)
                    ReDim returnArray(cardCounter).SubnetMasks(tempSubnetMasks.Length - 1)

                    For bindingCounter As Integer = 0 To tempIpAddresses.Length - 1

                        returnArray(cardCounter).IpAddresses(bindingCounter) = tempIpAddresses(bindingCounter)

                        ' The version is decided only by whether the text contains "::". Every
                        ' other address, including "fe80::1", is compared on that basis, so only
                        ' addresses with "::" are marked IPv6.
                        If returnArray(cardCounter).IpAddresses(bindingCounter).Contains("::") Then
                            returnArray(cardCounter).IpVersions(bindingCounter) = NetInfoStruct.IpVersionTypes.IPv6
                        Else
                            returnArray(cardCounter).IpVersions(bindingCounter) = NetInfoStruct.IpVersionTypes.IPv4
                        End If

                        returnArray(cardCounter).SubnetMasks(bindingCounter) = tempSubnetMasks(bindingCounter)

                    Next
                    ' Adapters without a gateway leave Gateways as Nothing, which Initialize uses
                    ' to skip them. CostMetrics is filled index for index with Gateways.
                    Try
                        Dim tempGateways() As String = CType(mobj.Properties("DefaultIPGateway").Value, String())
                        If tempGateways Is Nothing = False Then
                            Dim tempMetrics() As UShort = CType(mobj.Properties("GatewayCostMetric").Value, UShort())
                            ReDim returnArray(cardCounter).Gateways(tempGateways.Length - 1)
                            ReDim returnArray(cardCounter).CostMetrics(tempMetrics.Length - 1)
                            For gatewayTemp As Integer = 0 To tempGateways.Length - 1
                                returnArray(cardCounter).Gateways(gatewayTemp) = tempGateways(gatewayTemp)
                                returnArray(cardCounter).CostMetrics(gatewayTemp) = tempMetrics(gatewayTemp)
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        Dim tempDnsServers() As String = CType(mobj.Properties("DNSServerSearchOrder").Value, String())
                        If tempDnsServers Is Nothing = False Then
                            returnArray(cardCounter).DnsServers = tempDnsServers
                        End If
                    Catch ex As Exception
                    End Try
                    ' Advances only after a full entry, so the next ReDim Preserve appends rather
                    ' than overwrites.
                    cardCounter += 1

                End If
            Next

        Catch ex As Exception
        End Try

        Return returnArray

    End Function

    Private Function NetPortion(ByVal inIpAddress As String, ByVal inSubnetMask As String) As String

        Try

            'e.g inputs: 199.145.4.5, 255.255.0.0
            'e.g. output: 199.145.0.0 + zeroes at the end if beyond 255.0.0 0
            Dim ipSplit() As String = inIpAddress.Split(New String() {"."}, StringSplitOptions.None)
            Dim smSplit() As String = inSubnetMask.Split(New String() {"."}, StringSplitOptions.None)

            ' Anything other than four parts, such as an IPv6 address, skips straight to the empty
            ' result.
            If ipSplit.Length = 4 And smSplit.Length = 4 Then

                Dim ipArray() As Integer = New Integer(3) {}
                Dim smArray() As Integer = New Integer(3) {}

                For x As Integer = 0 To 3

                    ipArray(x) = CInt(ipSplit(x).Trim)
                    smArray(x) = CInt(smSplit(x).Trim)

                    ' A mask octet of 255 keeps the address octet as it is and moves on. A mask
                    ' that is all 255 returns the address unchanged.
                    If smArray(x) <> 255 Then
                        Dim bint2 As String = ""


                        ' Only the eight contiguous-prefix values have patterns. Any other mask
                        ' octet, including 0, is treated as 00000000 and clears the address octet.
                        If smArray(x) = 254 Then
                            bint2 = "11111110"
                        ElseIf smArray(x) = 252 Then
                            bint2 = "11111100"
                        ElseIf smArray(x) = 248 Then
                            bint2 = "11111000"
                        ElseIf smArray(x) = 240 Then
                            bint2 = "11110000"
                        ElseIf smArray(x) = 224 Then
                            bint2 = "11100000"
                        ElseIf smArray(x) = 192 Then
                            bint2 = "11000000"
                        ElseIf smArray(x) = 128 Then
                            bint2 = "10000000"
                        Else
                            bint2 = "00000000"
                        End If


                        ' Writes the octet as 8 characters, most significant first, by greedy
                        ' subtraction, which leaves ipArray(x) at 0. The AND result is then added
                        ' back into it. For example, 77 becomes "01001101".
                        Dim bint1 As String = ""
                        If ipArray(x) >= 128 Then
                            bint1 &= "1"
                            ipArray(x) -= 128

                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 64 Then
                            bint1 &= "1"
                            ipArray(x) -= 64

                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 32 Then
                            bint1 &= "1"
                            ipArray(x) -= 32
                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 16 Then
                            bint1 &= "1"
                            ipArray(x) -= 16
                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 8 Then
                            bint1 &= "1"
                            ipArray(x) -= 8
                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 4 Then
                            bint1 &= "1"
                            ipArray(x) -= 4
                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 2 Then
                            bint1 &= "1"
                            ipArray(x) -= 2
                        Else
                            bint1 &= "0"
                        End If

                        If ipArray(x) >= 1 Then
                            bint1 &= "1"
                            ipArray(x) -= 1
                        Else
                            bint1 &= "0"
                        End If

                        Dim fint As String = ""


                        ' Each position takes the address bit where the mask bit is 1 and "0"
                        ' otherwise, so "01001101" under "11000000" gives "01000000".
                        If bint2(0) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(0)
                        End If

                        If bint2(1) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(1)
                        End If

                        If bint2(2) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(2)
                        End If

                        If bint2(3) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(3)
                        End If

                        If bint2(4) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(4)
                        End If

                        If bint2(5) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(5)
                        End If

                        If bint2(6) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(6)
                        End If

                        If bint2(7) = "0" Then
                            fint &= "0"
                        Else
                            fint &= bint1(7)
                        End If

                        ' Rebuilds the octet from the ANDed bits. ipArray(x) was emptied by the
                        ' subtractions above, so this sum is the whole new value: 01000000 gives
                        ' 64.
                        If fint(0) = "1" Then
                            ipArray(x) += 128

                        End If

                        If fint(1) = "1" Then
                            ipArray(x) += 64

                        End If

                        If fint(2) = "1" Then
                            ipArray(x) += 32

                        End If

                        If fint(3) = "1" Then
                            ipArray(x) += 16

                        End If

                        If fint(4) = "1" Then
                            ipArray(x) += 8

                        End If

                        If fint(5) = "1" Then
                            ipArray(x) += 4

                        End If

                        If fint(6) = "1" Then
                            ipArray(x) += 2

                        End If

                        If fint(7) = "1" Then
                            ipArray(x) += 1

                        End If

                        For xc As Integer = 1 To 3

                            If xc > x Then
                                ipArray(xc) = 0
                            End If

                        Next

                        ' Only the first non-255 mask octet is processed. Later octets are already
                        ' zeroed.
                        Exit For
                    End If
                Next

                Return ipArray(0).ToString.Trim & "." & ipArray(1).ToString.Trim & "." & ipArray(2).ToString.Trim & "." & ipArray(3).ToString.Trim


            End If

        Catch ex As Exception

        End Try

        ' Reached on a malformed address or mask, or when CInt fails on an octet. Initialize can
        ' then match two malformed values, since "" equals "".
        Return ""

    End Function

    ''' <summary>
    ''' Returns the first non-empty ProcessorId that WMI reports, or "" when none can be read. A
    ''' null property throws in ToString, and that processor is skipped by the inner Try.
    ''' </summary>
    Private Function GetProcessorID() As String

        Dim mobj As ManagementObject

        Try
            Dim classInstance As New ManagementClass("Win32_Processor")
            Dim moCollection As ManagementObjectCollection = classInstance.GetInstances

            For Each mobj In moCollection

                Try
                    Dim cpuidt As String = mobj("ProcessorId").ToString

                    If cpuidt <> "" Then
                        mobj.Dispose()
                        Return cpuidt
                    End If

                Catch ex As Exception

                End Try


            Next

        Catch ex As Exception
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Same pattern over Win32_BaseBoard serial numbers. Objects whose serial is empty or
    ''' unreadable are disposed and skipped, and the result is "" if none remain.
    ''' </summary>
    Private Function GetMotherboardSN() As String

        Dim mobj As ManagementObject

        Try
            Dim classInstance As New ManagementClass("Win32_BaseBoard")
            Dim moCollection As ManagementObjectCollection = classInstance.GetInstances

            For Each mobj In moCollection

                Try
                    Dim serialnum As String = mobj("SerialNumber").ToString
                    If serialnum <> "" Then
                        mobj.Dispose()
                        Return serialnum
                    End If
                Catch ex As Exception

                End Try
                mobj.Dispose()

            Next

        Catch ex As Exception
        End Try

        Return ""

    End Function
    ''' <summary>
    ''' Same text as Checksum3. The ReturnChecksum functions repeat the properties under other
    ''' names: ReturnChecksum1 matches Checksum1, ReturnOldChecksum1 matches Checksum4 and
    ''' ReturnOldChecksum3 matches Checksum5.
    ''' </summary>
    Function ReturnChecksum3() As String 'motherboard (and net ips)

        VerifyInitialization()
        Return Alphabecode(MotherBoardChecksum)

    End Function

    Function ReturnChecksum2() As String

        VerifyInitialization()
        Return Alphabecode(WindowsChecksum)

    End Function

    Function ReturnChecksum1() As String

        VerifyInitialization()
        Return Alphabecode(NewProcessorChecksum)

    End Function
    Function ReturnOldChecksum1() As String

        VerifyInitialization()
        Return Alphabecode(ProcessorChecksum)

    End Function

    Function ReturnOldChecksum3() As String

        VerifyInitialization()
        Return Alphabecode(DriveChecksum)


    End Function

    ''' <summary>
    ''' Appends 64 bits after the payload: the GenerateChecksum of the payload read as text, then
    ''' NewProcessorChecksum, WindowsChecksum and MotherBoardChecksum, 16 bits each. A 16-bit
    ''' payload becomes 80 bits, and the payload must be whole bytes for BinaryToTextString.
    ''' </summary>
    Private Function SignWithCheckSum(ByVal inputBinary() As Boolean) As Boolean()
        'takes the supplied boolean array checks sums it

        Dim returnBinary(inputBinary.Length + 63) As Boolean
        Dim readBinary(15) As Boolean

        'checksum input, then at the beginning of the return array, enter checksums
        readBinary = GenerateChecksum(BinaryToTextString(inputBinary))
        For counter As Integer = 0 To 15

            returnBinary(inputBinary.Length + counter) = readBinary(counter)
            ' Bits 16 to 63 of the trailer depend only on this instance's identity. Two different
            ' payloads signed here therefore share those 48 bits.
            returnBinary(inputBinary.Length + counter + 16) = NewProcessorChecksum(counter)
            returnBinary(inputBinary.Length + counter + 32) = WindowsChecksum(counter)
            returnBinary(inputBinary.Length + counter + 48) = MotherBoardChecksum(counter)

        Next

        For counter As Integer = 0 To inputBinary.Length - 1

            returnBinary(counter) = inputBinary(counter)

        Next

        Return returnBinary

    End Function

    ''' <summary>
    ''' Strips the last 64 bits, re-signs the remainder with this instance's values and compares
    ''' every bit. A mismatch clears outPassChecksum but never sets it, so the caller must pass
    ''' True. The three keys are the signer's identity values, read from the received trailer at
    ''' offsets N-48, N-32 and N-16, so a message signed under another identity still reveals that
    ''' identity's keys.
    ''' </summary>
    Private Function DeSignWithCheckSum(ByVal inputBinary() As Boolean, ByRef outPassChecksum As Boolean, ByRef outputKey1 As String, ByRef outputKey2 As String, ByRef outputKey3 As String) As Boolean()
        'takes the first input)Binary.length-64 bits of the array and computes a checksum.

        Dim returnBinary(inputBinary.Length - 65) As Boolean
        ' Sized here, but the call below replaces the array with the re-signed bits, which are
        ' exactly as long as the input.
        Dim compareBinary(inputBinary.Length) As Boolean
        Dim compareCounter As Integer
        For compareCounter = 0 To returnBinary.Length - 1
            returnBinary(compareCounter) = inputBinary(compareCounter)
        Next

        compareBinary = SignWithCheckSum(returnBinary)
        ' Covers payload and trailer together, so a changed payload bit or a different signing
        ' identity both clear the flag.
        For compareCounter = 0 To inputBinary.Length - 1
            If compareBinary(compareCounter) <> inputBinary(compareCounter) Then
                outPassChecksum = False
            End If
        Next

        DeSignWithCheckSum = returnBinary
        Dim keyBits1(15) As Boolean
        Dim keyBits2(15) As Boolean
        Dim keyBits3(15) As Boolean
        Dim loopBit As Integer

        For loopBit = 0 To 15
            ' keyBits1 is NewProcessorChecksum, keyBits2 is WindowsChecksum and keyBits3 is
            ' MotherBoardChecksum from the signer. Each becomes a 4-symbol string through
            ' Alphabecode.
            keyBits1(loopBit) = inputBinary(inputBinary.Length - 16 - 32 + loopBit)
            keyBits2(loopBit) = inputBinary(inputBinary.Length - 16 - 16 + loopBit)
            keyBits3(loopBit) = inputBinary(inputBinary.Length - 16 + loopBit)
        Next

        outputKey1 = Alphabecode(keyBits1)
        outputKey2 = Alphabecode(keyBits2)
        outputKey3 = Alphabecode(keyBits3)

    End Function

    ''' <summary>
    ''' Same check without the keys. Nothing, or fewer than 66 bits, returns Nothing and leaves the
    ''' flag untouched. In Decrypt that means a too-short input yields Nothing with the flag still
    ''' True.
    ''' </summary>
    Private Function DeSignWithCheckSum(ByVal inputBinary() As Boolean, ByRef outPassChecksum As Boolean) As Boolean()
        'takes the first input)Binary.length-64 bits of the array and computes a checksum.

        If inputBinary Is Nothing = True Then Return Nothing
        If inputBinary.Length < 66 Then Return Nothing

        Dim returnBinary(inputBinary.Length - 65) As Boolean
        Dim compareBinary(inputBinary.Length) As Boolean
        Dim compareCounter As Integer
        For compareCounter = 0 To returnBinary.Length - 1
            returnBinary(compareCounter) = inputBinary(compareCounter)
        Next

        compareBinary = SignWithCheckSum(returnBinary)
        For compareCounter = 0 To inputBinary.Length - 1
            If compareBinary(compareCounter) <> inputBinary(compareCounter) Then
                outPassChecksum = False
            End If
        Next

        Return returnBinary

    End Function

    ''' <summary>
    ''' Same 64-bit trailer layout as SignWithCheckSum, but it embeds ProcessorChecksum,
    ''' WindowsChecksum and DriveChecksum. The two signing paths therefore accept only their own
    ''' output.
    ''' </summary>
    Private Function OldSignWithCheckSum(ByVal inputBinary() As Boolean) As Boolean()
        'takes the supplied boolean array checks sums it

        Dim returnBinary(inputBinary.Length + 63) As Boolean
        Dim readBinary(15) As Boolean

        'checksum input, then at the beginning of the return array, enter checksums
        readBinary = GenerateChecksum(BinaryToTextString(inputBinary))
        For counter As Integer = 0 To 15

            returnBinary(inputBinary.Length + counter) = readBinary(counter)
            returnBinary(inputBinary.Length + counter + 16) = ProcessorChecksum(counter)
            returnBinary(inputBinary.Length + counter + 32) = WindowsChecksum(counter)
            returnBinary(inputBinary.Length + counter + 48) = DriveChecksum(counter)

        Next

        For counter As Integer = 0 To inputBinary.Length - 1

            returnBinary(counter) = inputBinary(counter)

        Next

        Return returnBinary

    End Function

    ''' <summary>
    ''' Counterpart of DeSignWithCheckSum for the Old trailer. The keys come back as the signer's
    ''' ProcessorChecksum, WindowsChecksum and DriveChecksum, and the flag is only ever cleared.
    ''' </summary>
    Private Function OldDeSignWithCheckSum(ByVal inputBinary() As Boolean, ByRef outPassChecksum As Boolean, ByRef outputKey1 As String, ByRef outputKey2 As String, ByRef outputKey3 As String) As Boolean()
        'takes the first input)Binary.length-64 bits of the array and computes a checksum.

        Dim returnBinary(inputBinary.Length - 65) As Boolean
        Dim compareBinary(inputBinary.Length) As Boolean
        Dim compareCounter As Integer
        For compareCounter = 0 To returnBinary.Length - 1
            returnBinary(compareCounter) = inputBinary(compareCounter)
        Next

        compareBinary = OldSignWithCheckSum(returnBinary)
        For compareCounter = 0 To inputBinary.Length - 1
            If compareBinary(compareCounter) <> inputBinary(compareCounter) Then
                outPassChecksum = False
            End If
        Next

        OldDeSignWithCheckSum = returnBinary
        Dim keyBits1(15) As Boolean
        Dim keyBits2(15) As Boolean
        Dim keyBits3(15) As Boolean
        Dim loopBit As Integer

        For loopBit = 0 To 15
            keyBits1(loopBit) = inputBinary(inputBinary.Length - 16 - 32 + loopBit)
            keyBits2(loopBit) = inputBinary(inputBinary.Length - 16 - 16 + loopBit)
            keyBits3(loopBit) = inputBinary(inputBinary.Length - 16 + loopBit)
        Next

        outputKey1 = Alphabecode(keyBits1)
        outputKey2 = Alphabecode(keyBits2)
        outputKey3 = Alphabecode(keyBits3)

    End Function

    ''' <summary>
    ''' Same check as the overload above, without returning keys. Unlike DeSignWithCheckSum, it has
    ''' no length guard.
    ''' </summary>
    Private Function OldDeSignWithCheckSum(ByVal inputBinary() As Boolean, ByRef outPassChecksum As Boolean) As Boolean()
        'takes the first input)Binary.length-64 bits of the array and computes a checksum.

        Dim returnBinary(inputBinary.Length - 65) As Boolean
        Dim compareBinary(inputBinary.Length) As Boolean
        Dim compareCounter As Integer
        For compareCounter = 0 To returnBinary.Length - 1
            returnBinary(compareCounter) = inputBinary(compareCounter)
        Next

        compareBinary = OldSignWithCheckSum(returnBinary)
        For compareCounter = 0 To inputBinary.Length - 1
            If compareBinary(compareCounter) <> inputBinary(compareCounter) Then
                outPassChecksum = False
            End If
        Next

        Return returnBinary

    End Function

    ''' <summary>
    ''' Appends a random 8-bit key. Each payload byte k is XORed with the key XORed with k mod 256,
    ''' so equal bytes at different positions encode differently. Example: key 10100000 at byte 1
    ''' gives 10100001; "A" (01000001) becomes 11100000. The output is 8 bits longer.
    ''' </summary>
    Private Function Mask(ByVal inputBinary() As Boolean) As Boolean()

        Dim returnArray(inputBinary.Length + 7) As Boolean
        Dim inputLength As Integer = CInt(inputBinary.Length / 8)
        Dim readByte(7) As Boolean
        Dim maskByte(7) As Boolean
        Dim newInt As New Random
        Dim nodebit As Integer

        For nodebit = 0 To 7

            ' Each key bit is an independent coin flip, and the key is stored in the last byte for
            ' DeMask to read back.
            If newInt.NextDouble >= 0.5 Then
                readByte(nodebit) = True
            Else
                readByte(nodebit) = False
            End If

            returnArray(inputBinary.Length + nodebit) = readByte(nodebit)

        Next

        Dim subsetMask(7) As Boolean
        Dim subsetNumber As Short = 0

        For loopByte As Integer = 0 To inputLength - 1

            ' The position counter, as a byte, varies the mask per position, wrapping from 255 to
            ' 0. Byte 256 therefore uses the same mask as byte 0.
            maskByte = NumberToBinary(subsetNumber)

            subsetMask = Submask(readByte, maskByte)
            maskByte = Submask(RetrieveByte(inputBinary, loopByte), subsetMask)

            ModifyByte(returnArray, loopByte, maskByte)

            If subsetNumber < 255 Then
                subsetNumber = CShort(subsetNumber + 1)
            Else
                subsetNumber = 0
            End If

        Next
        Return returnArray

    End Function

    ''' <summary>
    ''' Reads the key from the last 8 bits and applies the same XOR sequence, which undoes Mask
    ''' because XOR by the same value twice restores the byte. Nothing, or fewer than 9 bits,
    ''' returns Nothing.
    ''' </summary>
    Private Function DeMask(ByVal inputBinary() As Boolean) As Boolean()

        If inputBinary Is Nothing = True Then Return Nothing
        If inputBinary.Length < 9 Then Return Nothing

        'the length of inputBinary -1 wil be as follows: N-8-1 where N is number of chars in the original binary
        Dim returnArray(inputBinary.Length - 9) As Boolean
        Dim inputLength As Integer = CInt(returnArray.Length / 8)
        Dim readByte(7) As Boolean
        Dim mskBit As Integer
        Dim maskByte(7) As Boolean

        'fill in readByte with the mask in the last byte in the array
        For mskBit = 0 To 7
            readByte(mskBit) = inputBinary(inputBinary.Length - 8 + mskBit)
        Next
        Dim subsetNumber As Short = 0

        For loopByte As Integer = 0 To inputLength - 1

            ' Rebuilds the key XOR counter for each position exactly as Mask did, so the counter
            ' must also start at 0 and wrap at 255 here.
            maskByte = Submask(RetrieveByte(inputBinary, loopByte), Submask(readByte, NumberToBinary(subsetNumber)))

            ModifyByte(returnArray, loopByte, maskByte)

            If subsetNumber < 255 Then
                subsetNumber = CShort(subsetNumber + 1)
            Else
                subsetNumber = 0
            End If

        Next

        DeMask = returnArray


    End Function

    ''' <summary>
    ''' Each output bit is the input bit flipped where the mask bit is set. This is an 8-bit XOR, so
    ''' 01000001 with 10100001 gives 11100000.
    ''' </summary>
    Private Function Submask(ByVal inputBinary() As Boolean, ByVal inputMask() As Boolean) As Boolean()
        'Xor - NOT Or

        Dim returnArray(7) As Boolean

        For numberbit As Integer = 0 To 7

            If inputMask(numberbit) Then
                'swap bit
                If inputBinary(numberbit) Then
                    returnArray(numberbit) = False
                Else
                    returnArray(numberbit) = True
                End If
            Else
                returnArray(numberbit) = inputBinary(numberbit)
            End If

        Next

        Submask = returnArray

    End Function

    ''' <summary>
    ''' Rotates the whole payload right by a random amount and appends that amount as the last byte,
    ''' making the output 8 bits longer. Example with 16 bits and a shift of 3: output bit 3 is
    ''' input bit 0, and output bits 0 to 2 are input bits 13 to 15.
    ''' </summary>
    Private Function Bitshift(ByVal inputBinary() As Boolean) As Boolean()
        'shoves in the shift amount at the begining of the returned array. there can be wrap around only if shift amount > inputBinary.length, 
        'so the first 0 to N-inputBinary.length will be shift amount

        Dim newInt As New Random
        Dim returnArray(inputBinary.Length + 7) As Boolean
        Dim shiftAmount As Short

        ' NextDouble times 255, rounded by CShort, gives 0 to 255. The stored byte is this
        ' unreduced amount, which DeBitshift reduces the same way.
        shiftAmount = CShort(newInt.NextDouble * 255)
        Dim shiftBinary(7) As Boolean
        shiftBinary = NumberToBinary(shiftAmount)

        For nodebit As Integer = 0 To 7
            returnArray(returnArray.Length - 8 + nodebit) = shiftBinary(nodebit)
        Next

        ' Reduces the shift modulo the payload length, but keeps a shift equal to the length,
        ' which rotates by a full turn and leaves the bits in place. For example, 200 on an 80-bit
        ' payload becomes 120 and then 40.
        While shiftAmount > inputBinary.Length
            shiftAmount = CShort(shiftAmount - inputBinary.Length)
        End While

        Dim elementCounter As Integer

        For elementCounter = shiftAmount To inputBinary.Length - 1
            returnArray(elementCounter) = inputBinary(elementCounter - shiftAmount)
        Next

        ' Fills the first shiftAmount positions from the tail of the input, which completes the
        ' wraparound.
        For elementCounter = 0 To shiftAmount - 1
            returnArray(elementCounter) = inputBinary(elementCounter - shiftAmount + inputBinary.Length)
        Next

        Return returnArray

    End Function

    ''' <summary>
    ''' Reads the stored amount from the last byte and reduces it by the payload length, the same
    ''' way Bitshift did. It then rotates right by the length minus that amount, which equals
    ''' rotating left by the original shift. With 16 bits and a shift of 3, it rotates right by 13.
    ''' Nothing, or fewer than 10 bits, returns Nothing.
    ''' </summary>
    Private Function DeBitshift(ByVal inputBinary() As Boolean) As Boolean()
        'note that the length of inputBinary-9 the last 8 bits are used to determine shift amount and there is added foo

        If inputBinary Is Nothing = True Then Return Nothing
        If inputBinary.Length < 10 Then Return Nothing

        'assumes that the last 8 bits represents shift amount
        Dim returnArray(inputBinary.Length - 9) As Boolean
        Dim shiftAmount As Short

        ' The byte index is the bit count divided by 8, minus 1, which is the last whole byte when
        ' the input is a multiple of 8 bits.
        shiftAmount = BinaryToNumber(RetrieveByte(inputBinary, CInt(inputBinary.Length / 8 - 1)))
        Dim testBoolean(7) As Boolean

        testBoolean = NumberToBinary(shiftAmount)
        While shiftAmount > returnArray.Length
            shiftAmount = CShort(shiftAmount - returnArray.Length)
        End While

        ' A reduced shift of 0 becomes the full length, and the loops then copy the bits
        ' unchanged.
        shiftAmount = CShort(returnArray.Length - shiftAmount)

        Dim elementCounter As Integer

        For elementCounter = shiftAmount To returnArray.Length - 1
            returnArray(elementCounter) = inputBinary(elementCounter - shiftAmount)
        Next

        For elementCounter = 0 To shiftAmount - 1
            returnArray(elementCounter) = inputBinary(elementCounter - shiftAmount + returnArray.Length)
        Next

        Return returnArray

    End Function

    ''' <summary>
    ''' Uses profile "CBAC": sign, rotate, mask, sign again. An n-character text grows by 144 bits,
    ''' so it comes out as 2n+36 symbols. "hi" gives 16, 80, 88, 96 and then 160 bits, which is 40
    ''' symbols.
    ''' </summary>
    Function Encrypt(ByVal inputString As String) As String

        VerifyInitialization()
        Return Encrypt(inputString, "CBAC")

    End Function

    ''' <summary>
    ''' The profile letters apply left to right. Letters other than A, B and C are ignored. Any
    ''' exception, including one from a missing identity value, returns "".
    ''' </summary>
    Function Encrypt(ByVal inputString As String, ByVal inputProfile As String) As String

        VerifyInitialization()

        Try
            Dim encryptString() As Boolean = TextStringToBinary(inputString)

            For profileIndex As Integer = 0 To inputProfile.Length - 1
                If inputProfile.Substring(profileIndex, 1) = "C" Then encryptString = SignWithCheckSum(encryptString)
                If inputProfile.Substring(profileIndex, 1) = "B" Then encryptString = Bitshift(encryptString)
                If inputProfile.Substring(profileIndex, 1) = "A" Then encryptString = Mask(encryptString)
            Next

            ' The bit count is always whole bytes here: text is 8 bits per character, and each
            ' step adds 64 or 8 bits.
            Return Alphabecode(encryptString)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Passes True as the starting flag, because the checksum steps can only clear it. A failed
    ''' check or malformed input therefore returns "" with no way for this caller to tell which
    ''' occurred.
    ''' </summary>
    Function Decrypt(ByVal inputString As String) As String

        VerifyInitialization()

        Dim passedChecksum As Boolean = True

        Return Decrypt(inputString, "CBAC", passedChecksum)

    End Function

    ''' <summary>
    ''' Applies the inverse steps with the profile read backwards, so "CBAC" runs checksum, unmask,
    ''' unrotate, checksum. The profile must match the one used to encode.
    ''' </summary>
    Function Decrypt(ByVal inputString As String, ByVal inputProfile As String, ByRef outputPassedChecksum As Boolean) As String

        'decrypt general case is using ABC

        VerifyInitialization()

        Try
            Dim decryptString() As Boolean
            decryptString = DeAlphabecode(inputString)

            For profileIndex As Integer = 1 To inputProfile.Length
                ' Stops at the first failed checksum and returns "". Because the flag is only ever
                ' cleared, a caller that passes False gets "" right after the first C step.
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "C" Then decryptString = DeSignWithCheckSum(decryptString, outputPassedChecksum) : If outputPassedChecksum = False Then Decrypt = "" : Exit Function
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "B" Then decryptString = DeBitshift(decryptString)
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "A" Then decryptString = DeMask(decryptString)
            Next

            Return BinaryToTextString(decryptString)
        Catch ex As Exception
            Decrypt = ""
            outputPassedChecksum = False
        End Try

    End Function

    ''' <summary>
    ''' Same backward walk as Decrypt, but checksum results go to a discarded flag. A payload signed
    ''' under another identity still decodes, as long as its bytes are intact.
    ''' </summary>
    Function DecryptIgnoreChecksum(ByVal inputString As String, ByVal inputProfile As String) As String

        'decrypt general case is using ABC

        VerifyInitialization()

        Try
            Dim dummyBoolean As Boolean
            Dim decryptString() As Boolean
            decryptString = DeAlphabecode(inputString)

            For profileIndex As Integer = 1 To inputProfile.Length
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "C" Then decryptString = DeSignWithCheckSum(decryptString, dummyBoolean)
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "B" Then decryptString = DeBitshift(decryptString)
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "A" Then decryptString = DeMask(decryptString)
            Next

            Return BinaryToTextString(decryptString)
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Each C step overwrites the three keys, and the profile is walked backwards. With "CBAC" the
    ''' final keys therefore come from the inner signature, which was the first one applied when
    ''' encoding.
    ''' </summary>
    Function DecryptIgnoreChecksum(ByVal inputString As String, ByVal inputProfile As String, ByRef outputKey1 As String, ByRef outputKey2 As String, ByRef outputKey3 As String) As String

        'decrypt general case is using ABC

        VerifyInitialization()

        Try
            Dim dummyBoolean As Boolean
            Dim decryptString() As Boolean
            decryptString = DeAlphabecode(inputString)

            For profileIndex As Integer = 1 To inputProfile.Length
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "C" Then decryptString = DeSignWithCheckSum(decryptString, dummyBoolean, outputKey1, outputKey2, outputKey3)
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "B" Then decryptString = DeBitshift(decryptString)
                If inputProfile.Substring(inputProfile.Length - profileIndex, 1) = "A" Then decryptString = DeMask(decryptString)
            Next

            Return BinaryToTextString(decryptString)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The constructor only stores the folder. Identity data is read later, on first use, so
    ''' VmInitialize can still take effect after construction.
    ''' </summary>
    Sub New(ByVal inConfigDirectory As String)
        stConfigDirectory = inConfigDirectory 'ends in \
    End Sub

    ''' <summary>
    ''' Decodes the 16 MD5 bytes with ASCII, which turns every byte above 127 into "?". An empty or
    ''' failed hash gives "".
    ''' </summary>
    Friend Shared Function HashItString(ByVal inString As String) As String

        Try


            Dim bmyz As Byte() = HashIt(inString)
            Return System.Text.Encoding.ASCII.GetString(bmyz)

        Catch ex As Exception
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Hashes the ASCII bytes of the text with MD5 and returns 16 bytes. Non-ASCII characters are
    ''' encoded as "?" before hashing, so texts that differ only in those characters hash alike.
    ''' Nothing or "" gives an empty array.
    ''' </summary>
    Friend Shared Function HashIt(ByVal inString As String) As Byte()
        Try
            If inString Is Nothing Then Exit Try
            If inString = "" Then Exit Try
            Dim hasher As MD5 = MD5.Create
            Dim result() As Byte = hasher.ComputeHash(System.Text.Encoding.ASCII.GetBytes(inString))
            Return result
        Catch ex As Exception
        End Try

        Return New Byte() {}

    End Function

    ''' <summary>
    ''' Compares length and then each byte. Two empty arrays are equal, but two Nothing values are
    ''' not. One Nothing with one array throws in Length, and the Catch turns that into False.
    ''' </summary>
    Friend Shared Function ByteArrayEqual(ByVal inBytes1() As Byte, ByVal inBytes2() As Byte) As Boolean

        Try

            If inBytes1 Is Nothing And inBytes2 Is Nothing Then Return False
            If inBytes1.Length <> inBytes2.Length Then Return False
            If inBytes1.Length = 0 Then Return True

            For index As Integer = 0 To inBytes1.Length - 1
                If inBytes1(index) <> inBytes2(index) Then Return False
            Next
            Return True

        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Get's network information
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure NetInfoStruct

        ''' <summary>
        ''' The name of the network adapter
        ''' </summary>
        ''' <remarks></remarks>
        Public Name As String

        ''' <summary>
        ''' IP version 4 and 6 addresses, no subnet information is available unless IpSubnet is invoked
        ''' </summary>
        ''' <remarks></remarks>
        Public IpAddresses() As String

        ''' <summary>
        ''' IP version 4 and 6 addresses, no subnet information is available unless IpSubnet is invoked
        ''' </summary>
        ''' <remarks></remarks>
        Public IpVersions() As IpVersionTypes

        ''' <summary>
        ''' Corresponding subnet mask in IP version 4 format for IPAddress
        ''' </summary>
        ''' <remarks></remarks>
        Public SubnetMasks() As String

        ''' <summary>
        ''' True if this card uses DHCP, false if static IP addressing is used
        ''' </summary>
        ''' <remarks></remarks>
        Public DhcpEnabled As Boolean

        ''' <summary>
        ''' True if the IPProperty values were retrieved
        ''' </summary>
        ''' <remarks></remarks>
        Public IpEnabled As Boolean

        ''' <summary>
        ''' The IP gateways (both static and dhcp dynamic) for the card, null if none
        ''' </summary>
        ''' <remarks></remarks>
        Public Gateways() As String

        ''' <summary>
        ''' The gateway cost metric, for preferring one gateway to another. Corresponds to DefaultIPGateway String() indexes on a 1:1 basis
        ''' </summary>
        ''' <remarks></remarks>
        Public CostMetrics() As UShort

        ''' <summary>
        ''' True if static IP addresses are used (if not using DHCP), false otherwise
        ''' </summary>
        ''' <remarks></remarks>
        Public StaticAddress As Boolean

        ''' <summary>
        ''' Dns server addresses in preferred order
        ''' </summary>
        ''' <remarks></remarks>
        Public DnsServers() As String

        ''' <summary>
        ''' Mac address of card
        ''' </summary>
        ''' <remarks></remarks>
        Public MacAddress As String

        ''' <summary>
        ''' Driver name of Nic
        ''' </summary>
        ''' <remarks></remarks>
        Public DriverName As String

        ''' <summary>
        ''' The values 4 and 6 match the IP version numbers. Initialize acts only on bindings marked
        ''' IPv4.
        ''' </summary>
        Public Enum IpVersionTypes As Short

            ''' <summary>
            ''' IP version 4 type
            ''' </summary>
            ''' <remarks></remarks>
            IPv4 = 4

            ''' <summary>
            ''' IP version 6 type
            ''' </summary>
            ''' <remarks></remarks>
            IPv6 = 6

        End Enum

    End Structure

End Class
