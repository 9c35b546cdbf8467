' Imports device configurations listed in a plus root folder and rewrites paths on network-mapped
' drive letters into UNC share paths. PlusConfigs reads the device list file, one name per line.
' The Import overloads pass each name, or a single given name, to the two-argument Import along
' with a failure flag. UncConvert sets that flag when a drive lookup fails or the converted folder
' does not exist.
Partial Public Class PlusImport

    ''' <summary>
    ''' Both roots always end in a backslash, because the constructor adds one when it is missing.
    ''' </summary>
    Private cfgPlusRoot As String
    Private cfgFWRoot As String

    ''' <summary>
    ''' ANSI entry of the Windows networking API; it returns 0 on success and writes the remote
    ''' share for a drive such as "Z:" into lpszRemoteName.
    ''' </summary>
    Public Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, _
        ByRef cbRemoteName As Integer) As Integer

#Region "Constructor(s)"

    Public Sub New(ByVal inPlusRoot As String, ByVal inFWRoot As String)

        If Not inPlusRoot.EndsWith("\") Then
            inPlusRoot += "\"
        End If
        cfgPlusRoot = inPlusRoot

        If Not inFWRoot.EndsWith("\") Then
            inFWRoot += "\"
        End If
        cfgFWRoot = inFWRoot

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property PlusConfigs() As String()
        Get

            ' Any read failure, including a missing list file, yields Nothing, which the Import
            ' overloads treat as no devices; RemoveEmptyEntries drops blank lines.
            Try

                Return My.Computer.FileSystem.ReadAllText(cfgPlusRoot & "PC-DNC plus IO device list").Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            Catch ex As Exception

            End Try

            Return Nothing
        End Get
    End Property

#End Region

#Region "Subroutine(s)"

    Public Sub Import()

        ' The flag is local, so conversion failures are discarded here; the ByRef overload lets a
        ' caller see them.
        Dim outUncConvertFail As Boolean = False

        Dim configs As String() = PlusConfigs

        If configs IsNot Nothing Then

            For i As Integer = 0 To configs.Length - 1

                Me.Import(configs(i), outUncConvertFail)

            Next

        End If

    End Sub

    Public Sub Import(ByRef outUncConvertFail As Boolean)

        Dim configs As String() = PlusConfigs

        If configs IsNot Nothing Then

            For i As Integer = 0 To configs.Length - 1

                Me.Import(configs(i), outUncConvertFail)

            Next

        End If

    End Sub

    Public Sub Import(ByVal inCncName As String)

        Dim outUncConvertFail As Boolean = False

        Me.Import(inCncName, outUncConvertFail)

    End Sub

    Private Sub UncConvert(ByRef inPath As String, ByRef outUncConvertFail As Boolean)

        ' Null becomes an empty string and empty paths are left as they are. Only paths whose
        ' second character is a colon are converted, and any exception, such as one from a
        ' one-character path, leaves the path unchanged.
        Try

            If inPath Is Nothing Then
                inPath = ""
                Return
            ElseIf inPath = "" Then
                Return
            End If

            Dim convert As String = inPath

            If convert.Substring(1, 1) = ":" Then
                'get all drives on computer, if it contains drive letter, it is Network type, assume it is found
                Dim logical As System.Collections.ObjectModel.ReadOnlyCollection(Of System.IO.DriveInfo)
                logical = My.Computer.FileSystem.Drives

                Dim onedrive As System.IO.DriveInfo

                For Each onedrive In logical
                    ' DriveInfo.Name looks like "Z:\", so the first three characters of the path
                    ' are upper-cased before they are compared with it.
                    If onedrive.Name = convert.ToUpper.Substring(0, 3) Then

                        If onedrive.DriveType = IO.DriveType.Network Then

                            Dim mapped As String = Space(160)
                            Dim drive As String = convert.Substring(0, 2)

                            If WNetGetConnection(drive, mapped, mapped.Length) <> 0 Then
                                outUncConvertFail = True
                                Return
                            End If
                            ' Trimming removes the space padding, and the last remaining character
                            ' is then dropped; for "Z:\jobs\a" the candidate is that share text &
                            ' "\jobs\a", and it replaces inPath only if that folder exists.
                            mapped = mapped.Trim
                            mapped = mapped.Substring(0, mapped.Length - 1)

                            convert = mapped & "\" & convert.Substring(3)

                            If My.Computer.FileSystem.DirectoryExists(convert) Then
                                inPath = convert
                            Else
                                outUncConvertFail = True
                            End If

                        End If
                    End If
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
