' Stand-in for the maker's LLRP library (RenleTro.RFID.EPCglobal.LLRP): the reader connection, only the members LLRPControl calls.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net.Sockets
Imports RenleTro.RFID.Impinj.LLRP

Namespace RenleTro.RFID.EPCglobal.LLRP

    ''' <summary>
    ''' A connection to a reader over TCP (port 5084 unless the address ends in ":port"), in the line protocol of
    ''' stubs/ReaderStandIn: each request line gets one reply line, "OK key=value ...", "ERR code text" or
    ''' "ERROR_MESSAGE code text"; "REPORT ..." and "EVENT ..." lines come at any time and are raised as events on
    ''' the connection's own receive thread. A request without a reply within 3 s drops the connection.
    ''' </summary>
    Public Class LLRPComm
        Private Const TIMEOUT_MS As Integer = 3000

        Private mClient As TcpClient
        Private mWriter As StreamWriter
        Private mReplies As BlockingCollection(Of String)
        Private mConnected As Boolean

        Public Event OnRoAccessReportReceived(sender As LLRPComm, report As RO_ACCESS_REPORT)
        Public Event OnReaderEventNotification(sender As LLRPComm, data As ReaderEventNotificationData)
        ''' <summary>
        ''' Not raised: no keep-alive is configured, so the reader sends none.
        ''' </summary>
        Public Event OnKeepAlive(sender As LLRPComm)

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return mConnected
            End Get
        End Property

        ''' <summary>
        ''' Connects and waits for the reader's ConnectionAttemptEvent; connected only if its status is Success.
        ''' </summary>
        Public Sub ConnectAndWait(Address As String)
            Disconnect()
            Try
                Dim Host = Address, Port = 5084
                Dim Colon = Address.LastIndexOf(":"c)
                If Colon > 0 Then
                    Host = Address.Substring(0, Colon)
                    Port = CInt(Address.Substring(Colon + 1))
                End If
                mClient = New TcpClient()
                If mClient.ConnectAsync(Host, Port).Wait(TIMEOUT_MS) Then
                    mWriter = New StreamWriter(mClient.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
                    Dim Replies As New BlockingCollection(Of String)
                    Dim Reader As New StreamReader(mClient.GetStream())
                    mReplies = Replies
                    Dim Receiver As New System.Threading.Thread(Sub() ReceiveLoop(Reader, Replies)) With {.IsBackground = True}
                    Receiver.Start()
                    Dim Status As String = Nothing
                    mConnected = Replies.TryTake(Status, TIMEOUT_MS) AndAlso Status = "CONNECT Success"
                End If
            Catch ex As Exception
                ' Refused, unknown host or bad port: not connected.
            End Try
            If Not mConnected Then Disconnect()
        End Sub

        Public Sub Disconnect()
            mConnected = False
            If mClient IsNot Nothing Then mClient.Close()
            mClient = Nothing
        End Sub

        Public Function ResetToFactoryDefaults() As Boolean
            Return Ok("RESET")
        End Function

        Public Function EnableEventsAndReports() As Boolean
            Return Ok("ENABLE_EVENTS_AND_REPORTS")
        End Function

        Public Function AddROSpec(Spec As ROSpec) As Boolean
            Return Ok(EncodeROSpec(Spec))
        End Function

        Public Function EnableROSpec(ROSpecID As UInteger) As Boolean
            Return Ok("ENABLE_ROSPEC " & ROSpecID)
        End Function

        Public Function StartROSpec(ROSpecID As UInteger) As Boolean
            Return Ok("START_ROSPEC " & ROSpecID)
        End Function

        Public Function DisableROSpec(ROSpecID As UInteger) As Boolean
            Return Ok("DISABLE_ROSPEC " & ROSpecID)
        End Function

        ''' <param name="ROSpecID">0 deletes all.</param>
        Public Function DeleteROSpec(ROSpecID As UInteger) As Boolean
            Return Ok("DELETE_ROSPEC " & ROSpecID)
        End Function

        Public Function AddAccessSpec(Spec As AccessSpec) As Boolean
            Return Ok(EncodeAccessSpec(Spec))
        End Function

        Public Function EnableAccessSpec(AccessSpecID As UInteger) As Boolean
            Return Ok("ENABLE_ACCESSSPEC " & AccessSpecID)
        End Function

        ''' <param name="AccessSpecID">0 deletes all.</param>
        Public Function DeleteAccessSpec(AccessSpecID As UInteger) As Boolean
            Return Ok("DELETE_ACCESSSPEC " & AccessSpecID)
        End Function

        Public Function GetSupportedVersion(ByRef CurrentVersion As UShort, ByRef SupportedVersion As UShort) As Boolean
            Dim F = OkFields("GET_SUPPORTED_VERSION")
            If F Is Nothing Then Return False
            CurrentVersion = CUShort(F("current"))
            SupportedVersion = CUShort(F("supported"))
            Return True
        End Function

        ''' <summary>
        ''' Gives the reader's Identification (its MAC address); the antenna and port arguments select nothing there.
        ''' </summary>
        Public Function GetReaderConfig(RequestedData As GetReaderConfigRequestedData, ByRef Parameters As List(Of Parameter),
                                        AntennaID As UShort, GPIPortNum As UShort, GPOPortNum As UShort) As Boolean
            Dim F = OkFields("GET_READER_CONFIG " & RequestedData.ToString())
            If F Is Nothing Then Return False
            Dim Id As New Identification With {.IDType = IdentificationType.MACAddress}
            Id.ReaderID.AddRange(Bytes(F("mac")))
            Parameters = New List(Of Parameter) From {Id}
            Return True
        End Function

        ''' <summary>
        ''' Gives GeneralDeviceCapabilities (with the receive sensitivity table), RegulatoryCapabilities (with the
        ''' transmit power table in its UHFBandCapabilities) and, once the Impinj extensions are enabled, the
        ''' ImpinjDetailedVersion.
        ''' </summary>
        Public Function GetReaderCapabilities(RequestedData As GetReaderCapabilitiesRequestedData, ByRef Parameters As List(Of Parameter)) As Boolean
            Dim F = OkFields("GET_READER_CAPABILITIES " & RequestedData.ToString())
            If F Is Nothing Then Return False
            Dim General As New GeneralDeviceCapabilities With {.MaxNumberOfAntennaSupported = CUShort(F("antennas")),
                .DeviceManufacturerName = CUInt(F("mfr")), .ModelName = CUInt(F("model")), .ReaderFirmwareVersion = F("firmware")}
            For Each E In Entries(F("rx"))
                General.SubParameters.Add(New ReceiveSensitivityTableEntry With {.Index = E.Key, .ReceiveSensitivityValue = E.Value})
            Next
            Dim Band As New UHFBandCapabilities
            For Each E In Entries(F("tx"))
                Band.SubParameters.Add(New TransmitPowerLevelTableEntry With {.Index = E.Key, .TransmitPowerValue = E.Value})
            Next
            Dim Regulatory As New RegulatoryCapabilities
            Regulatory.SubParameters.Add(Band)
            Parameters = New List(Of Parameter) From {General, Regulatory}
            If F.ContainsKey("serial") Then
                Parameters.Add(If(ParameterFactory.Registered, New ImpinjDetailedVersion(F("serial")), New CustomParameter(29)))
            End If
            Return True
        End Function

        ''' <summary>
        ''' Sends a SET_READER_CONFIG or IMPINJ_ENABLE_EXTENSIONS. Result is its response, with the reader's status;
        ''' ErrMsg is set instead when the reader answers with an ERROR_MESSAGE. Both stay Nothing without an answer.
        ''' </summary>
        Public Sub SendMessage(Msg As Message, ByRef Result As Message, Optional ByRef ErrMsg As ERROR_MESSAGE = Nothing)
            Result = Nothing
            ErrMsg = Nothing
            Dim Config = TryCast(Msg, SET_READER_CONFIG)
            ' Any message that is not a SET_READER_CONFIG goes out as IMPINJ_ENABLE_EXTENSIONS,
            ' whatever its type, and no MessageID is sent, whereas an LLRP connection sends the
            ' message it is given.
            Dim Reply = Request(If(Config Is Nothing, "IMPINJ_ENABLE_EXTENSIONS", EncodeConfig(Config)))
            If Reply Is Nothing Then Return
            Dim Parts = Reply.Split(New Char() {" "c}, 3)
            Dim Status As New LLRPStatus
            If Parts(0) <> "OK" Then
                Status.StatusCode = [Enum].Parse(GetType(StatusCode), Parts(1))
                If Parts.Length > 2 Then Status.ErrorDescription = Parts(2)
            End If
            If Parts(0) = "ERROR_MESSAGE" Then
                ErrMsg = New ERROR_MESSAGE With {.LLRPStatus = Status}
            ElseIf Config IsNot Nothing Then
                Result = New SET_READER_CONFIG_RESPONSE With {.LLRPStatus = Status}
            ElseIf MessageFactory.Registered Then
                Result = New IMPINJ_ENABLE_EXTENSIONS_RESPONSE With {.LLRPStatus = Status}
            End If
        End Sub

#Region "Line protocol"
        Private Function Request(Line As String) As String
            SyncLock Me
                Dim Reply As String = Nothing
                Try
                    If mConnected Then
                        mWriter.WriteLine(Line)
                        If Not mReplies.TryTake(Reply, TIMEOUT_MS) Then Disconnect()
                    End If
                Catch ex As Exception
                    Disconnect()
                End Try
                Return Reply
            End SyncLock
        End Function

        Private Function Ok(Line As String) As Boolean
            Dim Reply = Request(Line)
            Return Reply IsNot Nothing AndAlso Reply.StartsWith("OK")
        End Function

        ''' <returns>The key=value fields of an OK reply, or Nothing for any other reply or none.</returns>
        Private Function OkFields(Line As String) As Dictionary(Of String, String)
            Dim Reply = Request(Line)
            Return If(Reply IsNot Nothing AndAlso Reply.StartsWith("OK"), Fields(Reply, " "c), Nothing)
        End Function

        Private Sub ReceiveLoop(Reader As StreamReader, Replies As BlockingCollection(Of String))
            Try
                Do
                    Dim Line = Reader.ReadLine()
                    If Line Is Nothing Then Exit Do
                    If Line.StartsWith("REPORT ") Then
                        RaiseEvent OnRoAccessReportReceived(Me, DecodeReport(Line))
                    ElseIf Line.StartsWith("EVENT CONNECT ") Then
                        Dim Data As New ReaderEventNotificationData
                        ' Of the reader event notifications, only the connection attempt is
                        ' decoded here, so ROSpec, AISpec, antenna and connection-close events are
                        ' never raised.
                        Data.SubParameters.Add(New ConnectionAttemptEvent([Enum].Parse(GetType(ConnectionAttemptStatusType), Line.Substring(14))))
                        RaiseEvent OnReaderEventNotification(Me, Data)
                        Replies.Add(Line.Substring(6))
                    Else
                        Replies.Add(Line)
                    End If
                Loop
            Catch ex As Exception
                ' The connection was closed.
            End Try
            Replies.CompleteAdding()
            If Replies Is mReplies Then mConnected = False
        End Sub

        ''' <summary>
        ''' ADD_ROSPEC id= start=(Null|Immediate) stop=(Null|Duration):ms ai=AISpec duration ms (0: none)
        ''' ant=antenna ids report=trigger:N tid=serialized TID 1/0
        ''' </summary>
        Private Shared Function EncodeROSpec(Spec As ROSpec) As String
            Dim Bounds = Spec.Find(Of ROBoundarySpec)()
            ' Only the first AISpec is encoded, so any further AISpecs in an LLRP ROSpec are
            ' dropped, and its InventoryParameterSpec settings are not sent.
            Dim AI = Spec.Find(Of AISpec)()
            Dim AIStop = AI.Find(Of AISpecStopTrigger)()
            Dim Report = Spec.Find(Of ROReportSpec)()
            Dim Impinj = Report.Find(Of ImpinjTagReportContentSelector)()
            Dim TID = If(Impinj Is Nothing, Nothing, Impinj.Find(Of ImpinjEnableSerializedTID)())
            Return String.Format("ADD_ROSPEC id={0} start={1} stop={2}:{3} ai={4} ant={5} report={6}:{7} tid={8}",
                                 Spec.ROSpecID, Bounds.ROSpecStartTrigger.TriggerType, Bounds.ROSpecStopTrigger.TriggerType,
                                 Bounds.ROSpecStopTrigger.DurationTriggerValue,
                                 If(AIStop.TriggerType = AISpecStopTriggerType.Duration, AIStop.DurationTrigger, 0UI),
                                 String.Join(",", AI.AntennaIDs), Report.ROReportTrigger, Report.N,
                                 If(TID IsNot Nothing AndAlso TID.SerializedTIDMode = ImpinjSerializedTIDMode.Enabled, 1, 0))
        End Function

        ''' <summary>
        ''' ADD_ACCESSSPEC id= rospec= ant= count=operations before it is deleted (0: no limit)
        ''' target=bank:match 1/0:bit pointer:mask bits:mask hex:data hex write=opspec id:bank:word pointer:data hex
        ''' </summary>
        Private Shared Function EncodeAccessSpec(Spec As AccessSpec) As String
            Dim StopTrigger = Spec.Find(Of AccessSpecStopTrigger)()
            Dim Command = Spec.Find(Of AccessCommand)()
            Dim Target = Command.Find(Of C1G2TagSpec)().Find(Of C1G2TargetTag)()
            ' Only the first C1G2TargetTag and the first C1G2Write of the AccessCommand are sent.
            ' Any other OpSpec, such as a C1G2Read, is dropped, though LLRP allows several OpSpecs
            ' per AccessSpec.
            Dim Write = Command.Find(Of C1G2Write)()
            Return String.Format("ADD_ACCESSSPEC id={0} rospec={1} ant={2} count={3} target={4}:{5}:{6}:{7}:{8}:{9} write={10}:{11}:{12}:{13}",
                                 Spec.AccessSpecID, Spec.ROSpecID, Spec.AntennaID,
                                 If(StopTrigger.AccessSpecStopTrigger = AccessSpecStopTriggerType.Operation_Count, StopTrigger.OperationCountValue, 0US),
                                 Target.MB, If(Target.Match, 1, 0), Target.Pointer, Target.MaskBitCount, HexOf(Target.TagMask), HexOf(Target.TagData),
                                 Write.OpSpecID, Write.MB, Write.WordPointer, String.Concat(Write.WriteData.Select(Function(W) W.ToString("X4"))))
        End Function

        ''' <summary>
        ''' SET_READER_CONFIG reset=1/0 [tx=power index rx=sensitivity index] [gpo=port:1/0,...]
        ''' </summary>
        Private Shared Function EncodeConfig(Msg As SET_READER_CONFIG) As String
            Dim Line = "SET_READER_CONFIG reset=" & If(Msg.ResetToFactoryDefault, 1, 0)
            ' Only the first AntennaConfiguration, with its first transmitter and receiver, is
            ' encoded, and no antenna ID goes with it. One power index and one sensitivity index
            ' therefore apply to the whole reader, not to each antenna as in LLRP.
            Dim Antenna = Msg.SubParameters.OfType(Of AntennaConfiguration)().FirstOrDefault()
            If Antenna IsNot Nothing Then
                Line &= String.Format(" tx={0} rx={1}", Antenna.RFTransmitter(0).TransmitPower, Antenna.RFReceiver(0).ReceiverSensitivity)
            End If
            Dim GPOs = Msg.SubParameters.OfType(Of GPOWriteData)().Select(Function(G) G.GPOPortNumber & ":" & If(G.GPOData, 1, 0))
            If GPOs.Any() Then Line &= " gpo=" & String.Join(",", GPOs)
            Return Line
        End Function

        ''' <summary>
        ''' REPORT, then one entry per tag: ant=,rssi=,pc=hex,epc=hex[,tid=hex][,write=opspec id:result:words][,spec=]
        ''' </summary>
        Private Shared Function DecodeReport(Line As String) As RO_ACCESS_REPORT
            Dim Report As New RO_ACCESS_REPORT
            For Each Entry In Line.Split(" "c).Skip(1)
                Dim Tag As New TagReportData
                For Each F In Fields(Entry, ","c)
                    Dim Value = F.Value
                    Select Case F.Key
                        Case "ant"
                            Tag.SubParameters.Add(New AntennaID(CUShort(Value)))
                        Case "rssi"
                            Tag.SubParameters.Add(New PeakRSSI(CSByte(Value)))
                        Case "pc"
                            Tag.SubParameters.Add(New C1G2PC(Convert.ToUInt16(Value, 16)))
                        Case "epc"
                            Dim EPC = Words(Value)
                            If EPC.Length = 6 Then
                                Tag.SubParameters.Add(New EPC96(EPC))
                            Else
                                Tag.SubParameters.Add(New EPCData(EPC))
                            End If
                        Case "tid"
                            Tag.SubParameters.Add(If(ParameterFactory.Registered, New ImpinjSerializedTID(Words(Value).ToList()), New CustomParameter(55)))
                        Case "write"
                            Dim W = Value.Split(":"c)
                            Tag.SubParameters.Add(New C1G2WriteOpSpecResult([Enum].Parse(GetType(C1G2WriteResultType), W(1)), CUShort(W(0)), CUShort(W(2))))
                        Case "spec"
                            Tag.SubParameters.Add(New AccessSpecID(CUInt(Value)))
                    End Select
                Next
                Report.TagReportData.Add(Tag)
            Next
            Return Report
        End Function

        Private Shared Function Fields(Text As String, Separator As Char) As Dictionary(Of String, String)
            Dim Result As New Dictionary(Of String, String)
            For Each Part In Text.Split(Separator)
                Dim Eq = Part.IndexOf("="c)
                If Eq > 0 Then Result(Part.Substring(0, Eq)) = Part.Substring(Eq + 1)
            Next
            Return Result
        End Function

        ''' <returns>The pairs of "index:value,index:value,..."</returns>
        Private Shared Function Entries(Text As String) As IEnumerable(Of KeyValuePair(Of UShort, Short))
            Return Text.Split(","c).Select(Function(P) New KeyValuePair(Of UShort, Short)(CUShort(P.Split(":"c)(0)), CShort(P.Split(":"c)(1))))
        End Function

        Private Shared Function Words(Hex As String) As UShort()
            Return Enumerable.Range(0, Hex.Length \ 4).Select(Function(I) Convert.ToUInt16(Hex.Substring(I * 4, 4), 16)).ToArray()
        End Function

        Private Shared Function Bytes(Hex As String) As Byte()
            Return Enumerable.Range(0, Hex.Length \ 2).Select(Function(I) Convert.ToByte(Hex.Substring(I * 2, 2), 16)).ToArray()
        End Function

        Private Shared Function HexOf(Data As Byte()) As String
            Return BitConverter.ToString(Data).Replace("-", "")
        End Function
#End Region

    End Class

End Namespace
