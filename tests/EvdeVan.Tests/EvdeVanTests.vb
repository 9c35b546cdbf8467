Imports Item = EvdeVan.QueueFunctions.QueueListItem

Public Class EvdeVanTests
    ''' <summary>
    ''' Each instance uses its own temporary root; QUEUES is created up front for the queue tests.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "evdevan" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Root, "QUEUES"))
    End Sub

    <Fact>
    Public Sub ConfigurationSavedReadsBack()
        ' A blank 512-entry settings array starts the machine from empty values. A multi-line
        ' message, a folder array and a password are then set so the test can check that each
        ' survives Save and re-reading.
        Dim cfg As New ConfigFunctions(Root, "M1", New String(511) {})
        cfg.RequestNotFoundMessage = "%" & vbCrLf & "O5555(NOT FOUND)" & vbCrLf & "%"
        cfg.SendDirectories = New String() {"C:\A", "C:\B"}
        cfg.Password = "s3cret"
        cfg.Save()

        Dim back As New ConfigFunctions(Root, "M1")
        Assert.Equal("%" & vbCrLf & "O5555(NOT FOUND)" & vbCrLf & "%", back.RequestNotFoundMessage)
        Assert.Equal(New String() {"C:\A", "C:\B"}, back.SendDirectories)
        Assert.Equal("s3cret", back.Password)
        ' A machine with no file yet reads as blank settings.
        Assert.Equal(ConfigFunctions.PortTypes.Unknown, New ConfigFunctions(Root, "NEW").PortType)
    End Sub

    <Fact>
    Public Sub QueueAddAdvanceRemoveClear()
        Dim q As New QueueFunctions(Root, "M1")
        ' Removing index 0 from an empty queue comes first and must not throw.
        q.Remove(0)
        q.Add(New Item(Root & "\B.NC"), Item.QueueLocationTypes.Back)
        q.Add(New Item(Root & "\C.NC", Item.QueueTypes.DNC_Loop), Item.QueueLocationTypes.Back)
        ' Front insertion puts A ahead of B and C, so a second QueueFunctions reading the same
        ' queue sees A, B, C, with C keeping its DNC_Loop type.
        q.Add(New Item(Root & "\A.NC"), Item.QueueLocationTypes.Front)

        Dim other As New QueueFunctions(Root, "M1")
        Assert.Equal({"A.NC", "B.NC", "C.NC"}, other.Items.Select(Function(i) i.FileName))
        Assert.Equal(Item.QueueTypes.DNC_Loop, other.Items(2).Type)
        ' Advance drops the head A, leaving B, C; Remove(1) then drops C, leaving only B.
        q.Advance()
        q.Remove(1)
        Assert.Equal({"B.NC"}, q.Items.Select(Function(i) i.FileName))
        q.Clear()
        ' After Clear, Items is Nothing rather than an empty array.
        Assert.Null(q.Items)
    End Sub

    <Fact>
    Public Sub QueueChangedRaisedWhenAnotherWriterAdds()
        Dim q As New QueueFunctions(Root, "M1")
        Dim changed As New Threading.ManualResetEventSlim
        AddHandler q.QueueChanged, Sub() changed.Set()
        ' FSWInitialize starts watching for changes written by other instances; the handler
        ' signals the event when QueueChanged fires.
        q.FSWInitialize()
        ' The trailing backslash on the root must still address the same M1 queue.
        Dim other As New QueueFunctions(Root & "\", "M1")
        other.Add(New Item(Root & "\X.NC"), Item.QueueLocationTypes.Back)
        ' The watcher fires asynchronously, so the test waits up to 10 seconds.
        Assert.True(changed.Wait(10000))
        Assert.Equal("X.NC", q.Items(0).FileName)
        q.Halt()
    End Sub

    <Fact>
    Public Sub QueuedShortcutResolvesToItsTarget()
        Dim target As Byte() = Text.Encoding.ASCII.GetBytes("C:\NC\O1000.NC" & vbNullChar & vbNullChar)
        Dim lnk As New List(Of Byte)
        lnk.AddRange(BitConverter.GetBytes(&H4C))
        lnk.AddRange(New Byte() {1, &H14, 2, 0, 0, 0, 0, 0, &HC0, 0, 0, 0, 0, 0, 0, &H46})
        lnk.AddRange(BitConverter.GetBytes(2)) ' HasLinkInfo
        lnk.AddRange(New Byte(51) {})
        ' LinkInfo: header, a 17-byte VolumeID, LocalBasePath, empty CommonPathSuffix.
        For Each value As Integer In {&H1C + 17 + target.Length, &H1C, 1, &H1C, &H1C + 17, 0, &H1C + 17 + target.Length - 1}
            lnk.AddRange(BitConverter.GetBytes(value))
        Next
        lnk.AddRange(BitConverter.GetBytes(17))
        lnk.AddRange(New Byte(12) {})
        lnk.AddRange(target)
        File.WriteAllBytes(Path.Combine(Root, "O1000.lnk"), lnk.ToArray)

        ' With Anywhere permission, the queued shortcut is stored as its target path, even though
        ' that target lies outside Root.
        Dim q As New QueueFunctions(Root, "M1", ConfigFunctions.ShortcutPermission.Anywhere)
        q.Add(New Item(Path.Combine(Root, "O1000.lnk")), Item.QueueLocationTypes.Back)
        Assert.Equal("C:\NC\O1000.NC", q.Items(0).FullPath)
    End Sub
    <Fact>
    Public Sub LegacyMachineImportsAsConfiguration()
        Dim plus As String = Path.Combine(Root, "PLUS")
        Directory.CreateDirectory(plus)
        File.WriteAllText(Path.Combine(plus, "PC-DNC plus IO device list"), "Mill1" & vbCrLf)
        File.WriteAllText(Path.Combine(plus, "PC-DNC plus COM port settings for Mill1"), String.Join(vbCrLf, "COM3", "2", "2", "2/none", "2", "3"))
        File.WriteAllText(Path.Combine(plus, "Directory list for Mill1"), String.Join(vbCrLf, "Windows", """C:\R1"",""C:\R2""", "C:\S1"))
        Dim failed As Boolean = False
        ' Import reports problems through its failed flag rather than by throwing.
        Call New PlusImport(plus, Root).Import(failed)

        Dim cfg As New ConfigFunctions(Root, "Mill1")
        Assert.Equal(ConfigFunctions.PortTypes.Standard, cfg.PortType)
        ' The settings file reads back as port 3, 19200 baud, no parity and a CR LF end of block.
        ' The quoted, comma-separated directory line becomes two receive folders.
        Assert.Equal(3, cfg.ComPort)
        Assert.Equal(19200, cfg.BaudRate)
        Assert.Equal(ConfigFunctions.ParityTypes.None, cfg.Parity)
        Assert.Equal(vbCrLf, cfg.EOB)
        Assert.Equal({"C:\R1", "C:\R2"}, cfg.ReceiveDirectories)
        Assert.Equal({"C:\S1"}, cfg.SendDirectories)
        Assert.False(failed)
    End Sub
End Class
