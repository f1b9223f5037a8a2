' Stand-in for the maker's LLRP library (RenleTro.RFID.EPCglobal.LLRP): the parameters, messages and enums LLRPControl uses.
' Settings the stand-in reader does not model (RF mode, session, search mode, GPI/GPO setup, report content flags,
' optimized reads) are taken by the constructors and not sent; LLRPComm sends what the reader acts on.
Namespace RenleTro.RFID.EPCglobal.LLRP

    ''' <summary>
    ''' Parameter type numbers as in the LLRP standard. Parameters that LLRPControl never tests by type have Type 0.
    ''' </summary>
    Public Enum ParameterType
        AntennaID = 1
        FirstSeenTimestampUTC = 2
        FirstSeenTimestampUptime = 3
        LastSeenTimestampUTC = 4
        LastSeenTimestampUptime = 5
        PeakRSSI = 6
        ChannelIndex = 7
        TagSeenCount = 8
        ROSpecID = 9
        InventoryParameterSpecID = 10
        C1G2CRC = 11
        C1G2PC = 12
        EPC_96 = 13
        SpecIndex = 14
        ClientRequestOpSpecResult = 15
        AccessSpecID = 16
        GeneralDeviceCapabilities = 137
        ReceiveSensitivityTableEntry = 139
        RegulatoryCapabilities = 143
        UHFBandCapabilities = 144
        TransmitPowerLevelTableEntry = 145
        Identification = 218
        EPCData = 241
        ROSpecEvent = 249
        AISpecEvent = 254
        AntennaEvent = 255
        ConnectionAttemptEvent = 256
        ConnectionCloseEvent = 257
        C1G2ReadOpSpecResult = 349
        C1G2WriteOpSpecResult = 350
        C1G2KillOpSpecResult = 351
        Custom = 1023
    End Enum

    Public Enum StatusCode
        M_Success = 0
        M_ParameterError = 100
        M_FieldError = 101
        M_UnsupportedMessage = 109
    End Enum

    Public Enum GetReaderConfigRequestedData
        Identification = 1
    End Enum

    Public Enum GetReaderCapabilitiesRequestedData
        All = 0
    End Enum

    Public Enum IdentificationType
        MACAddress = 0
        EPC = 1
    End Enum

    Public Enum NotificationEventType
        GPI_Event
        ROSpec_Event
        Report_Buffer_Fill_Warning
        Reader_Exception_Event
        RFSurvey_Event
        AISpec_Event
        Antenna_Event
        Connection_Attempt_Event
        Connection_Close_Event
    End Enum

    Public Enum GPIPortState
        Low
    End Enum

    Public Enum AirProtocols
        EPCGlobalClass1Gen2 = 1
    End Enum

    Public Enum ROSpecState
        Disabled
    End Enum

    Public Enum ROSpecStartTriggerType
        Null
        Immediate
    End Enum

    Public Enum ROSpecStopTriggerType
        Null
        Duration
    End Enum

    Public Enum AISpecStopTriggerType
        Null
        Duration
    End Enum

    Public Enum ROReportTriggerType
        Upon_N_Tags_Or_End_Of_AISpec = 1
        Upon_N_Tags_Or_End_Of_ROSpec
    End Enum

    Public Enum C1G2MemoryBank
        EPC = 1
        TID = 2
    End Enum

    Public Enum AccessSpecState
        Disabled
    End Enum

    Public Enum AccessSpecStopTriggerType
        Null
        Operation_Count
    End Enum

    Public Enum AccessReportTriggerType
        End_Of_AccessSpec = 1
    End Enum

    Public Enum C1G2ReadResultType
        Success
    End Enum

    Public Enum C1G2WriteResultType
        Success = 0
        Tag_Memory_Overrun_Error = 1
    End Enum

    Public Enum ROSpecEventType
        End_Of_ROSpec = 1
    End Enum

    Public Enum AISpecEventType
        End_Of_AISpec
    End Enum

    Public Enum AntennaEventType
        Antenna_Disconnected
        Antenna_Connected
    End Enum

    Public Enum ConnectionAttemptStatusType
        Success = 0
        Failed_A_Client_Initiated_Connection_Already_Exists = 2
    End Enum

#Region "Parameters"
    Public Class Parameter
        Public ReadOnly Type As ParameterType
        Public ReadOnly SubParameters As New List(Of Parameter)

        Public Sub New(Optional Type As ParameterType = 0)
            Me.Type = Type
        End Sub

        Friend Function Find(Of T As Parameter)() As T
            Return SubParameters.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    Public Class CustomParameter
        Inherits Parameter
        Public ReadOnly ParameterSubtype As UInteger

        Public Sub New(Subtype As UInteger)
            MyBase.New(ParameterType.Custom)
            ParameterSubtype = Subtype
        End Sub
    End Class

    Public Class Identification
        Inherits Parameter
        Public IDType As IdentificationType
        Public ReaderID As New List(Of Byte)

        Public Sub New()
            MyBase.New(ParameterType.Identification)
        End Sub
    End Class

    Public Class GeneralDeviceCapabilities
        Inherits Parameter
        Public MaxNumberOfAntennaSupported As UShort
        Public DeviceManufacturerName As UInteger
        Public ModelName As UInteger
        Public ReaderFirmwareVersion As String

        Public Sub New()
            MyBase.New(ParameterType.GeneralDeviceCapabilities)
        End Sub
    End Class

    ''' <summary>
    ''' ReceiveSensitivityValue is in dBm here (-80 = -80 dBm).
    ''' </summary>
    Public Class ReceiveSensitivityTableEntry
        Inherits Parameter
        Public Index As UShort
        Public ReceiveSensitivityValue As Short

        Public Sub New()
            MyBase.New(ParameterType.ReceiveSensitivityTableEntry)
        End Sub
    End Class

    Public Class RegulatoryCapabilities
        Inherits Parameter

        Public Sub New()
            MyBase.New(ParameterType.RegulatoryCapabilities)
        End Sub
    End Class

    Public Class UHFBandCapabilities
        Inherits Parameter

        Public Sub New()
            MyBase.New(ParameterType.UHFBandCapabilities)
        End Sub
    End Class

    ''' <summary>
    ''' TransmitPowerValue is in dBm*100, as in LLRP (3250 = 32.50 dBm).
    ''' </summary>
    Public Class TransmitPowerLevelTableEntry
        Inherits Parameter
        Public Index As UShort
        Public TransmitPowerValue As Short

        Public Sub New()
            MyBase.New(ParameterType.TransmitPowerLevelTableEntry)
        End Sub
    End Class

    Public Class ReaderEventNotificationSpec
        Inherits Parameter
        Public ReadOnly EventNotificationState As New List(Of EventNotificationState)
    End Class

    Public Class EventNotificationState
        Inherits Parameter

        ''' <summary>
        ''' Both arguments are dropped, so no event type is switched on or off. In LLRP, each
        ''' EventNotificationState sets reporting for one event type.
        ''' </summary>
        Public Sub New(EventType As NotificationEventType, NotificationState As Boolean)
        End Sub
    End Class

    Public Class AntennaConfiguration
        Inherits Parameter
        Public ReadOnly RFReceiver As New List(Of RFReceiver)
        Public ReadOnly RFTransmitter As New List(Of RFTransmitter)
        Public ReadOnly AirProtocolInventoryCommandSettings As New List(Of Parameter)

        ''' <summary>
        ''' AntennaID is not kept, so the configuration names no antenna and LLRPComm applies its
        ''' settings to the whole reader. In LLRP, an AntennaID of 0 means all antennas and any
        ''' other value means that one antenna.
        ''' </summary>
        Public Sub New(AntennaID As UShort)
        End Sub
    End Class

    Public Class RFReceiver
        Inherits Parameter
        Public ReceiverSensitivity As UShort

        Public Sub New(ReceiverSensitivity As UShort)
            Me.ReceiverSensitivity = ReceiverSensitivity
        End Sub
    End Class

    Public Class RFTransmitter
        Inherits Parameter
        Public TransmitPower As UShort

        ''' <summary>
        ''' HopTableID and ChannelIndex are dropped; only the TransmitPower table index is kept and
        ''' sent.
        ''' </summary>
        Public Sub New(HopTableID As UShort, ChannelIndex As UShort, TransmitPower As UShort)
            Me.TransmitPower = TransmitPower
        End Sub
    End Class

    Public Class C1G2InventoryCommand
        Inherits Parameter

        Public Sub New(TagInventoryStateAware As Boolean)
        End Sub
    End Class

    Public Class C1G2RFControl
        Inherits Parameter

        Public Sub New(ModeIndex As UShort, Tari As UShort)
        End Sub
    End Class

    Public Class C1G2SingulationControl
        Inherits Parameter

        Public Sub New(Session As Byte, TagPopulation As UShort, TagTransitTime As UInteger)
        End Sub
    End Class

    Public Class GPIPortCurrentState
        Inherits Parameter

        Public Sub New(GPIPortNum As UShort, Config As Boolean, State As GPIPortState)
        End Sub
    End Class

    Public Class GPOWriteData
        Inherits Parameter
        Public GPOPortNumber As UShort
        Public GPOData As Boolean

        Public Sub New(GPOPortNumber As UShort, GPOData As Boolean)
            Me.GPOPortNumber = GPOPortNumber
            Me.GPOData = GPOData
        End Sub
    End Class

    Public Class ROSpec
        Inherits Parameter
        Public ROSpecID As UInteger

        ''' <summary>
        ''' The reader adds every ROSpec disabled, so CurrentState is not sent; Priority is not modelled.
        ''' </summary>
        Public Sub New(ROSpecID As UInteger, Priority As Byte, CurrentState As ROSpecState)
            Me.ROSpecID = ROSpecID
        End Sub
    End Class

    Public Class ROBoundarySpec
        Inherits Parameter
        Public ROSpecStartTrigger As ROSpecStartTrigger
        Public ROSpecStopTrigger As ROSpecStopTrigger
    End Class

    Public Class ROSpecStartTrigger
        Inherits Parameter
        Public TriggerType As ROSpecStartTriggerType

        Public Sub New(TriggerType As ROSpecStartTriggerType)
            Me.TriggerType = TriggerType
        End Sub
    End Class

    Public Class ROSpecStopTrigger
        Inherits Parameter
        Public TriggerType As ROSpecStopTriggerType
        Public DurationTriggerValue As UInteger

        Public Sub New(TriggerType As ROSpecStopTriggerType, DurationTriggerValue As UInteger)
            Me.TriggerType = TriggerType
            Me.DurationTriggerValue = DurationTriggerValue
        End Sub
    End Class

    Public Class AISpec
        Inherits Parameter
        Public ReadOnly AntennaIDs As New List(Of UShort)
    End Class

    Public Class AISpecStopTrigger
        Inherits Parameter
        Public TriggerType As AISpecStopTriggerType
        Public DurationTrigger As UInteger

        Public Sub New(TriggerType As AISpecStopTriggerType, DurationTrigger As UInteger)
            Me.TriggerType = TriggerType
            Me.DurationTrigger = DurationTrigger
        End Sub
    End Class

    Public Class InventoryParameterSpec
        Inherits Parameter

        ''' <summary>
        ''' Neither the ID nor the protocol is kept, and reports decoded by LLRPComm carry no
        ''' InventoryParameterSpecID.
        ''' </summary>
        Public Sub New(InventoryParameterSpecID As UShort, ProtocolID As AirProtocols)
        End Sub
    End Class

    Public Class TagReportContentSelector
        Inherits Parameter
        Public EnableROSpecID, EnableSpecIndex, EnableInventoryParameterSpecID, EnableAntennaID, EnableChannelIndex,
               EnablePeakRSSI, EnableFirstSeenTimestamp, EnableLastSeenTimestamp, EnableTagSeenCount, EnableAccessSpecID As Boolean
    End Class

    Public Class C1G2EPCMemorySelector
        Inherits Parameter

        Public Sub New(EnableCRC As Boolean, EnablePCBits As Boolean)
        End Sub
    End Class

    Public Class C1G2Read
        Inherits Parameter

        ''' <summary>
        ''' None of the arguments are kept and LLRPComm encodes no read OpSpec, so a report here
        ''' never holds a C1G2ReadOpSpecResult.
        ''' </summary>
        Public Sub New(OpSpecID As UShort, AccessPassword As UInteger, MB As C1G2MemoryBank, WordPointer As UShort, WordCount As UShort)
        End Sub
    End Class

    Public Class ROReportSpec
        Inherits Parameter
        Public ROReportTrigger As ROReportTriggerType
        Public N As UShort

        Public Sub New(ROReportTrigger As ROReportTriggerType, N As UShort)
            Me.ROReportTrigger = ROReportTrigger
            Me.N = N
        End Sub
    End Class

    Public Class AccessSpec
        Inherits Parameter
        Public AccessSpecID As UInteger
        Public AntennaID As UShort
        Public ROSpecID As UInteger

        ''' <summary>
        ''' The reader adds every AccessSpec disabled, so CurrentState is not sent.
        ''' </summary>
        Public Sub New(AccessSpecID As UInteger, AntennaID As UShort, ProtocolID As AirProtocols, CurrentState As AccessSpecState, ROSpecID As UInteger)
            ' ProtocolID is neither kept nor sent.
            Me.AccessSpecID = AccessSpecID
            Me.AntennaID = AntennaID
            Me.ROSpecID = ROSpecID
        End Sub
    End Class

    Public Class AccessSpecStopTrigger
        Inherits Parameter
        Public AccessSpecStopTrigger As AccessSpecStopTriggerType
        Public OperationCountValue As UShort

        Public Sub New(AccessSpecStopTrigger As AccessSpecStopTriggerType, OperationCountValue As UShort)
            Me.AccessSpecStopTrigger = AccessSpecStopTrigger
            Me.OperationCountValue = OperationCountValue
        End Sub
    End Class

    Public Class AccessCommand
        Inherits Parameter
    End Class

    Public Class C1G2TagSpec
        Inherits Parameter
    End Class

    ''' <summary>
    ''' Tags qualify whose bits in bank MB from bit Pointer on equal TagData wherever TagMask has a 1 (Match True), or
    ''' differ there (Match False).
    ''' </summary>
    Public Class C1G2TargetTag
        Inherits Parameter
        Public MB As C1G2MemoryBank
        Public Match As Boolean
        Public Pointer As UShort
        Public MaskBitCount As UShort
        Public TagMask As Byte()
        Public TagData As Byte()

        ''' <summary>
        ''' DataBitCount is not kept. LLRPComm sends TagData as whole bytes in hex, so its bit
        ''' length never reaches the reader.
        ''' </summary>
        Public Sub New(MB As C1G2MemoryBank, Match As Boolean, Pointer As UShort, MaskBitCount As UShort, TagMask As Byte(), DataBitCount As UShort, TagData As Byte())
            Me.MB = MB
            Me.Match = Match
            Me.Pointer = Pointer
            Me.MaskBitCount = MaskBitCount
            Me.TagMask = TagMask
            Me.TagData = TagData
        End Sub
    End Class

    Public Class C1G2Write
        Inherits Parameter
        Public OpSpecID As UShort
        Public MB As C1G2MemoryBank
        Public WordPointer As UShort
        Public WriteData As List(Of UShort)

        ''' <summary>
        ''' AccessPassword is neither kept nor sent, so every write goes out without an access
        ''' password.
        ''' </summary>
        Public Sub New(OpSpecID As UShort, AccessPassword As UInteger, MB As C1G2MemoryBank, WordPointer As UShort, WriteData As List(Of UShort))
            Me.OpSpecID = OpSpecID
            Me.MB = MB
            Me.WordPointer = WordPointer
            Me.WriteData = WriteData
        End Sub
    End Class

    Public Class AccessReportSpec
        Inherits Parameter

        ''' <summary>
        ''' The trigger is not kept, and LLRPComm sends no access report setting.
        ''' </summary>
        Public Sub New(AccessReportTrigger As AccessReportTriggerType)
        End Sub
    End Class
#End Region

#Region "Report and event parameters"
    Public Class TagReportData
        Inherits Parameter
    End Class

    Public Class AntennaID
        Inherits Parameter
        Public ReadOnly AntennaID As UShort

        Public Sub New(Value As UShort)
            MyBase.New(ParameterType.AntennaID)
            AntennaID = Value
        End Sub
    End Class

    Public Class PeakRSSI
        Inherits Parameter
        Public ReadOnly PeakRSSI As SByte

        Public Sub New(Value As SByte)
            MyBase.New(ParameterType.PeakRSSI)
            PeakRSSI = Value
        End Sub
    End Class

    Public Class C1G2PC
        Inherits Parameter
        Public ReadOnly PCBits As UShort

        Public Sub New(Value As UShort)
            MyBase.New(ParameterType.C1G2PC)
            PCBits = Value
        End Sub
    End Class

    ''' <summary>
    ''' A 96-bit EPC; other lengths come as EPCData.
    ''' </summary>
    Public Class EPC96
        Inherits Parameter
        Public ReadOnly EPCAsWords As UShort()

        Public Sub New(Words As UShort())
            MyBase.New(ParameterType.EPC_96)
            EPCAsWords = Words
        End Sub
    End Class

    Public Class EPCData
        Inherits Parameter
        Public ReadOnly EPCAsWords As UShort()

        Public Sub New(Words As UShort())
            MyBase.New(ParameterType.EPCData)
            EPCAsWords = Words
        End Sub
    End Class

    Public Class AccessSpecID
        Inherits Parameter
        Public ReadOnly AccessSpecID As UInteger

        Public Sub New(Value As UInteger)
            MyBase.New(ParameterType.AccessSpecID)
            AccessSpecID = Value
        End Sub
    End Class

    Public Class C1G2ReadOpSpecResult
        Inherits Parameter
        Public Result As C1G2ReadResultType
        Public ReadData As List(Of UShort)

        Public Sub New()
            MyBase.New(ParameterType.C1G2ReadOpSpecResult)
        End Sub
    End Class

    Public Class C1G2WriteOpSpecResult
        Inherits Parameter
        Public ReadOnly Result As C1G2WriteResultType
        Public ReadOnly OpSpecID As UShort
        Public ReadOnly NumWordsWritten As UShort

        Public Sub New(Result As C1G2WriteResultType, OpSpecID As UShort, NumWordsWritten As UShort)
            MyBase.New(ParameterType.C1G2WriteOpSpecResult)
            Me.Result = Result
            Me.OpSpecID = OpSpecID
            Me.NumWordsWritten = NumWordsWritten
        End Sub
    End Class

    Public Class ReaderEventNotificationData
        Inherits Parameter
    End Class

    ''' <summary>
    ''' LLRPComm never builds this, AISpecEvent, AntennaEvent or ConnectionCloseEvent; the only
    ''' reader event it raises holds a ConnectionAttemptEvent.
    ''' </summary>
    Public Class ROSpecEvent
        Inherits Parameter
        Public EventType As ROSpecEventType
        Public ROSpecID, PreemptingROSpecID As UInteger

        Public Sub New()
            MyBase.New(ParameterType.ROSpecEvent)
        End Sub
    End Class

    Public Class AISpecEvent
        Inherits Parameter
        Public EventType As AISpecEventType
        Public ROSpecID As UInteger
        Public SpecIndex As UShort

        Public Sub New()
            MyBase.New(ParameterType.AISpecEvent)
        End Sub
    End Class

    Public Class AntennaEvent
        Inherits Parameter
        Public EventType As AntennaEventType
        Public AntennaID As UShort

        Public Sub New()
            MyBase.New(ParameterType.AntennaEvent)
        End Sub
    End Class

    Public Class ConnectionAttemptEvent
        Inherits Parameter
        Public ReadOnly Status As ConnectionAttemptStatusType

        Public Sub New(Status As ConnectionAttemptStatusType)
            MyBase.New(ParameterType.ConnectionAttemptEvent)
            Me.Status = Status
        End Sub
    End Class

    Public Class ConnectionCloseEvent
        Inherits Parameter

        Public Sub New()
            MyBase.New(ParameterType.ConnectionCloseEvent)
        End Sub
    End Class
#End Region

#Region "Messages"
    Public Class Message
    End Class

    Public Class LLRPStatus
        Public StatusCode As StatusCode
        Public ErrorDescription As String = ""

        Public Overrides Function ToString() As String
            Return StatusCode.ToString() & ": " & ErrorDescription
        End Function
    End Class

    Public Class ERROR_MESSAGE
        Inherits Message
        Public LLRPStatus As LLRPStatus
    End Class

    Public Class SET_READER_CONFIG
        Inherits Message
        Public ResetToFactoryDefault As Boolean
        Public ReadOnly SubParameters As New List(Of Parameter)

        ''' <summary>
        ''' MessageID is not kept; LLRPComm sends no message IDs.
        ''' </summary>
        Public Sub New(MessageID As UInteger, ResetToFactoryDefault As Boolean)
            Me.ResetToFactoryDefault = ResetToFactoryDefault
        End Sub
    End Class

    Public Class SET_READER_CONFIG_RESPONSE
        Inherits Message
        Public LLRPStatus As LLRPStatus
    End Class

    Public Class RO_ACCESS_REPORT
        Inherits Message
        Public ReadOnly TagReportData As New List(Of TagReportData)
    End Class
#End Region

#Region "Power tables"
    ''' <summary>
    ''' Transmit power levels by table index, in dBm*100 as the capabilities give them.
    ''' </summary>
    Public Class TransmitPowerTable
        Inherits SortedList(Of UShort, Short)

        Public Function GetTxPowerIndex(TxPower_dBm As Double) As UShort
            Return Closest(Me, TxPower_dBm * 100)
        End Function

        Public Function FindClosestTxPower(TxPower_dBm As Double) As Double
            Return Me(GetTxPowerIndex(TxPower_dBm)) / 100
        End Function

        ''' <returns>The index of the entry nearest to Value, or 0 (no index) for an empty table.</returns>
        Friend Shared Function Closest(Table As SortedList(Of UShort, Short), Value As Double) As UShort
            Return Table.OrderBy(Function(E) Math.Abs(E.Value - Value)).Select(Function(E) E.Key).FirstOrDefault()
        End Function
    End Class

    ''' <summary>
    ''' Receive sensitivity levels by table index, in dBm.
    ''' </summary>
    Public Class ReceiveSensitivityTable
        Inherits SortedList(Of UShort, Short)

        Public Function GetRxSensitivityIndex(RxSensitivity_dBm As Integer) As UShort
            Return TransmitPowerTable.Closest(Me, RxSensitivity_dBm)
        End Function

        Public Function FindClosestRxSensitivity(RxSensitivity_dBm As Integer) As Integer
            Return Me(GetRxSensitivityIndex(RxSensitivity_dBm))
        End Function
    End Class
#End Region

End Namespace
