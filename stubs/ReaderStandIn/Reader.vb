' Stand-in for the Impinj RFID reader (a device): serves the line protocol of stubs/LLRP/LLRPComm.vb on 127.0.0.1.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace ReaderStandIn

    ''' <summary>
    ''' A tag in the reader's field: its TID words and its EPC bank from word 1 on (the PC word, then the EPC words).
    ''' </summary>
    Public Class Tag
        Public ReadOnly Tid As UShort()
        Public ReadOnly Bank As New List(Of UShort)
        ''' <summary>
        ''' Every tag reports this fixed RSSI of -50 on each read unless the field is changed,
        ''' whereas a real reader measures the signal strength of each read, so its value changes
        ''' from read to read.
        ''' </summary>
        Public Rssi As SByte = -50

        ''' <summary>
        ''' The PC word gets the EPC's length in words in its length bits (15-11), its other bits 0.
        ''' </summary>
        Public Sub New(TidHex As String, EpcHex As String)
            Tid = Reader.Words(TidHex)
            Dim Epc = Reader.Words(EpcHex)
            Bank.Add(CUShort(Epc.Length << 11))
            Bank.AddRange(Epc)
        End Sub

        Public ReadOnly Property PC As UShort
            Get
                Return Bank(0)
            End Get
        End Property

        ''' <summary>
        ''' As many words of the bank as the PC word's length bits give.
        ''' </summary>
        Public ReadOnly Property Epc As UShort()
            Get
                Return Enumerable.Range(1, PC >> 11).Select(Function(I) If(I < Bank.Count, Bank(I), 0US)).ToArray()
            End Get
        End Property

        Public ReadOnly Property TidHex As String
            Get
                Return Reader.Hex(Tid)
            End Get
        End Property

        Public ReadOnly Property EpcHex As String
            Get
                Return Reader.Hex(Epc)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format("TID={0} PC={1:X4} EPC={2}", TidHex, PC, EpcHex)
        End Function
    End Class

    ''' <summary>
    ''' The reader: 4 antennas, one client at a time, ROSpecs and AccessSpecs as LLRP has them (id 0 meaning all),
    ''' the tags in its field seen once per AISpec round on the AISpec's first antenna. Its state is reset when the
    ''' client goes. Each request is logged on stdout.
    ''' </summary>
    Public Class Reader
        Private Const TX_LEVELS As Integer = 91 ' 10.00 to 32.50 dBm in 0.25 dB steps
        Private Const RX_LEVELS As Integer = 51 ' -80 to -30 dBm in 1 dB steps

        Public SerialNumber As String = "3701234567"
        Public MacAddress As String = "001625123456"

        Private ReadOnly mLock As New Object
        Private ReadOnly mTags As New List(Of Tag)
        Private ReadOnly mROSpecs As New List(Of ROSpec)
        Private ReadOnly mAccessSpecs As New List(Of AccessSpec)
        Private ReadOnly mListener As TcpListener
        Private mClient As TcpClient
        Private mWriter As StreamWriter
        Private mExtensions As Boolean

        Private Enum ROSpecState
            Disabled
            Inactive
            Active
        End Enum

        Private Class ROSpec
            Public Id As UInteger
            Public Immediate As Boolean
            Public Duration As Integer ' ms; 0: no stop trigger
            Public Round As Integer ' AISpec ms; 0: no AISpec stop trigger
            Public Antenna As UShort
            Public OnEndOfAISpec As Boolean
            Public N As Integer
            Public Tid As Boolean
            Public State As ROSpecState
            Public Halt As New ManualResetEvent(False)

            Public Sub New(F As Dictionary(Of String, String))
                Id = CUInt(F("id"))
                Immediate = F("start") = "Immediate"
                Dim StopTrigger = F("stop").Split(":"c)
                Duration = If(StopTrigger(0) = "Duration", CInt(StopTrigger(1)), 0)
                Round = CInt(F("ai"))
                ' Only the first antenna of the list is kept, and 0 or an empty entry becomes
                ' antenna 1; a reader following LLRP inventories on every antenna in the AISpec's
                ' list, and an antenna id of 0 there means all of its antennas.
                Antenna = F("ant").Split(","c).Select(Function(A) If(A = "" OrElse A = "0", 1US, CUShort(A))).First()
                Dim Report = F("report").Split(":"c)
                OnEndOfAISpec = Report(0) = "Upon_N_Tags_Or_End_Of_AISpec"
                N = CInt(Report(1))
                Tid = F("tid") = "1"
            End Sub
        End Class

        Private Class AccessSpec
            Public Id, ROSpecId As UInteger
            Public Antenna As UShort
            Public Count, Done As Integer ' Count 0: no limit
            Public Enabled As Boolean
            Public TargetBank As String
            Public Match As Boolean
            Public Pointer, MaskBits As Integer
            Public Mask, Data As Byte()
            Public OpSpecId As UShort
            Public WriteBank As String
            Public WordPointer As Integer
            Public WriteData As UShort()

            Public Sub New(F As Dictionary(Of String, String))
                Id = CUInt(F("id"))
                ROSpecId = CUInt(F("rospec"))
                Antenna = CUShort(F("ant"))
                Count = CInt(F("count"))
                Dim T = F("target").Split(":"c)
                TargetBank = T(0)
                Match = T(1) = "1"
                Pointer = CInt(T(2))
                MaskBits = CInt(T(3))
                Mask = Bytes(T(4))
                Data = Bytes(T(5))
                Dim W = F("write").Split(":"c)
                OpSpecId = CUShort(W(0))
                WriteBank = W(1)
                WordPointer = CInt(W(2))
                WriteData = Words(W(3))
            End Sub

            ''' <summary>
            ''' Whether the tag's TID bits from Pointer on equal Data wherever Mask has a 1 (or, with Match off, don't).
            ''' </summary>
            Public Function Targets(T As Tag) As Boolean
                Dim Same = True
                For I = 0 To MaskBits - 1
                    If BitOf(Mask, I) = 1 Then
                        Dim N = Pointer + I
                        If N >= T.Tid.Length * 16 OrElse ((T.Tid(N \ 16) >> (15 - N Mod 16)) And 1) <> BitOf(Data, I) Then Same = False
                    End If
                Next
                Return Same = Match
            End Function

            Private Shared Function BitOf(Data As Byte(), I As Integer) As Integer
                Return (Data(I \ 8) >> (7 - I Mod 8)) And 1
            End Function
        End Class

        ''' <param name="Port">0 picks a free port; see Port.</param>
        Public Sub New(Port As Integer)
            mListener = New TcpListener(IPAddress.Loopback, Port)
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return DirectCast(mListener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        Public Sub Start()
            mListener.Start()
            Dim Acceptor As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
            Acceptor.Start()
        End Sub

        ''' <summary>
        ''' Stops listening and drops the client.
        ''' </summary>
        Public Sub [Stop]()
            mListener.Stop()
            SyncLock mLock
                If mClient IsNot Nothing Then mClient.Close()
            End SyncLock
        End Sub

        ''' <summary>
        ''' Puts a tag in the field, in place of one with the same TID.
        ''' </summary>
        Public Sub AddTag(TidHex As String, EpcHex As String)
            Dim NewTag As New Tag(TidHex, EpcHex)
            SyncLock mLock
                mTags.RemoveAll(Function(T) T.TidHex = NewTag.TidHex)
                mTags.Add(NewTag)
            End SyncLock
        End Sub

        Public Function RemoveTag(TidHex As String) As Boolean
            TidHex = Hex(Words(TidHex))
            SyncLock mLock
                Return mTags.RemoveAll(Function(T) T.TidHex = TidHex) > 0
            End SyncLock
        End Function

        ''' <summary>
        ''' A copy of the list of the tags in the field; the tags themselves are the live ones.
        ''' </summary>
        Public ReadOnly Property Tags As List(Of Tag)
            Get
                SyncLock mLock
                    Return mTags.ToList()
                End SyncLock
            End Get
        End Property

        Private Sub AcceptLoop()
            Do
                Dim Client As TcpClient
                Try
                    Client = mListener.AcceptTcpClient()
                Catch ex As Exception
                    Return ' stopped
                End Try
                Dim Writer As New StreamWriter(Client.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
                SyncLock mLock
                    If mClient IsNot Nothing Then
                        Send(Writer, "EVENT CONNECT Failed_A_Client_Initiated_Connection_Already_Exists")
                        Client.Close()
                        Log("connection refused: a client is connected")
                        Continue Do
                    End If
                    mClient = Client
                    mWriter = Writer
                    Send("EVENT CONNECT Success")
                End SyncLock
                Log("client connected")
                Dim Server As New Thread(Sub() Serve(Client)) With {.IsBackground = True}
                Server.Start()
            Loop
        End Sub

        Private Sub Serve(Client As TcpClient)
            Try
                Dim Input As New StreamReader(Client.GetStream())
                Do
                    Dim Line = Input.ReadLine()
                    If Line Is Nothing Then Exit Do
                    Dim Reply As String
                    SyncLock mLock
                        Try
                            Reply = Handle(Line.Split(" "c))
                        Catch ex As Exception
                            Reply = "ERR M_ParameterError " & ex.Message
                        End Try
                        Send(Reply)
                    End SyncLock
                    Log(Line & " -> " & If(Reply.StartsWith("OK"), "OK", Reply))
                Loop
            Catch ex As Exception
                ' The connection was closed.
            End Try
            SyncLock mLock
                Reset()
                mClient = Nothing
                mWriter = Nothing
            End SyncLock
            Client.Close()
            Log("client disconnected")
        End Sub

        ''' <summary>
        ''' Runs under mLock. Returns the reply line.
        ''' </summary>
        Private Function Handle(Args As String()) As String
            Dim F = Args.Where(Function(A) A.Contains("=")).ToDictionary(Function(A) A.Split("="c)(0), Function(A) A.Substring(A.IndexOf("="c) + 1))
            Select Case Args(0)
                Case "RESET"
                    Reset()
                Case "GET_SUPPORTED_VERSION"
                    Return "OK current=1 supported=2"
                Case "IMPINJ_ENABLE_EXTENSIONS"
                    mExtensions = True
                Case "GET_READER_CAPABILITIES"
                    Return String.Format("OK antennas=4 mfr=25882 model=2001002 firmware=1.0.0 tx={0} rx={1}",
                                         String.Join(",", Enumerable.Range(1, TX_LEVELS).Select(Function(I) I & ":" & (975 + 25 * I))),
                                         String.Join(",", Enumerable.Range(1, RX_LEVELS).Select(Function(I) I & ":" & (I - 81)))) &
                           If(mExtensions, " serial=" & SerialNumber, "")
                Case "GET_READER_CONFIG"
                    If Args(1) <> "Identification" Then Return "ERR M_FieldError only Identification is kept"
                    Return "OK mac=" & MacAddress
                Case "SET_READER_CONFIG"
                    ' The tx, rx and gpo values are only range-checked here and then dropped, so
                    ' they change neither reads nor reports, while the reader applies its transmit
                    ' power, receive sensitivity and GPO settings.
                    If F.ContainsKey("tx") AndAlso Not (CInt(F("tx")) >= 1 AndAlso CInt(F("tx")) <= TX_LEVELS) Then Return "ERR M_FieldError no transmit power index " & F("tx")
                    If F.ContainsKey("rx") AndAlso Not (CInt(F("rx")) >= 1 AndAlso CInt(F("rx")) <= RX_LEVELS) Then Return "ERR M_FieldError no receive sensitivity index " & F("rx")
                    If F.ContainsKey("gpo") AndAlso F("gpo").Split(","c).Any(Function(G) CInt(G.Split(":"c)(0)) < 1 OrElse CInt(G.Split(":"c)(0)) > 4) Then Return "ERR M_FieldError GPO ports are 1 to 4"
                    If F("reset") = "1" Then Reset()
                Case "ENABLE_EVENTS_AND_REPORTS"
                    ' Nothing is held back: reports and events always go out at once.
                Case "ADD_ROSPEC"
                    Dim Spec As New ROSpec(F)
                    If Spec.Id = 0 OrElse mROSpecs.Any(Function(S) S.Id = Spec.Id) Then Return "ERR M_FieldError ROSpec id 0 or in use: " & Spec.Id
                    If F("ant").Split(","c).Any(Function(A) A <> "" AndAlso CInt(A) > 4) Then Return "ERR M_FieldError antennas are 1 to 4"
                    mROSpecs.Add(Spec)
                ' STOP_ROSPEC and DISABLE_ACCESSSPEC have no case of their own, so they fall to
                ' Case Else and get M_UnsupportedMessage, though LLRP defines both messages; a
                ' running ROSpec here ends only when its Duration passes or on a disable, delete
                ' or reset.
                Case "ENABLE_ROSPEC", "START_ROSPEC", "DISABLE_ROSPEC", "DELETE_ROSPEC"
                    Dim Id = CUInt(Args(1))
                    Dim Specs = mROSpecs.Where(Function(S) Id = 0 OrElse S.Id = Id).ToList()
                    If Id <> 0 AndAlso Specs.Count = 0 Then Return "ERR M_FieldError no ROSpec " & Id
                    For Each Spec In Specs
                        Select Case Args(0)
                            Case "ENABLE_ROSPEC"
                                If Spec.State = ROSpecState.Disabled Then
                                    Spec.State = ROSpecState.Inactive
                                    If Spec.Immediate Then Activate(Spec)
                                End If
                            Case "START_ROSPEC"
                                If Spec.State <> ROSpecState.Inactive Then Return "ERR M_FieldError ROSpec " & Spec.Id & " is " & Spec.State.ToString()
                                Activate(Spec)
                            Case "DISABLE_ROSPEC"
                                Spec.Halt.Set()
                                Spec.State = ROSpecState.Disabled
                            Case "DELETE_ROSPEC"
                                Spec.Halt.Set()
                                mROSpecs.Remove(Spec)
                        End Select
                    Next
                Case "ADD_ACCESSSPEC"
                    Dim Spec As New AccessSpec(F)
                    If Spec.Id = 0 OrElse mAccessSpecs.Any(Function(S) S.Id = Spec.Id) Then Return "ERR M_FieldError AccessSpec id 0 or in use: " & Spec.Id
                    If Spec.TargetBank <> "TID" OrElse Spec.Mask.Length * 8 < Spec.MaskBits OrElse Spec.Data.Length * 8 < Spec.MaskBits Then Return "ERR M_FieldError the target must be TID bits, with mask and data of them"
                    If Spec.WriteBank <> "EPC" OrElse Spec.WordPointer < 1 Then Return "ERR M_FieldError writes go to the EPC bank from word 1 on"
                    mAccessSpecs.Add(Spec)
                Case "ENABLE_ACCESSSPEC", "DELETE_ACCESSSPEC"
                    Dim Id = CUInt(Args(1))
                    Dim Specs = mAccessSpecs.Where(Function(S) Id = 0 OrElse S.Id = Id).ToList()
                    If Id <> 0 AndAlso Specs.Count = 0 Then Return "ERR M_FieldError no AccessSpec " & Id
                    For Each Spec In Specs
                        If Args(0) = "ENABLE_ACCESSSPEC" Then Spec.Enabled = True Else mAccessSpecs.Remove(Spec)
                    Next
                Case Else
                    Return "ERROR_MESSAGE M_UnsupportedMessage " & Args(0)
            End Select
            Return "OK"
        End Function

        Private Sub Reset()
            For Each Spec In mROSpecs
                Spec.Halt.Set()
            Next
            mROSpecs.Clear()
            mAccessSpecs.Clear()
        End Sub

        Private Sub Activate(Spec As ROSpec)
            Spec.State = ROSpecState.Active
            Dim Halt As New ManualResetEvent(False)
            Spec.Halt = Halt
            Dim Runner As New Thread(Sub() Run(Spec, Halt)) With {.IsBackground = True}
            Runner.Start()
        End Sub

        ''' <summary>
        ''' Runs the AISpec in rounds until the ROSpec is halted (disabled, deleted, reset) or its Duration passes.
        ''' Each round sees every tag in the field once, at its start. Tag entries are reported as soon as N are held
        ''' (N = 0: no limit), else at the end of the round (End_Of_AISpec) or of the ROSpec; a halt drops the
        ''' entries held.
        ''' </summary>
        Private Sub Run(Spec As ROSpec, Halt As ManualResetEvent)
            Dim Clock = Stopwatch.StartNew()
            Dim Held As New List(Of String)
            Do
                Dim RoundEnd = If(Spec.Round > 0, Clock.ElapsedMilliseconds + Spec.Round, Long.MaxValue)
                SyncLock mLock
                    If Halt.WaitOne(0) Then Return
                    For Each T In mTags
                        Held.Add(Inventory(Spec, T))
                        If Spec.N > 0 AndAlso Held.Count >= Spec.N Then Report(Held)
                    Next
                End SyncLock
                If Spec.Duration > 0 Then RoundEnd = Math.Min(RoundEnd, Spec.Duration)
                If Halt.WaitOne(If(RoundEnd = Long.MaxValue, Timeout.Infinite, CInt(Math.Max(0, RoundEnd - Clock.ElapsedMilliseconds)))) Then Return
                If Spec.Duration > 0 AndAlso Clock.ElapsedMilliseconds >= Spec.Duration Then Exit Do
                If Spec.OnEndOfAISpec Then
                    SyncLock mLock
                        Report(Held)
                    End SyncLock
                End If
            Loop
            SyncLock mLock
                Report(Held)
                If Spec.Halt Is Halt AndAlso Not Halt.WaitOne(0) Then Spec.State = ROSpecState.Inactive
            End SyncLock
            Log("ROSpec " & Spec.Id & " ended")
        End Sub

        ''' <summary>
        ''' Runs under mLock: the tag's report entry, after the first enabled AccessSpec that targets it is carried out.
        ''' </summary>
        Private Function Inventory(Spec As ROSpec, T As Tag) As String
            Dim Entry = String.Format("ant={0},rssi={1},pc={2:X4},epc={3}", Spec.Antenna, T.Rssi, T.PC, T.EpcHex)
            If Spec.Tid Then Entry &= ",tid=" & T.TidHex
            Dim Access = mAccessSpecs.FirstOrDefault(Function(A) A.Enabled AndAlso (A.ROSpecId = 0 OrElse A.ROSpecId = Spec.Id) AndAlso
                                                         (A.Antenna = 0 OrElse A.Antenna = Spec.Antenna) AndAlso A.Targets(T))
            If Access Is Nothing Then Return Entry & ",spec=0"
            Entry &= String.Format(",write={0}:{1},spec={2}", Access.OpSpecId, Write(T, Access), Access.Id)
            Access.Done += 1
            If Access.Done = Access.Count Then
                mAccessSpecs.Remove(Access)
                Log("AccessSpec " & Access.Id & " done and deleted")
            End If
            Return Entry
        End Function

        ''' <summary>
        ''' Writes into the tag's EPC bank from the word pointer (word 1 is the PC word, so its length bits then set the
        ''' EPC length). The bank holds words 1 to 32. Returns "result:words written".
        ''' </summary>
        Private Function Write(T As Tag, Access As AccessSpec) As String
            Dim First = Access.WordPointer - 1
            ' Every tag here gets the same 32-word limit on its EPC bank, and the write goes ahead
            ' with no check of memory locks or access passwords, whereas the memory size and lock
            ' state of real tags differ from tag to tag.
            If First + Access.WriteData.Length > 32 Then Return "Tag_Memory_Overrun_Error:0"
            Do While T.Bank.Count < First + Access.WriteData.Length
                T.Bank.Add(0)
            Loop
            For I = 0 To Access.WriteData.Length - 1
                T.Bank(First + I) = Access.WriteData(I)
            Next
            Log("written: " & T.ToString())
            Return "Success:" & Access.WriteData.Length
        End Function

        Private Sub Report(Held As List(Of String))
            If Held.Count = 0 Then Return
            Send("REPORT " & String.Join(" ", Held))
            Held.Clear()
        End Sub

        ''' <summary>
        ''' Runs under mLock.
        ''' </summary>
        Private Sub Send(Line As String)
            If mWriter IsNot Nothing Then Send(mWriter, Line)
        End Sub

        Private Shared Sub Send(Writer As StreamWriter, Line As String)
            Try
                Writer.WriteLine(Line)
            Catch ex As Exception
                ' The client is gone; Serve sees it.
            End Try
        End Sub

        Private Shared Sub Log(Text As String)
            Console.WriteLine(Now.ToString("HH:mm:ss.fff") & " " & Text)
        End Sub

        Friend Shared Function Words(Hex As String) As UShort()
            If Hex.Length Mod 4 <> 0 Then Throw New FormatException("Hex of whole 16-bit words expected: " & Hex)
            Return Enumerable.Range(0, Hex.Length \ 4).Select(Function(I) Convert.ToUInt16(Hex.Substring(I * 4, 4), 16)).ToArray()
        End Function

        Private Shared Function Bytes(Hex As String) As Byte()
            Return Enumerable.Range(0, Hex.Length \ 2).Select(Function(I) Convert.ToByte(Hex.Substring(I * 2, 2), 16)).ToArray()
        End Function

        Friend Shared Function Hex(Data As UShort()) As String
            Return String.Concat(Data.Select(Function(W) W.ToString("X4")))
        End Function
    End Class

End Namespace
