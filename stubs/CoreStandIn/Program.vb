' Stand-in for the Spaces 2020 Core server program: CoreStandIn.exe [port] ["<serial> - <MAC>" ...], then type init <id> or quit.
Imports System.Threading

Namespace CoreStandIn

    Module Program
        Sub Main(args As String())
            Dim port As Integer = 8020
            Dim keys As IEnumerable(Of String) = args
            Dim p As Integer
            If args.Length > 0 AndAlso Integer.TryParse(args(0), p) Then
                port = p
                keys = args.Skip(1)
            End If

            Dim server As New CoreServer(port, keys)
            server.Start()
            Console.WriteLine("Core stand-in listening on 127.0.0.1:{0}, {1} known key(s). Commands: init <id>, quit", server.Port, keys.Count())

            Do
                Dim line As String = Console.ReadLine()
                If line Is Nothing Then Thread.Sleep(Timeout.Infinite) ' no console input: serve until killed
                Dim cmd As String() = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim id As Integer
                If cmd.Length = 1 AndAlso cmd(0) = "quit" Then
                    Exit Do
                ElseIf cmd.Length = 2 AndAlso cmd(0) = "init" AndAlso Integer.TryParse(cmd(1), id) Then
                    Console.WriteLine("Tag init {0} sent to {1} station(s)", id, server.SendTagInit(id))
                ElseIf cmd.Length > 0 Then
                    Console.WriteLine("Commands: init <id>, quit")
                End If
            Loop
            server.Stop()
        End Sub
    End Module

End Namespace
