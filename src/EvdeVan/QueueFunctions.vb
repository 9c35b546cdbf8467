' Keeps a per-machine queue of files in a text file under the shared folder's QUEUES subfolder,
' one serialized QueueListItem per line, and lets callers read, add to the front or back, advance,
' remove from and clear it. Refresh parses the file into a cached array, and the Items getter
' loads that cache on first use. The Items setter rewrites the whole file from the array it is
' given, then replaces the cache. Advance, Clear, Add and Remove each build a new array and hand
' it to the Items setter, so the file and the cache change together. Add rereads the file first
' and resolves .lnk shortcuts according to the permission passed at construction.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports IWshRuntimeLibrary
Imports System.Threading

Partial Public Class QueueFunctions
#Region "Properties"
    Private cfgCncName As String = ""
    Private cfgQueueFile As String
    Private cfgMessagesFolder As String

    ''' <summary>
    ''' One queue entry; StringValue and the string constructor convert it to and from a line of
    ''' key=value pairs separated by semicolons.
    ''' </summary>
    Public Structure QueueListItem
        Public FullPath As String
        Public Type As QueueTypes
        Public CurrentCount As Integer
        Public TargetCount As Integer
        Public TargetLocation As String
        Public ReadOnly Property FileName As String
            Get
                Try
                    Dim tempFileName As String = Me.FullPath
                    ' Strips leading characters until no '\' or '/' remains, leaving the part
                    ' after the last one: "C:\NC\P1.NC" gives "P1.NC". A Nothing path is caught
                    ' and gives "".
                    While tempFileName.Contains("\") OrElse tempFileName.Contains("/")
                        tempFileName = tempFileName.Substring(1)
                    End While

                    Return tempFileName
                Catch ex As Exception

                End Try

                Return ""
            End Get
        End Property

        Public Sub New(ByVal inFullPath As String, ByVal inType As QueueTypes, ByVal inCurrentCount As Integer, ByVal inTargetCount As Integer, ByVal inTargetLocation As String)
            Me.FullPath = inFullPath
            Me.Type = inType
            Me.CurrentCount = inCurrentCount
            Me.TargetCount = inTargetCount
            Me.TargetLocation = inTargetLocation
        End Sub
        Public Sub New(ByVal inFullPath As String, ByVal inType As QueueTypes, ByVal inCurrentCount As Integer, ByVal inTargetCount As Integer)
            Me.FullPath = inFullPath
            Me.Type = inType
            Me.CurrentCount = inCurrentCount
            Me.TargetCount = inTargetCount
            Me.TargetLocation = ""
        End Sub
        ''' <summary>
        ''' Starts at count 0 of target 1 with an empty TargetLocation, through the four-argument
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal inFullPath As String, ByVal inType As QueueTypes)
            Me.New(inFullPath, inType, 0, 1)
        End Sub
        ''' <summary>
        ''' Parses a queue-file line, starting from the defaults below so a missing key keeps its
        ''' default; each value runs from after its key to the next ';' or the end. Example:
        ''' "TYPE=DNC_LOOP;COUNT=2;TARGET=5;PATH=C:\NC\P1.NC;TARGETLOC=" gives DNC_Loop, 2, 5,
        ''' "C:\NC\P1.NC" and "".
        ''' </summary>
        Public Sub New(ByVal inQueueString As String)
            Me.FullPath = ""
            Me.Type = QueueTypes.Send_Once
            Me.CurrentCount = 0
            Me.TargetCount = 1
            Me.TargetLocation = ""

            Try
                ' A string without PATH= is a bare file path, which is queued to send once.
                If Not inQueueString.ToUpper.Contains("PATH=") Then
                    Me.FullPath = inQueueString
                    Exit Sub
                End If
                If inQueueString.ToUpper.Contains("TYPE=") Then
                    Dim tempValue As String = inQueueString.Substring(inQueueString.IndexOf("TYPE=") + 5)
                    If tempValue.Contains(";") Then tempValue = tempValue.Substring(0, tempValue.IndexOf(";"))
                    ' Type text that matches none of these exactly, including different letter
                    ' case, falls back to Send_Once.
                    If tempValue = "SEND_ONCE" Then
                        Me.Type = QueueTypes.Send_Once
                    ElseIf tempValue = "DNC_ONCE" Then
                        Me.Type = QueueTypes.DNC_Once
                    ElseIf tempValue = "DNC_LOOP" Then
                        Me.Type = QueueTypes.DNC_Loop
                    Else
                        Me.Type = QueueTypes.Send_Once
                    End If
                End If

                If inQueueString.ToUpper.Contains("COUNT=") Then
                    Dim tempValue As String = inQueueString.Substring(inQueueString.IndexOf("COUNT=") + 6)
                    If tempValue.Contains(";") Then tempValue = tempValue.Substring(0, tempValue.IndexOf(";"))
                    ' A count CInt cannot convert throws into the Catch, which keeps the fields
                    ' parsed so far; because PATH is read last, such a line ends up with an empty
                    ' FullPath.
                    Me.CurrentCount = CInt(tempValue.Trim)
                End If
                ' This check does not match "TARGETLOC=", since that key has "L" right after
                ' "TARGET".
                If inQueueString.ToUpper.Contains("TARGET=") Then
                    Dim tempValue As String = inQueueString.Substring(inQueueString.IndexOf("TARGET=") + 7)
                    If tempValue.Contains(";") Then tempValue = tempValue.Substring(0, tempValue.IndexOf(";"))
                    Me.TargetCount = CInt(tempValue.Trim)
                End If
                If inQueueString.ToUpper.Contains("TARGETLOC=") Then
                    Dim tempValue As String = inQueueString.Substring(inQueueString.IndexOf("TARGETLOC=") + 10)
                    If tempValue.Contains(";") Then tempValue = tempValue.Substring(0, tempValue.IndexOf(";"))
                    Me.TargetLocation = tempValue.Trim
                End If
                If inQueueString.ToUpper.Contains("PATH=") Then
                    Dim tempValue As String = inQueueString.Substring(inQueueString.IndexOf("PATH=") + 5)
                    If tempValue.Contains(";") Then tempValue = tempValue.Substring(0, tempValue.IndexOf(";"))
                    ' Unlike COUNT, TARGET and TARGETLOC, the path is not trimmed, so spaces
                    ' around it are kept.
                    Me.FullPath = tempValue
                End If
            Catch ex As Exception

            End Try
        End Sub
        Public Enum QueueLocationTypes As Short
            Front = 0
            Back = 1
            HoldingQueue = 2
        End Enum
        Public Enum QueueTypes As Short
            Send_Once = 0
            DNC_Once = 2
            DNC_Loop = 3
            [GET] = 4
            PUT = 5
            AutoQueue = 6
        End Enum

        Public ReadOnly Property StringValue As String
            Get
                ' An item with no path serializes to "", which the Items setter writes as a blank
                ' line that Refresh later skips.
                If Me.FullPath Is Nothing Then Return ""
                If Me.FullPath = "" Then Return ""

                ' Any type other than DNC_Loop or DNC_Once is written as SEND_ONCE, so GET, PUT
                ' and AutoQueue items come back as Send_Once after a write and reread.
                Dim tempType As String
                If Me.Type = QueueTypes.DNC_Loop Then
                    tempType = "DNC_LOOP"
                ElseIf Me.Type = QueueTypes.DNC_Once Then
                    tempType = "DNC_ONCE"
                Else
                    tempType = "SEND_ONCE"
                End If

                Return "TYPE=" + tempType + ";COUNT=" + Me.CurrentCount.ToString.Trim + ";TARGET=" + Me.TargetCount.ToString.Trim + ";PATH=" + Me.FullPath + ";TARGETLOC=" + Me.TargetLocation
            End Get
        End Property
    End Structure
#End Region

    ''' <summary>
    ''' Cached queue as last read or written; Nothing stands for an empty queue.
    ''' </summary>
    Private stQueueItems() As QueueListItem
    ''' <summary>
    ''' Stays False until Refresh succeeds or Items is set; the Items getter checks it to load the
    ''' file only once.
    ''' </summary>
    Private stInitialized As Boolean = False
    ''' <summary>
    ''' Defaults to Never, so a queue built with the two-argument constructor rejects any batch
    ''' containing a .lnk path.
    ''' </summary>
    Private cfgShortcutsAllowed As ConfigFunctions.ShortcutPermission = ConfigFunctions.ShortcutPermission.Never

    Public Sub New(ByVal inSharedFolder As String, ByVal inCncName As String)
        Me.cfgCncName = inCncName
        ' Adds a trailing backslash when missing so the subfolder names below join onto the shared
        ' folder correctly.
        If Not inSharedFolder.EndsWith("\") Then inSharedFolder = inSharedFolder + "\"
        Me.cfgMessagesFolder = inSharedFolder & "MESSAGES\"
        Me.cfgQueueFile = inSharedFolder & "QUEUES\" & Me.cfgCncName & ".FWDNCQueue"
    End Sub
    Public Sub New(ByVal inSharedFolder As String, ByVal inCncName As String, ByVal inShortcutsAllowed As ConfigFunctions.ShortcutPermission)
        Me.cfgCncName = inCncName
        If Not inSharedFolder.EndsWith("\") Then inSharedFolder = inSharedFolder + "\"
        Me.cfgMessagesFolder = inSharedFolder & "MESSAGES\"
        Me.cfgQueueFile = inSharedFolder & "QUEUES\" & Me.cfgCncName & ".FWDNCQueue"
        Me.cfgShortcutsAllowed = inShortcutsAllowed
    End Sub
    Public Sub Refresh()
        ' If reading fails, the Catch leaves stQueueItems and stInitialized as they were; Add sets
        ' stInitialized to False beforehand so it can detect this.
        Try
            Thread.Sleep(1)
            If Not My.Computer.FileSystem.FileExists(Me.cfgQueueFile) Then
                'no queue file
                Me.stQueueItems = Nothing
                Me.stInitialized = True
                Exit Sub
            End If

            ' Splitting on CR and LF separately with RemoveEmptyEntries drops the empty pieces
            ' that CRLF pairs and blank lines would leave, so every remaining entry is one item.
            Dim tempListStrings() As String = My.Computer.FileSystem.ReadAllText(Me.cfgQueueFile).Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If tempListStrings Is Nothing Then
                'no queue items
                Me.stQueueItems = Nothing
                Me.stInitialized = True
                Exit Sub
            End If

            If tempListStrings.Length < 1 Then
                'no queue items
                Me.stQueueItems = Nothing
                Me.stInitialized = True
                Exit Sub
            End If

            Dim tempQueueList(0 To tempListStrings.Length - 1) As QueueListItem
            For linecnt As Integer = 0 To tempListStrings.Length - 1
                tempQueueList(linecnt) = New QueueListItem(tempListStrings(linecnt))
            Next

            Me.stQueueItems = tempQueueList
            Me.stInitialized = True
        Catch ex As Exception

        End Try
    End Sub
    Public Property Items As QueueListItem()
        Get
            ' After the first load the cache is returned, so changes made to the file outside this
            ' instance show only after Refresh or Add.
            If Not Me.stInitialized Then Me.Refresh()
            If Me.stQueueItems Is Nothing Then Return Nothing
            If me.stQueueItems.Length < 1 Then Return Nothing

            Return Me.stQueueItems
        End Get
        Set(value As QueueListItem())
            Try
                Dim tempString As String = ""
                If Not value Is Nothing Then
                    For cnt As Integer = 0 To value.Length - 1
                        tempString = tempString + value(cnt).StringValue + vbCrLf
                    Next
                End If

                ' Overwrites the file with one line per item, each ending in CRLF; Nothing writes
                ' an empty file rather than deleting it.
                My.Computer.FileSystem.WriteAllText(Me.cfgQueueFile, tempString, False)

                ' The cache changes only after the write succeeds; a failed write is rethrown and
                ' leaves the cache as it was.
                Me.stQueueItems = value

                Me.stInitialized = True
            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Drops the head item: with four items the new array holds old items 1 to 3 at indices 0 to 2;
    ''' with one item the queue is emptied.
    ''' </summary>
    Public Sub Advance()
        Dim tempItems As QueueListItem() = Me.Items
        If tempItems Is Nothing Then Exit Sub
        If tempItems.Length < 2 Then
            Me.Items = Nothing
            Exit Sub
        End If

        Dim tempNewQueue(0 To tempItems.Length - 2) As QueueListItem
        For cnt As Integer = 0 To tempItems.Length - 2
            tempNewQueue(cnt) = tempItems(cnt + 1)
        Next
        Me.Items = tempNewQueue
    End Sub
    Public Sub Clear()
        Me.Items = Nothing
    End Sub

    ''' <summary>
    ''' Opens the .lnk file through the Windows Script Host shell object and returns the path the
    ''' shortcut points to.
    ''' </summary>
    Public Function GetShortcutTarget(ByVal inPath As String) As String
        Dim tempShell As New WshShell
        Dim tempShortcut As IWshShortcut = DirectCast(tempShell.CreateShortcut(inPath), IWshShortcut)
        Return tempShortcut.TargetPath
    End Function

    Public Sub Add(ByVal inQueueItem As QueueListItem, ByVal inQueueLocation As QueueListItem.QueueLocationTypes)
        Call Me.Add(New QueueListItem() {inQueueItem}, inQueueLocation)
    End Sub
    Public Sub Add(ByVal inQueueItems As QueueListItem(), ByVal inQueueLocation As QueueListItem.QueueLocationTypes)
        ' Forcing a reread means items written to the file since the last read are merged in
        ' rather than overwritten.
        Me.stInitialized = False
        Me.Refresh()
        If Not Me.stInitialized Then Throw New IOException("The queue file could not be read: " & Me.cfgQueueFile)

        Dim eleCnt As Integer
        For eleCnt = 0 To inQueueItems.Length - 1
            If inQueueItems(eleCnt).FullPath.ToLower.EndsWith(".lnk") Then
                ' Returning here means one shortcut in the batch discards the whole batch,
                ' including items before and after it.
                If Me.cfgShortcutsAllowed = ConfigFunctions.ShortcutPermission.Never Then
                    'shortcuts not allowed, nothing is added
                    Exit Sub
                Else
                    Dim tempPath As String = Me.GetShortcutTarget(inQueueItems(eleCnt).FullPath)
                    ' Only Anywhere swaps the path for the target, writing into the caller's
                    ' array; other permissions resolve the target but keep the .lnk path.
                    If Me.cfgShortcutsAllowed = ConfigFunctions.ShortcutPermission.Anywhere Then
                        inQueueItems(eleCnt).FullPath = tempPath
                    End If
                End If
            End If
        Next

        Dim tempItems As IEnumerable(Of QueueListItem) = Nothing
        If Not Me.Items Is Nothing Then
            ' Existing entries whose file name contains FILENOTFOUND.TXT are dropped whenever
            ' items are added. The query is lazy, so Count and each tempItems(cnt) run it again
            ' over Items.
            tempItems = From tempItem As QueueListItem In Me.Items
                        Where Not tempItem.FileName.ToUpper.Contains("FILENOTFOUND.TXT")
        End If


        ' tempItems is Nothing only when the queue was empty; if every existing entry was filtered
        ' out it is an empty sequence, and the branches below still work.
        If tempItems Is Nothing Then
            'current queue empty just add the new items
            Me.Items = inQueueItems
            Exit Sub
        End If

        If inQueueLocation = QueueListItem.QueueLocationTypes.Front Then
            'put new items in front
            Dim newItemsIndex As Integer = inQueueItems.Length

            ' Example: two new items and three kept items grow the array to five, with the new
            ' ones at 0 and 1 and the old ones at 2 to 4. ReDim Preserve allocates a new array, so
            ' the caller's array keeps its length.
            ReDim Preserve inQueueItems(inQueueItems.Length + tempItems.Count - 1)
            For cnt As Integer = 0 To tempItems.Count - 1
                inQueueItems(newItemsIndex) = tempItems(cnt)
                newItemsIndex += 1
            Next

            Me.Items = inQueueItems
            Exit Sub
        End If


        'put new items at back
        Dim tempNewList(0 To tempItems.Count + inQueueItems.Length - 1) As QueueListItem
        For cnt As Integer = 0 To tempItems.Count - 1
            tempNewList(cnt) = tempItems(cnt)
        Next
        For cnt As Integer = 0 To inQueueItems.Length - 1
            ' New items start right after the kept ones, at index tempItems.Count.
            tempNewList(tempItems.Count + cnt) = inQueueItems(cnt)
        Next

        Me.Items = tempNewList

    End Sub

    ''' <summary>
    ''' An empty queue, or an index past its end, removes nothing. A negative index matches no
    ''' element, so nothing is removed.
    ''' </summary>
    Public Sub Remove(inIndex As Integer)
        ' The Items getter may read the file here if nothing has been loaded yet.
        If Me.Items Is Nothing OrElse Me.Items.Length <= inIndex Then Exit Sub

        If inIndex = 0 And Me.Items.Length = 1 Then
            Me.Items = Nothing
            Exit Sub
        End If

        ' Example: removing index 1 of four items copies items 0, 2 and 3, leaves newQueueCount at
        ' 3, and the ReDim trims the array to indices 0 to 2.
        Dim newQueue(0 To Me.Items.Length - 1) As QueueListItem
        Dim newQueueCount As Integer = 0
        For cnt As Integer = 0 To newQueue.Length - 1
            If cnt = inIndex Then
                'do nothing
            Else
                newQueue(newQueueCount) = Me.Items(cnt)
                newQueueCount = newQueueCount + 1
            End If
        Next
        ReDim Preserve newQueue(newQueueCount - 1)
        Me.Items = newQueue

    End Sub

End Class
