''' <summary>
''' Turns the text of a line-based export into a CmtFileInfo summary: which control wrote it and
''' what each chapter holds. Decode first scans for the earliest line beginning with 31 or 11 to
''' pick the control type and chapter count. It then makes a second pass in which every line
''' beginning with 11 opens the next chapter. The private helpers read fixed-offset hex fields from
''' those header lines, with offsets chosen by the control found in the first pass, so that pass
''' must finish before any chapter is read. Input that fails the early checks yields a zero count
''' and Nothing for Chapters.
''' </summary>
Friend Class CmtParse
    Public Shared Function Decode(ByVal inData As String) As CmtFileInfo
        Dim outRet As New CmtFileInfo
        outRet.ChapterCount = 0
        outRet.Chapters = Nothing
        ' Null input, or text with no p2 marker or no line feed, returns the empty result: count
        ' zero, Chapters Nothing, and Control left at its default Unknown.
        If inData Is Nothing Then Return outRet
        If inData.Contains("p2") = False Or inData.Contains(vbLf) = False Then
            Return outRet
        End If
        ' Splitting on both CR and LF with empty entries removed means a CRLF pair leaves no blank
        ' line between records.
        Dim inParse() As String = inData.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For I As Integer = 0 To inParse.Length - 1
            ' Only the first line starting with 31 or 11 is examined; every branch ends with Exit
            ' For, so later such lines never change the control type.
            If inParse(I).StartsWith("31") Then
                If inParse(I).StartsWith("3121") Then
                    outRet.Control = CmtFileInfo.ControlTypes.M32
                ElseIf inParse(I).StartsWith("3122") Then
                    outRet.Control = CmtFileInfo.ControlTypes.MPlus
                ElseIf inParse(I).StartsWith("3123") Then
                    outRet.Control = CmtFileInfo.ControlTypes.Fusion_640M
                ElseIf inParse(I).StartsWith("3111") Then
                    outRet.Control = CmtFileInfo.ControlTypes.T32
                ElseIf inParse(I).StartsWith("3115") Then
                    outRet.Control = CmtFileInfo.ControlTypes.TPlus
                ElseIf inParse(I).StartsWith("3117") Then
                    outRet.Control = CmtFileInfo.ControlTypes.Fusion_640T
                ElseIf inParse(I).StartsWith("3118") Then
                    outRet.Control = CmtFileInfo.ControlTypes.Fusion_640MT
                ElseIf inParse(I).StartsWith("3102") = True Or inParse(I).StartsWith("3100") = True Then
                    outRet.Control = CmtFileInfo.ControlTypes.T2
                    Dim DefaultPrg As Integer = -1
                    For J As Integer = 0 To inParse.Length - 1
                        If inParse(J).Trim = "p2" Then DefaultPrg += 1
                    Next
                    outRet.ChapterCount = DefaultPrg
                    Exit For
                Else
                    outRet.Control = CmtFileInfo.ControlTypes.Unknown
                End If
                Try
                    ' Characters 10 and 11 hold the chapter count as two hex digits, so 0A gives
                    ' 10. A line shorter than 12 characters, or non-hex digits, throws; the
                    ' exception is swallowed and the count stays 0, so no chapters are built.
                    outRet.ChapterCount = Convert.ToInt32(inParse(I).Substring(10, 2), 16)
                Catch ex As Exception
                End Try
                Exit For
            ElseIf inParse(I).StartsWith("11") Then
                outRet.Control = CmtFileInfo.ControlTypes.M2
                ' Here every p2 line counts, starting from 0, so three p2 lines give three
                ' chapters. This line also begins with 11, so the second pass treats it as the
                ' first chapter.
                Dim DefaultPrg As Integer = 0
                For J As Integer = 0 To inParse.Length - 1
                    If inParse(J).Trim = "p2" Then DefaultPrg += 1
                Next
                outRet.ChapterCount = DefaultPrg
                Exit For
            End If
        Next
        ' A count of zero or less stops here with Chapters still Nothing, so callers must check
        ' for that before indexing.
        If outRet.ChapterCount < 1 Then Return outRet
        ' The array length matches ChapterCount. Titles start empty so that chapters no header
        ' line reaches report an empty title rather than Nothing.
        Dim TmpClps(outRet.ChapterCount - 1) As CmtFileInfo.CmtChapterInfo
        outRet.Chapters = TmpClps
        For I As Integer = 0 To outRet.Chapters.Length - 1
            outRet.Chapters(I).ProgramTitle = ""
        Next
        ' Starts below zero because the index is advanced before use, so the first header line
        ' lands in slot 0.
        Dim ChapterIndex As Integer = -1
        For I As Integer = 0 To inParse.Length - 1
            ' TPlus titles continue on lines beginning 100003 or 100004, whose hex text is
            ' appended to the chapter opened by the latest header line. A header assigns its title
            ' outright, so continuation text is kept only if it follows its header.
            If outRet.Control = CmtFileInfo.ControlTypes.TPlus Then
                If inParse(I).StartsWith("100003") = True Then
                    outRet.Chapters(ChapterIndex).ProgramTitle &= HexToString(inParse(I).Substring(116, 12))
                ElseIf inParse(I).StartsWith("100004") = True Then
                    outRet.Chapters(ChapterIndex).ProgramTitle &= HexToString(inParse(I).Substring(8, 20))
                End If
            End If
            If inParse(I).StartsWith("11") = False Then Continue For
            ChapterIndex += 1
            ' Header lines beyond the counted number are ignored, which keeps the index inside the
            ' array.
            If ChapterIndex >= outRet.ChapterCount Then Exit For
            ' Characters 2 to 5 are a four-character type code. Only the program codes get a
            ' number and title read from the line; the other known codes get a fixed title and
            ' keep ProgramNumber at 0.
            If inParse(I).Substring(2, 4) = "0001" Or inParse(I).Substring(2, 4) = "0005" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Mazatrol_Program
                outRet.Chapters(ChapterIndex).ProgramNumber = ReadNumber(inParse(I), outRet.Control)
                outRet.Chapters(ChapterIndex).ProgramTitle = ReadComment(inParse(I), outRet.Control)
            ElseIf inParse(I).Substring(2, 4) = "0002" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.EIA_Program
                outRet.Chapters(ChapterIndex).ProgramNumber = ReadNumber(inParse(I), outRet.Control)
                outRet.Chapters(ChapterIndex).ProgramTitle = ReadComment(inParse(I), outRet.Control)
            ElseIf inParse(I).Substring(2, 4) = "0100" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Tool_Data
                outRet.Chapters(ChapterIndex).ProgramTitle = "TOOL DATA"
            ElseIf inParse(I).Substring(2, 4) = "0101" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Tool_Data
                outRet.Chapters(ChapterIndex).ProgramTitle = "TOOL DATA"
            ElseIf inParse(I).Substring(2, 4) = "0201" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Tool_File
                outRet.Chapters(ChapterIndex).ProgramTitle = "TOOL FILE"
            ElseIf inParse(I).Substring(2, 4) = "0301" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.User_Parameter
                outRet.Chapters(ChapterIndex).ProgramTitle = "USER PARAMETER"
            ElseIf inParse(I).Substring(2, 4) = "0302" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Machine_Parameter
                outRet.Chapters(ChapterIndex).ProgramTitle = "MACHINE PARAMETER"
            ElseIf inParse(I).Substring(2, 4) = "0401" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Tool_Offset
                outRet.Chapters(ChapterIndex).ProgramTitle = "TOOL OFFSET"
            ElseIf inParse(I).Substring(2, 4) = "0501" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Work_Offset
                outRet.Chapters(ChapterIndex).ProgramTitle = "WORK OFFSET"
            ElseIf inParse(I).Substring(2, 4) = "0601" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Chuck_Jaw
                outRet.Chapters(ChapterIndex).ProgramTitle = "CHUCK JAW"
            ElseIf inParse(I).Substring(2, 4) = "0701" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Cutting_Cond
                outRet.Chapters(ChapterIndex).ProgramTitle = "CUTTING COND"
            ElseIf inParse(I).Substring(2, 4) = "0801" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Macro_Var
                outRet.Chapters(ChapterIndex).ProgramTitle = "MACRO VAR"
            ElseIf inParse(I).Substring(2, 4) = "0901" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Tool_Life
                outRet.Chapters(ChapterIndex).ProgramTitle = "TOOL LIFE"
            ElseIf inParse(I).Substring(2, 4) = "0A01" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Maintenance
                outRet.Chapters(ChapterIndex).ProgramTitle = "MAINTENANCE"
            ElseIf inParse(I).Substring(2, 4) = "0B01" Then
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Setup_Data
                outRet.Chapters(ChapterIndex).ProgramTitle = "SETUP DATA"
            Else
                outRet.Chapters(ChapterIndex).ChapterType = CmtFileInfo.CmtChapterInfo.CmtChapterTypes.Unknown
                outRet.Chapters(ChapterIndex).ProgramTitle = "UNKNOWN " & inParse(I).Substring(2, 4)
            End If
        Next
        Return outRet
    End Function

#Region "Decoder Functions"
    Private Shared Function HexToInt(ByVal inHex As String) As Integer
        Return Convert.ToInt32(inHex, 16)
    End Function
    ''' <summary>
    ''' Reads the text two hex digits at a time, one character per pair, stopping at the first 00
    ''' pair or at the end: 414200FF gives AB.
    ''' </summary>
    Private Shared Function HexToString(ByVal inHex As String) As String
        Dim outRet As String = ""
        While inHex.Length >= 2 And inHex.Substring(0, 2) <> "00"
            outRet &= Chr(HexToInt(inHex.Substring(0, 2)))
            ' Leaving after the last pair matters because the loop condition uses And, which
            ' evaluates both sides, so it would otherwise call Substring on an empty remainder.
            If inHex.Length <= 2 Then Exit While
            inHex = inHex.Substring(2)
        End While
        ' Null characters are stripped and surrounding spaces trimmed, so space-padded fields come
        ' back without padding.
        Return outRet.Replace(vbNullChar, "").Trim
    End Function
    ''' <summary>
    ''' Picks the title field by control. Most controls store hex text at a fixed offset and width,
    ''' so a 22-digit field yields at most 11 characters. Controls with no branch here, M2 included,
    ''' get an empty title.
    ''' </summary>
    Private Shared Function ReadComment(ByVal inLine As String, ByVal inControl As CmtFileInfo.ControlTypes) As String
        Dim outRet As String
        If inControl = CmtFileInfo.ControlTypes.M32 Then
            outRet = HexToString(inLine.Substring(22, 22))
        ElseIf inControl = CmtFileInfo.ControlTypes.MPlus Then
            outRet = HexToString(inLine.Substring(26, 96))
        ElseIf inControl = CmtFileInfo.ControlTypes.T32 Then
            outRet = HexToString(inLine.Substring(22, 22))
        ElseIf inControl = CmtFileInfo.ControlTypes.TPlus Then
            outRet = HexToString(inLine.Substring(22, 32))
        ElseIf inControl = CmtFileInfo.ControlTypes.Fusion_640M Then
            ' The two hex digits at 26 are a length. Zero means no title; any other value decodes
            ' the fixed 94-digit field after it, whatever the length says.
            Dim TpLength As Integer = HexToInt(inLine.Substring(26, 2))
            If TpLength = 0 Then
                outRet = ""
            Else
                outRet = HexToString(inLine.Substring(28, 94).Trim)
            End If
        ElseIf inControl = CmtFileInfo.ControlTypes.Fusion_640T Or inControl = CmtFileInfo.ControlTypes.Fusion_640MT Then
            Dim TpLength As Integer = HexToInt(inLine.Substring(26, 2))
            If TpLength = 0 Then
                outRet = ""
            Else
                ' For these controls the title is stored as plain characters and the length counts
                ' them: 05 takes five characters starting at 28, with no hex decoding.
                outRet = inLine.Substring(28, TpLength).Trim
            End If
        ElseIf inControl = CmtFileInfo.ControlTypes.T2 Then
            outRet = HexToString(inLine.Substring(62, 22))
        Else
            outRet = ""
        End If
        Return outRet
    End Function
    ''' <summary>
    ''' Reads the program number as a hex field whose offset and width depend on the control, and
    ''' returns 0 for controls without a branch. Eight-digit fields are read as signed 32-bit
    ''' values, so FFFFFFFF gives -1.
    ''' </summary>
    Private Shared Function ReadNumber(ByVal inLine As String,
                                ByVal inControl As CmtFileInfo.ControlTypes) As Integer
        If inControl = CmtFileInfo.ControlTypes.M32 Then
            Return HexToInt(inLine.Substring(14, 4))
        ElseIf inControl = CmtFileInfo.ControlTypes.T32 Then
            Return HexToInt(inLine.Substring(14, 4))
        ElseIf inControl = CmtFileInfo.ControlTypes.TPlus Then
            Return HexToInt(inLine.Substring(14, 4))
        ElseIf inControl = CmtFileInfo.ControlTypes.MPlus Then
            Return HexToInt(inLine.Substring(18, 4))
        ElseIf inControl = CmtFileInfo.ControlTypes.Fusion_640M Or
                    inControl = CmtFileInfo.ControlTypes.Fusion_640T Or
                    inControl = CmtFileInfo.ControlTypes.Fusion_640MT Then
            Return HexToInt(inLine.Substring(14, 8))
        ElseIf inControl = CmtFileInfo.ControlTypes.M2 Then
            ' The two bytes are swapped before reading, low byte first in the line: 3412 at
            ' position 14 reads as hex 1234, which is 4660.
            Return HexToInt(inLine.Substring(16, 2) & inLine.Substring(14, 2))
        ElseIf inControl = CmtFileInfo.ControlTypes.T2 Then
            Return HexToInt(inLine.Substring(10, 2) & inLine.Substring(8, 2))
        Else
            Return 0
        End If
    End Function
#End Region

    ''' <summary>
    ''' Result of Decode. When Chapters is set, its length equals ChapterCount; when decoding stops
    ''' early, Chapters stays Nothing and the count is 0 or below.
    ''' </summary>
    Structure CmtFileInfo
        Public ChapterCount As Integer
        Public Control As ControlTypes
        Public Chapters() As CmtChapterInfo
        Enum ControlTypes As Short
            Unknown = 0
            T1
            T2
            T3
            M2
            M32
            T32
            MPlus
            TPlus
            Fusion_640M
            Fusion_640T
            Fusion_640MT
        End Enum
        ''' <summary>
        ''' One entry per header line. ProgramNumber is set only for program chapters; the others
        ''' keep the default 0 and carry a fixed title.
        ''' </summary>
        Structure CmtChapterInfo
            Dim ChapterType As CmtChapterTypes
            Dim ProgramNumber As Integer
            Dim ProgramTitle As String
            Enum CmtChapterTypes As Short
                Unknown = 0
                Mazatrol_Program
                EIA_Program
                Tool_Data
                Tool_File
                User_Parameter
                Tool_Offset
                Work_Offset
                Macro_Var
                Tool_Life
                Setup_Data
                Cutting_Cond
                Machine_Parameter
                Chuck_Jaw
                Maintenance
            End Enum
        End Structure
    End Structure
End Class
