' Stand-in for the Impinj RFID reader program: ReaderStandIn.exe [port], then type add <TID hex> <EPC hex>, remove <TID hex>, list or quit.
Imports System.Threading

Namespace ReaderStandIn

    Module Program
        Sub Main(Args As String())
            Dim Device As New Reader(If(Args.Length > 0, CInt(Args(0)), 5084))
            Device.Start()
            Console.WriteLine("Reader stand-in listening on 127.0.0.1:{0}. Commands: add <TID hex> <EPC hex>, remove <TID hex>, list, quit", Device.Port)
            Do
                Dim Line As String = Console.ReadLine()
                If Line Is Nothing Then Thread.Sleep(Timeout.Infinite) ' no console input: serve until killed
                Dim Cmd = Line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Try
                    If Cmd.Length = 3 AndAlso Cmd(0) = "add" Then
                        Device.AddTag(Cmd(1), Cmd(2))
                        Console.WriteLine("{0} tag(s) in the field", Device.Tags.Count)
                    ElseIf Cmd.Length = 2 AndAlso Cmd(0) = "remove" Then
                        Console.WriteLine(If(Device.RemoveTag(Cmd(1)), "Removed", "No such tag"))
                    ElseIf Cmd.Length = 1 AndAlso Cmd(0) = "list" Then
                        Device.Tags.ForEach(Sub(T) Console.WriteLine(T))
                        Console.WriteLine("{0} tag(s) in the field", Device.Tags.Count)
                    ElseIf Cmd.Length = 1 AndAlso Cmd(0) = "quit" Then
                        Exit Do
                    ElseIf Cmd.Length > 0 Then
                        Console.WriteLine("Commands: add <TID hex> <EPC hex>, remove <TID hex>, list, quit")
                    End If
                Catch ex As FormatException
                    Console.WriteLine(ex.Message)
                End Try
            Loop
            Device.Stop()
        End Sub
    End Module

End Namespace
