''' <summary>
''' Collects a source folder and a destination folder, can rename the existing configuration files
''' in the destination out of the way, and then passes both folders to an importer. Each browse
''' handler has the user pick a file and keeps only that file's folder, with its trailing separator,
''' in the matching text box. Load fills both boxes from fixed folders when those folders exist.
''' Start reads the boxes when it is clicked, whether they were typed or browsed, and tells the user
''' if the importer flagged paths it could not convert.
''' </summary>
Public Class Form1
    Private Sub cmdBrowseSource_Click(sender As Object, e As EventArgs) Handles cmdBrowseSource.Click
        Try

            Dim dialog As New OpenFileDialog()
            dialog.Title = "Select PC-DNC plus configuration"
            ' The starting folder falls back through two fixed locations and then to the desktop;
            ' the first one that exists is used.
            If My.Computer.FileSystem.DirectoryExists("C:\ZENDERIA\PC-DNC plus Server") = True Then
                dialog.InitialDirectory = "C:\ZENDERIA\PC-DNC plus Server"
            ElseIf My.Computer.FileSystem.DirectoryExists("C:\Program Files\ZENDERIA\PC-DNC plus Server") = True Then
                dialog.InitialDirectory = "C:\Program Files\ZENDERIA\PC-DNC plus Server"
            Else
                dialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If
            dialog.FileName = ""
            ' The pattern matches any file whose name begins with the device-list name, whatever
            ' its extension.
            dialog.Filter = "PC-DNC plus IO Device List|PC-DNC plus IO device list*.*"
            If dialog.ShowDialog Then
                ' FileName was cleared above, so if the dialog is cancelled it stays empty and the
                ' text box is left unchanged.
                If dialog.FileName <> "" Then
                    Dim base = dialog.FileName
                    ' Removes characters from the end until the last separator is reached, so a
                    ' chosen path like "...\Server\list.dat" becomes "...\Server\".
                    Do Until base.EndsWith(IO.Path.DirectorySeparatorChar)
                        base = base.Substring(0, base.Length - 1)
                    Loop
                    txtSource.Text = base
                End If
            End If

        Catch ex As Exception
            MsgBox("There was a problem: " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Error browsing")
        End Try
    End Sub

    Private Sub cmdBrowseDestination_Click(sender As Object, e As EventArgs) Handles cmdBrowseDestination.Click
        Try
            Dim dialog As New OpenFileDialog()
            dialog.Title = "Select any ValnoNia DNC configuration file"
            If My.Computer.FileSystem.DirectoryExists(My.Application.Info.DirectoryPath & "\SHARED\CONFIGURATIONS") = True Then
                dialog.InitialDirectory = My.Application.Info.DirectoryPath & "\SHARED\CONFIGURATIONS"
            ElseIf My.Computer.FileSystem.DirectoryExists("C:\ZENDERIA\ValnoNia DNC Server\Shared\Configurations") = True Then
                dialog.InitialDirectory = "C:\ZENDERIA\ValnoNia DNC Server\Shared\Configurations"
            ElseIf My.Computer.FileSystem.DirectoryExists("C:\Program Files (x86)\ZENDERIA\ValnoNia DNC Server\Shared\Configurations") = True Then
                dialog.InitialDirectory = "C:\Program Files (x86)\ZENDERIA\ValnoNia DNC Server\Shared\Configurations"
            ElseIf My.Computer.FileSystem.DirectoryExists("C:\Program Files\ZENDERIA\ValnoNia DNC Server\Shared\Configurations") = True Then
                dialog.InitialDirectory = "C:\Program Files\ZENDERIA\ValnoNia DNC Server\Shared\Configurations"
            Else
                dialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If
            dialog.FileName = ""
            ' The chosen file only marks the folder; the file itself is never read here.
            dialog.Filter = "Any file in the ValnoNia DNC Config folder|*.FWDNCConfig"
            If dialog.ShowDialog Then
                If dialog.FileName <> "" Then
                    Dim base = dialog.FileName
                    Do Until base.EndsWith(IO.Path.DirectorySeparatorChar)
                        base = base.Substring(0, base.Length - 1)
                    Loop
                    txtDestination.Text = base
                End If
            End If

        Catch ex As Exception
            MsgBox("There was a problem: " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Error browsing")
        End Try
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            If checkRemove.Checked = True Then
                ' The time is taken once, so every file renamed in this run gets the same
                ' yyyyMMdd_HHmmss suffix.
                Dim now = DateAndTime.Now
                Dim fwDncFiles = My.Computer.FileSystem.GetFiles(txtDestination.Text, FileIO.SearchOption.SearchTopLevelOnly, "*.FWDNCConfig")
                ' GetFiles has already run with the unmodified text; the separator is added so the
                ' importer gets a folder path that ends in "\".
                If txtDestination.Text.EndsWith("\") = False Then
                    txtDestination.Text &= "\"
                End If
                For Each thisFile In fwDncFiles
                    Try
                        ' Builds the path twice followed by the suffix, then the loop strips
                        ' leading characters until no separator is left, leaving only
                        ' "name.FWDNCConfig (Old_stamp)". RenameFile takes a bare new name, and
                        ' the new name no longer ends in .FWDNCConfig, so that filter no longer
                        ' matches it.
                        Dim moveTo = $"{thisFile}{thisFile} (Old_{now.ToString("yyyyMMdd_HHmmss")})"
                        Do While moveTo.Contains(IO.Path.DirectorySeparatorChar)
                            moveTo = moveTo.Substring(1)
                        Loop
                        My.Computer.FileSystem.RenameFile(thisFile, moveTo)
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try
                Next
            End If
            Dim importer As New EvdeVan.PlusImport(txtSource.Text, txtDestination.Text)
            Dim output As Boolean = False
            ' output is checked after this call; True selects the message that asks the user to
            ' replace mapped-drive paths with UNC paths.
            importer.Import(output)
            If output = False Then
                MsgBox("Success!", MsgBoxStyle.OkOnly, "Configurations imported")
            Else
                MsgBox("Configurations imported.

Please note - the import utility was unable to automatically determine the UNC paths for all of your configured network directories. Please verify the directories for each machine and change them to be UNC paths.

Not this:
X:\directory

Use this instead:
\\server\share\directory", MsgBoxStyle.OkOnly, "Success!")
            End If
        Catch ex As Exception
            MsgBox("There was a problem: " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Error importing")
        End Try
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Each box is filled only when its folder exists; otherwise it keeps its designer
            ' value.
            If My.Computer.FileSystem.DirectoryExists(My.Application.Info.DirectoryPath & "\SHARED\CONFIGURATIONS") = True Then
                txtDestination.Text = My.Application.Info.DirectoryPath & "\SHARED\CONFIGURATIONS"
            End If
            If My.Computer.FileSystem.DirectoryExists("C:\ZENDERIA\PC-DNC plus Server") = True Then
                txtSource.Text = "C:\ZENDERIA\PC-DNC plus Server"
            ElseIf My.Computer.FileSystem.DirectoryExists("C:\Program Files\ZENDERIA\PC-DNC plus Server") = True Then
                txtSource.Text = "C:\Program Files\ZENDERIA\PC-DNC plus Server"
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
