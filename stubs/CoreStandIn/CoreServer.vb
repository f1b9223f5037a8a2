' Stand-in for the Spaces 2020 Core server: accepts the stations whose activation keys it knows, sends them
' tag initialisations and records the observations they log (protocol: see stubs/Core/CoreClient.vb).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace CoreStandIn

    Public Class CoreServer
        Private Shared ReadOnly FieldNames As String() = {"Time", "EPC", "TID", "Antenna", "RSSI", "Text1", "Text2", "Type",
            "Description", "Filter", "TagType", "Number", "Text3", "Text4", "Text5"}
        Private ReadOnly mKeys As List(Of String)
        Private ReadOnly mListener As TcpListener
        ' Open connections; the writer is set once the station is accepted.
        Private ReadOnly mClients As New Dictionary(Of TcpClient, StreamWriter)

        ''' <summary>One line per observation logged by a station (SyncLock the list to read it while running).</summary>
        Public ReadOnly Property Observations As New List(Of String)

        Public Sub New(port As Integer, keys As IEnumerable(Of String))
            mKeys = New List(Of String)(keys)
            mListener = New TcpListener(IPAddress.Loopback, port)
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(mListener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        Public Sub Start()
            mListener.Start()
            Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True, .Name = "CoreAccept"}
            t.Start()
        End Sub

        Public Sub [Stop]()
            mListener.Stop()
            SyncLock mClients
                For Each c As TcpClient In mClients.Keys
                    c.Close()
                Next
            End SyncLock
        End Sub

        ''' <returns>The number of accepted stations the initialisation was sent to.</returns>
        Public Function SendTagInit(id As Integer) As Integer
            Dim sent As Integer = 0
            SyncLock mClients
                For Each w As StreamWriter In mClients.Values
                    If w Is Nothing Then Continue For
                    Try
                        w.WriteLine("INIT " & id)
                        sent += 1
                    Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
                    End Try
                Next
            End SyncLock
            Return sent
        End Function

        Private Sub AcceptLoop()
            Try
                Do
                    Dim client As TcpClient = mListener.AcceptTcpClient()
                    SyncLock mClients
                        mClients(client) = Nothing
                    End SyncLock
                    Dim t As New Thread(Sub() Session(client)) With {.IsBackground = True}
                    t.Start()
                Loop
            Catch ex As SocketException
                ' Listener stopped.
            Catch ex As ObjectDisposedException
            End Try
        End Sub

        Private Sub Session(client As TcpClient)
            Dim key As String = Nothing
            Try
                Dim reader As New StreamReader(client.GetStream(), Encoding.UTF8)
                Dim writer As New StreamWriter(client.GetStream(), New UTF8Encoding(False)) With {.AutoFlush = True}
                Dim line As String = reader.ReadLine()
                If line IsNot Nothing AndAlso line.StartsWith("AUTH ") Then key = line.Substring(5)
                If Not mKeys.Contains(key) Then
                    Console.WriteLine("Refused station '{0}'", key)
                    writer.WriteLine("ERR InvalidActivationKey Unknown activation key '{0}'", key)
                    Return
                End If
                SyncLock mClients
                    writer.WriteLine("OK Station accepted")
                    mClients(client) = writer
                End SyncLock
                Console.WriteLine("Accepted station '{0}'", key)

                line = reader.ReadLine()
                Do While line IsNot Nothing
                    If line.StartsWith("OBS ") Then Record(key, line.Substring(4).Split(ControlChars.Tab))
                    line = reader.ReadLine()
                Loop
                Console.WriteLine("Station '{0}' disconnected", key)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
                Console.WriteLine("Station '{0}' connection ended: {1}", key, ex.Message)
            Finally
                SyncLock mClients
                    mClients.Remove(client)
                End SyncLock
                client.Close()
            End Try
        End Sub

        Private Sub Record(key As String, fields As String())
            Dim text As String = String.Format("Observation from '{0}': {1}", key,
                String.Join("; ", fields.Select(Function(f, i) If(i < FieldNames.Length, FieldNames(i), "Field" & (i + 1)) & "=" & f)))
            SyncLock Observations
                Observations.Add(text)
            End SyncLock
            Console.WriteLine(text)
        End Sub
    End Class

End Namespace
