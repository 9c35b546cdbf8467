''' <summary>
''' Connects to a running DNC server through its SHARED folder, lists the ports with their status,
''' queues a program for one port, has that port send now, and disconnects.
''' Usage: ConnectExample.exe SHARED-folder program-file [port-name]
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: ConnectExample.exe SHARED-folder program-file [port-name]")
            Return 2
        End If

        Dim dnc As New Connection(args(0), "example", Nothing, True)
        If Not dnc.Connect("") Then
            Console.WriteLine("refused (LICENSE-EXCEEDED) or no server answers in " & args(0))
            Return 1
        End If
        Console.WriteLine("connected as client " & dnc.ID)

        For Each port As PortFunctions In dnc.Ports
            Console.WriteLine(port.Config.Name & ": " & port.Status.ToString)
        Next

        Dim target As PortFunctions = dnc.Ports.FirstOrDefault(Function(p) args.Length < 3 OrElse p.Config.Name.ToUpper = args(2).ToUpper)
        If target IsNot Nothing Then
            target.Queue.Add(New QueueFunctions.QueueListItem(IO.Path.GetFullPath(args(1))), QueueFunctions.QueueListItem.QueueLocationTypes.Back)
            target.SendNow()
            Console.WriteLine("queued " & args(1) & " for " & target.Config.Name & " and sent it the command sendnow")
        End If

        dnc.Disconnect()
        Console.WriteLine("disconnected")
        Return 0
    End Function
End Module
