' Stand-in for the Windows Script Host COM object (IWshRuntimeLibrary: WshShell, IWshShortcut),
' which does not exist off Windows. It only reads a shortcut: the target of a .lnk file is taken
' from the Shell Link binary format (LinkInfo local base path or network share plus suffix, else
' the relative path in StringData, resolved against the shortcut's folder).
Imports System.Text

Namespace Global.IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New IWshShortcut(PathLink)
        End Function
    End Class

    Public Class IWshShortcut
        Private ReadOnly stTarget As String = ""

        Public Sub New(ByVal inPath As String)
            If Not IO.File.Exists(inPath) Then Exit Sub
            Dim b As Byte() = IO.File.ReadAllBytes(inPath)
            If b.Length < 76 OrElse BitConverter.ToInt32(b, 0) <> &H4C Then Exit Sub
            Dim flags As Integer = BitConverter.ToInt32(b, 20)
            Dim pos As Integer = 76
            ' LinkTargetIDList: a 2-byte size, then the list, which is skipped.
            If (flags And &H1) <> 0 Then pos += 2 + BitConverter.ToUInt16(b, pos)
            If (flags And &H2) <> 0 Then
                Dim info As Integer = pos
                Dim infoFlags As Integer = BitConverter.ToInt32(b, info + 8)
                Dim suffix As String = AnsiZ(b, info + BitConverter.ToInt32(b, info + 24))
                If (infoFlags And &H1) <> 0 Then
                    stTarget = AnsiZ(b, info + BitConverter.ToInt32(b, info + 16)) & suffix
                ElseIf (infoFlags And &H2) <> 0 Then
                    Dim net As Integer = info + BitConverter.ToInt32(b, info + 20)
                    stTarget = AnsiZ(b, net + BitConverter.ToInt32(b, net + 8)) & "\" & suffix
                End If
                pos += BitConverter.ToInt32(b, info)
            End If
            If stTarget = "" AndAlso (flags And &H8) <> 0 Then
                ' StringData: NAME_STRING comes before RELATIVE_PATH when present.
                Dim unicode As Boolean = (flags And &H80) <> 0
                If (flags And &H4) <> 0 Then pos += 2 + BitConverter.ToUInt16(b, pos) * If(unicode, 2, 1)
                Dim count As Integer = BitConverter.ToUInt16(b, pos)
                Dim rel As String = If(unicode, Encoding.Unicode.GetString(b, pos + 2, count * 2), Encoding.Default.GetString(b, pos + 2, count))
                stTarget = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(inPath)), rel))
            End If
        End Sub

        Private Shared Function AnsiZ(ByVal b As Byte(), ByVal start As Integer) As String
            Dim e As Integer = Array.IndexOf(b, CByte(0), start)
            If e < 0 Then e = b.Length
            Return Encoding.Default.GetString(b, start, e - start)
        End Function

        Public ReadOnly Property TargetPath As String
            Get
                Return stTarget
            End Get
        End Property
    End Class

End Namespace
