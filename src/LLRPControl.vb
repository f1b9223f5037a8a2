Imports RenleTro.RFID.EPCglobal.LLRP 'Classes that will access the RFID Hardware
Imports RenleTro.RFID.EPCglobal 'Classes in the general RFID namespace
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.RFID.Impinj.LLRP 'Classes that facilitate interaction with Impinj RFID Readers
Imports RenleTro.Logger
Imports RenleTro.Utility
Imports Utility = RenleTro.Utility
Imports CabineTRACK.Spaces2020.TagStructure

''' <summary>
''' Runs a worker thread (ThreadMain) that owns the reader connection. The public command methods
''' only enqueue CtrlEvent items; reader calls, spec changes and state changes happen on the worker.
''' Reports arriving on the comm's thread are queued and handled there too.
''' </summary>
Public Class LLRPControl

    Inherits RenleTro.Threading.ThreadManager

    ''' <summary>
    ''' Runs once for the type, before any instance exists. The DirectCast calls to Impinj parameter
    ''' types below, for the detailed version and the serialized TID, depend on these factories
    ''' being registered when messages are decoded.
    ''' </summary>
    Shared Sub New()
        RenleTro.RFID.Impinj.LLRP.ParameterFactory.Register()
        RenleTro.RFID.Impinj.LLRP.MessageFactory.Register()
    End Sub

#Region "--- State Change ---"
    ''' <summary>
    ''' A queued command for the worker. The type of Data depends on EventId: InventoryFilterType
    ''' for ReadTagStart, WriteTagRequest for WriteTagStart, ReadTagRequest for ReadTag, a message
    ''' String for TagWriteFailed and a TagActivity for TagWritten.
    ''' </summary>
    Class CtrlEvent
        Public EventId As CtrlEventId
        Public Data As Object

        Public Sub New(EventId As CtrlEventId)
            Me.New(EventId, Nothing)
        End Sub

        Public Sub New(EventId As CtrlEventId, Data As Object)
            Me.EventId = EventId
            Me.Data = Data
        End Sub

        Public Overrides Function ToString() As String
            Dim RetVal As String = EventId.ToString()
            If (Not Data Is Nothing) Then
                RetVal &= " - " & Data.ToString()
            End If
            Return RetVal
        End Function
    End Class

    Enum CtrlState
        Idle
        Initializing
        ReadingTag
        ReadingTagForWrite
        ReadingTagForVerify
        KillingTag

        WritingTag
        RewritingTag
        Inventory
        GetReaderStatus

        ''' <summary>
        ''' Done
        ''' </summary>
        ''' <remarks></remarks>
        Stopped

        Faulted
        Failed

    End Enum

    Enum CtrlEventId
        ChangeConfigSettings

        ReadTag
        ReadTagForWrite
        ReadTagForVerify

        CancelReadTag

        KillTag
        CancelKillTag
        TagKilled
        TagKillFailed

        ReadTagStart
        ReadTagStop

        TagsRead
        InventoryStart
        InventoryStop

        WriteTagStart
        WriteTagStop

        ReWriteTagStart
        ReWriteTagStop
        TagWritten
        TagWriteFailed


        TagVerifiedFailed
        ProcessTimeout

        ''' <summary>
        ''' Indicates that the ROSpec has stopped on its own. When this happens, the cancel needs to
        ''' be called so that the access specs can be removed.
        ''' </summary>
        ''' <remarks></remarks>
        ROSpecStopped

        ReaderFault

        GetReaderStatus

        EventNoTags
        EventMultipleTag
        EventOneTag
        EventVerifyTag
        EventVerifyTagSuccess
        EventVerifyFailed

    End Enum

#End Region

#Region "--- Data Classes ---"
    Enum InventoryFilterType

        ''' <summary>
        ''' Do not employ Inventory Filtering
        ''' </summary>
        ''' <remarks></remarks>

        None

        ''' <summary>
        ''' Clear the Filter Buffer before enabling the Access Specifications
        ''' </summary>
        ''' <remarks></remarks>

        ClearFilter

        ''' <summary>
        ''' When Enabling the Access Specs, use the existing buffer
        ''' </summary>
        ''' <remarks></remarks>

        FilterNoClear
    End Enum

#End Region

#Region "--- Class Variables ---"
    ''' <summary>
    ''' ROSPEC_ID carries the continuous-read and write specs, and ROSPEC_IDW the tag-find, verify
    ''' and BuildROSpec() specs. Every handler deletes all specs before adding one, so at most one
    ''' is on the reader at a time.
    ''' </summary>
    Protected Const ROSPEC_ID As UInteger = 14220
    Protected Const ROSPEC_IDW As UInteger = 14221
    Protected Const MIN_WAKEUP_INTERVAL_MS As Integer = 10000
    Protected Const MAX_WAKEUP_INTERVAL_MS As Integer = 60000
    Protected Const DEFAULT_WAKEUP_INTERVAL_MS As Integer = 10000

    Protected mWakeupInterval As Integer
    Protected mScanInterval_MS As Integer
    Protected mWasConnected As Boolean
    ''' <summary>
    ''' Caps mNumAntennas: a reader reporting 32 antennas is treated as having 18.
    ''' </summary>
    Protected Const MAX_ANTENNAS As Integer = 18

    Protected mLLRPComm As LLRPComm
    Protected mIPAddress As String
    Protected mPortName As String
    Protected mBaudRate As Integer

    Private mInveAwaitCollectEvent As Threading.AutoResetEvent

    Private mReadEnable As Boolean

    Protected Const ThreadSleep As Integer = 250

    Private mTagToVerify As String

    Protected mRdrCap As ReaderCapabilities
    ' Properties of the reader
    Protected mId As String
    Protected mMfrNameCode As UInteger
    Protected mModelNameCode As UInteger
    Protected mFirmwareVersion As String

    Protected mCurVer As UShort
    Protected mSupVer As UShort

    ' Number of antennas of the reader
    Protected mNumAntennas As Integer

    ' List of possible transmit power settings
    Protected mTxPowerList As TransmitPowerTable

    ' List of possible receive sensitivity settings
    Protected mRxSensitivityList As ReceiveSensitivityTable

    ' The current readspec
    Protected mROSpec As ROSpec

    ' Command queue used to coordinate LLRP Thread
    Protected mCommandQueue As Utility.BlockingQueue(Of CtrlEvent)

    ' Queue for tag events from the reader that will be handled by the LLRP thread
    Protected mTagEventQueue As Utility.BlockingQueue(Of List(Of TagReportData))

    Protected mWriteTagReq As WriteTagRequest

    Protected mTagToWrite As String

    ' Array indexed by Antenna ID
    Protected mAntennaConfig As SortedList(Of Integer, AntennaConfig)

    Protected mAntennaControlList As SortedList(Of Integer, AntennaControl)

    ' Current Access Specification. Only one access spec will be used at a time
    ' because this application Reads, Writes, OR Kills a single tag.
    Protected mAccessSpec As AccessSpec
    Protected mTagToKill As EPCEncoding
    Protected mRecodeCount As Integer

    Protected mSpecManager As AccessSpecManager

    ' Synchronization object used to send the reading stopped event
    Protected mReadTagStopped As Threading.AutoResetEvent
    Protected mWriteTagStopped As Threading.AutoResetEvent
    Protected mKillTagStopped As Threading.AutoResetEvent

    Protected mPrevState As CtrlState
    Protected mCurState As CtrlState

    Protected mTxPower_dBm As Double
    Protected mRxSensitivity_dBm As Integer
    Protected mConfig As RFIDMode
    Protected mInventorySeenList As ArrayList

#End Region

#Region "--- Events ---"
    Public Delegate Sub ConnectionStatusChangedDelegate(IsConnected As Boolean)
    Public Delegate Sub TagObservedDelegate(sender As Object, TagActivity As ArrayList, LLRPCtrlState As CtrlState)
    Public Delegate Sub StatusChangeDelegate(sender As LLRPControl, Status As CtrlState)
    Public Delegate Sub RFIDProcessTimeoutDelegate(sender As Object)
    Public Delegate Sub WriteDataResponseDelegate(sender As LLRPControl, Status As Boolean, DataWritten As TagActivity, FailedMsg As String)
    Public Delegate Sub RFIDEventDelegate(sender As Object, RFIDEvent As CtrlEventId, EventStatus As Boolean, Msg As String)

    ''' <summary>
    ''' All events of this class are raised on the LLRP worker thread, because RaiseEvent runs its
    ''' handlers synchronously on the raising thread. Windows Forms handlers must marshal to the UI
    ''' thread before touching controls, and a slow handler holds up both command and report
    ''' processing.
    ''' </summary>
    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate

    ''' <summary>
    ''' The <paramref name="TagActivity"/> ArrayList contains items of the type TagActivity
    ''' </summary>
    ''' <remarks>The ArrayList is filled with items of the type of <see cref="TagActivity"/>.</remarks>
    Public Event TagsObserved As TagObservedDelegate

    Public Event StatusChange As StatusChangeDelegate
    Public Event RFIDProcessTimeout As RFIDProcessTimeoutDelegate

    Public Event WriteDataResponse As WriteDataResponseDelegate

    ''' <summary>
    ''' Fires when the system sends an event
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RFIDEvent As RFIDEventDelegate

#End Region

#Region "--- Class Procedures ---"
    Public Class RFIDMode
        ''' <summary>
        ''' These values are sent unchanged as the C1G2RFControl mode index in BuildROSpec(Config),
        ''' so changing a number changes the mode requested from the reader.
        ''' </summary>
        Enum RFIDModeIdentifier
            MaxThroughput = 0
            HybridMode = 1
            DenseReader_M4 = 2
            DenseReader_M8 = 3
            MaxMiller = 4
            AutoSet = 1000
            AutoSet_Statid = 1002
            AutoSet_Static_Fast = 1003
            AutoSet_Static_DRM = 1004
        End Enum

        Enum RFIDSearchMode
            Reader_Selected
            Single_Target
            Dual_Target
            Single_Target_With_Suppression
        End Enum

        ''' <summary>
        ''' Cast to Byte for the singulation session, so the declaration order gives Session0 = 0
        ''' through Session3 = 3.
        ''' </summary>
        Enum RFIDSession
            Session0
            Session1
            Session2
            Session3
        End Enum

        Public ReaderMode As RFIDModeIdentifier
        Public SearchMode As RFIDSearchMode
        Public Session As RFIDSession

        ''' <summary>
        ''' Defaults: AutoSet, single target, session 0.
        ''' </summary>
        Sub New()
            ReaderMode = RFIDModeIdentifier.AutoSet
            SearchMode = RFIDSearchMode.Single_Target
            Session = RFIDSession.Session0
        End Sub

        Sub New(ReaderMode As RFIDModeIdentifier, SearchMode As RFIDSearchMode, Session As RFIDSession, ROSpec_TriggerDuration As UInteger)
            Me.ReaderMode = ReaderMode
            Me.SearchMode = SearchMode
            Me.Session = Session
        End Sub

        Sub New(NewValue As RFIDMode)
            ReaderMode = NewValue.ReaderMode
            SearchMode = NewValue.SearchMode
            Session = NewValue.Session
        End Sub

        ''' <summary>
        ''' Function converts the object into a string representation of itself.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            Return ReaderMode.ToString & "::" & SearchMode.ToString & "::" & Session.ToString
        End Function
    End Class

    Public Class AntennaStatus
        Public Active As Boolean
        Public TxPower_dBm As Double
        Public RxSensitivity_dBm As Integer
        Public Sub New(Active As Boolean, TxPower_dBm As Double, RxSens_dBm As Integer)
            Me.Active = Active
            Me.TxPower_dBm = TxPower_dBm
            RxSensitivity_dBm = RxSens_dBm
        End Sub
    End Class

    Public Class AntennaControl
        Public AntId As UShort
        Public RFIDAntenna As UShort
        Public Enabled As Boolean
        Public Active As Boolean
        Public TxPower_dBm As Double
        Public RxSensitivity_dBm As Integer
        Public TagQueue As Utility.BlockingQueue(Of TagActivity)
    End Class

    Public Class AntennaConfig
        Public AntennaId As Integer
        Public TxPower_dBm As Double
        Public RxSens_dBm As Integer
        Public Enabled As Boolean

        Public Sub New(AntennaId As Integer, TxPower_dBm As Double, RxSens_dBm As Integer, Enabled As Boolean)
            Me.AntennaId = AntennaId
            Me.TxPower_dBm = TxPower_dBm
            Me.RxSens_dBm = RxSens_dBm
            Me.Enabled = Enabled
        End Sub
    End Class

    ''' <summary>
    ''' One tag sighting as passed to TagsObserved. When a SerializedTID is given, it is copied into
    ''' a new list.
    ''' </summary>
    Public Class TagActivity
        Public EPCTag As EPCEncoding
        Public Antenna As Integer
        Public RSSI As SByte
        Public SerializedTID As List(Of UShort)
        Public UserMem As ArrayList
        Public IsWriteSuccess As Boolean = False
        Public WriteResult As C1G2WriteOpSpecResult

        Public Sub New(Tag As EPCEncoding, Ant As Integer, RSSI As SByte)
            EPCTag = EPCEncodingFactory.Create(Tag)
            Antenna = Ant
            Me.RSSI = RSSI
        End Sub

        Public Sub New(Tag As EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As List(Of UShort))
            Me.New(Tag, Ant, RSSI)
            If Not SerializedTID Is Nothing Then
                Me.SerializedTID = New List(Of UShort)
                Me.SerializedTID.AddRange(SerializedTID)
            End If
        End Sub


        Public Sub New(Tag As EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As List(Of UShort), WriteResult As C1G2WriteOpSpecResult)
            Me.New(Tag, Ant, RSSI, SerializedTID)
            Me.WriteResult = WriteResult
        End Sub

        ''' <summary>
        ''' Gets a string representation of the element of the <see cref="SerializedTID"/> object.
        ''' </summary>
        ''' <returns>A String containing a list of numbers from the <see cref="SerializedTID"/> list.  If the list is null or 
        ''' empty, <c>null</c> is returned.</returns>
        ''' <remarks>This function only returns a non-null value if the <see cref="SerializedTID"/> list is NOT null and it 
        ''' has one or more elements.  Otherwise it returns null.</remarks>
        Public ReadOnly Property SerializedTIDString As String
            Get
                ' Returns Nothing both for a missing TID and for an empty one, so callers that key
                ' on this string treat all such tags as one.
                If SerializedTID Is Nothing OrElse SerializedTID.Count = 0 Then
                    Return Nothing
                Else
                    Dim TID = Utility.ArrayEx.AsString(Of UShort)(SerializedTID.ToArray, "X4", "")
                    Return TID
                End If
            End Get
        End Property

        ''' <summary>
        ''' Function converts the <see cref="SerializedTID"/> object to a array of bytes.
        ''' </summary>
        ''' <returns>An array of bytes representing this TID value.</returns>
        ''' <remarks></remarks>
        Public Function SerializedTIDAsBytes() As Byte()
            ' SerializedTID must not be Nothing, or ToArray on it throws.
            Dim BW = New Utility.ByteWriter
            Dim Arr = SerializedTID.ToArray()
            BW.Write(Arr)
            Return BW.Data
        End Function

        ''' <summary>
        ''' Returns an empty string when EPCTag is Nothing, and Nothing if formatting throws.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim RetVal As String = ""

            Try
                If Not EPCTag Is Nothing Then
                    RetVal = "Tag=" & EPCTag.ToString & "," & "Ant=" & Antenna.ToString & "," & "RSSI=" & RSSI.ToString & ","
                    If Not SerializedTID Is Nothing Then
                        RetVal &= "TID=" & SerializedTIDString & ","
                    End If
                    If Not UserMem Is Nothing Then
                        Dim sUserMem As String = Utility.ArrayEx.AsString(Of UShort)(UserMem.ToArray(GetType(UShort)), "X4", "")
                        RetVal &= "USER=" & sUserMem & ","
                    End If
                End If


            Catch ex As Exception
                Dim sMsg As String = ex.Message
                RetVal = Nothing
            End Try
            Return RetVal
        End Function
    End Class
    Public Class ReaderCapabilities

        Public MaxSupportedAntennas As Integer

        Public DeviceManufacturer As UInt32
        Public ModelName As UInt32
        Public FirmwareVersion As String

        Public DetailedVersion As ImpinjDetailedVersion

    End Class

    Partial Public Class TagData
        Public EPCTag As EPCEncoding
        Public Antenna As Integer
        Public RSSI As SByte
        Public SerializedTID As ArrayList
        Public UserMemoryWordCount As Integer
        Public UserMemory As ArrayList


        Public Sub New()

        End Sub


        Public Sub New(Tag As EPCMemory, Ant As Integer, RSSI As SByte)
            Me.New(Tag, Ant, RSSI, Nothing, Nothing)
        End Sub

        Public Sub New(Tag As EPCEncoding, Ant As Integer, RSSI As SByte)
            Me.New(CType(Tag, EPCMemory), Ant, RSSI, Nothing, Nothing)
        End Sub

        Public Sub New(Tag As EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As ArrayList)
            Me.New(Tag, Ant, RSSI, SerializedTID, Nothing)
        End Sub

        Public Sub New(Tag As EPCMemory, Ant As Integer, RSSI As SByte, SerializedTID As ArrayList, UserMemory As ArrayList)
            EPCTag = EPCEncodingFactory.Create(Tag)
            Antenna = Ant
            Me.RSSI = RSSI
            Me.SerializedTID = SerializedTID
            Me.UserMemory = UserMemory
        End Sub

        Public ReadOnly Property SerializedTIDString As String
            Get
                If SerializedTID Is Nothing OrElse SerializedTID.Count = 0 Then
                    Return Nothing
                Else
                    Dim TID = Utility.ArrayEx.AsString(Of UShort)(SerializedTID.ToArray(GetType(UShort)), "X4", "")
                    Return TID
                End If
            End Get
        End Property

        Public ReadOnly Property UserMemoryHexString As String
            Get
                If UserMemory Is Nothing OrElse UserMemory.Count = 0 Then
                    Return Nothing
                Else
                    Return Utility.ArrayEx.AsString(Of UShort)(UserMemory.ToArray(GetType(UShort)), "X4", "")
                End If
            End Get
        End Property
    End Class

    Public Class InventoryRequest
        ' Timeout before tag is declaired no longer in the field of view
        Public TagTimeout_ms As Integer

        Public Sub New(TagTimeout_ms As Integer)
            Me.TagTimeout_ms = TagTimeout_ms
        End Sub
    End Class

    ''' <summary>
    ''' Snapshot of one write. The copy constructor re-creates TagData through the factory but
    ''' shares the same TagTID list instance with the original.
    ''' </summary>
    Protected Class WriteTagRequest
        Public AntennaId As UShort
        Public ReWrite As Boolean
        Public TagData As EPCEncoding
        Public Timeout_ms As UInteger
        Public TagTID As List(Of UShort)

        Public Sub New(AntennaId As UInt16, TagData As EPCEncoding, ReWrite As Boolean, Timeout_ms As UInteger, TID As List(Of UShort))
            Me.AntennaId = AntennaId
            Me.TagData = EPCEncodingFactory.Create(TagData)
            Me.ReWrite = ReWrite
            Me.Timeout_ms = Timeout_ms
            Me.TagTID = TID
        End Sub
        Public Sub New(NewValue As WriteTagRequest)
            Me.AntennaId = NewValue.AntennaId
            Me.TagData = EPCEncodingFactory.Create(NewValue.TagData)
            Me.ReWrite = NewValue.ReWrite
            Me.Timeout_ms = NewValue.Timeout_ms
            Me.TagTID = NewValue.TagTID
        End Sub
    End Class

    Public Class ReadTagRequest
        Public AntennaId As Integer
        Public TagDataList As ArrayList
        Public DurationTime_ms As UInteger

        Protected mReadCompleteEvent As Threading.ManualResetEvent

        Public Sub New(DurationTime_ms As UInteger)
            Me.DurationTime_ms = DurationTime_ms
            TagDataList = New ArrayList
            mReadCompleteEvent = New Threading.ManualResetEvent(False)
        End Sub

        ''' <summary>
        ''' Backed by a ManualResetEvent, so once SetComplete runs, IsComplete and every later wait
        ''' stay True.
        ''' </summary>
        Public ReadOnly Property IsComplete As Boolean
            Get
                Return mReadCompleteEvent.WaitOne(0, False)
            End Get
        End Property

        Public ReadOnly Property WaitHandle As Threading.WaitHandle
            Get
                Return mReadCompleteEvent
            End Get
        End Property

        Public Function WaitForComplete(Timeout_ms As Integer) As Boolean
            Return mReadCompleteEvent.WaitOne(Timeout_ms, False)
        End Function

        Public Sub SetComplete()
            mReadCompleteEvent.Set()
        End Sub
    End Class

    Protected Class FinishSpec
        Public ASpec As AccessSpec
        Public NumResponses As Integer = 0

        Public Sub New(ASpec As AccessSpec)
            Me.ASpec = ASpec
            NumResponses = 0
        End Sub

        Public Sub IncrementResponse()
            NumResponses += 1
        End Sub
    End Class

    ''' <summary>
    ''' AccessSpecs keyed by AccessSpecID. Add throws for an id already present, as SortedList.Add
    ''' does, and RemoveAccessSpec ignores an unknown id.
    ''' </summary>
    Protected Class AccessSpecManager

        Inherits SortedList(Of UInteger, FinishSpec)

        ' Tracks the next available Access Spec.
        Private mLastAccessSpecId As UInteger = 0

        Public Shadows Sub Add(Spec As AccessSpec)
            MyBase.Add(Spec.AccessSpecID, New FinishSpec(Spec))
        End Sub

        Public Sub RemoveAccessSpec(Spec As AccessSpec)
            If Me.ContainsKey(Spec.AccessSpecID) Then
                MyBase.Remove(Spec.AccessSpecID)
            End If
        End Sub

        ''' <summary>
        ''' Ids run 1, 2, 3 and so on, and wrap from UInteger.MaxValue back to 1, never 0. In LLRP,
        ''' AccessSpecID 0 addresses all specs, as DeleteAllSpecs uses it.
        ''' </summary>
        Public Function NextAvailableAccessSpecId() As UInteger

            ' Handle rollover condition.
            If (mLastAccessSpecId = UInteger.MaxValue) Then
                mLastAccessSpecId = 0
            End If

            mLastAccessSpecId += 1
            Return mLastAccessSpecId
        End Function

    End Class

#End Region

#Region "--- Constructor ---"
    ''' <summary>
    ''' Keeps the reader address and creates what the control uses. Start connects, on the worker thread.
    ''' </summary>
    Public Sub New(IPAddress As String)
        mIPAddress = IPAddress
        mWakeupInterval = DEFAULT_WAKEUP_INTERVAL_MS
        mCommandQueue = New Utility.BlockingQueue(Of CtrlEvent)
        mTagEventQueue = New Utility.BlockingQueue(Of List(Of TagReportData))
        mAntennaConfig = New SortedList(Of Integer, AntennaConfig)
        mAntennaControlList = New SortedList(Of Integer, AntennaControl)
        mConfig = New RFIDMode
        mTxPowerList = New TransmitPowerTable
        mRxSensitivityList = New ReceiveSensitivityTable
        mRdrCap = New ReaderCapabilities
        mSpecManager = New AccessSpecManager
        mInveAwaitCollectEvent = New Threading.AutoResetEvent(False)
        mReadTagStopped = New Threading.AutoResetEvent(False)
        mWriteTagStopped = New Threading.AutoResetEvent(False)
        mKillTagStopped = New Threading.AutoResetEvent(False)
    End Sub
#End Region

#Region "--- LLRPControl Properties ---"

    Public Property IPAddress() As String
        Get
            Return mIPAddress
        End Get
        Set(value As String)
            mIPAddress = value
        End Set
    End Property

    ''' <summary>
    ''' False whenever the comm object is Nothing, which is the case after every DisconnectDevice.
    ''' </summary>
    Public ReadOnly Property IsConnected As Boolean
        Get
            Return Not mLLRPComm Is Nothing AndAlso mLLRPComm.IsConnected
        End Get
    End Property

    Public ReadOnly Property Id As String
        Get
            Return mId
        End Get
    End Property

    Public ReadOnly Property MfrName As String
        Get
            ' Maps the reader-reported manufacturer code. 0 means the capabilities have not been
            ' read yet, and a code not listed is shown as its decimal value.
            Select Case mMfrNameCode
                Case 0
                    Return "N/A"
                Case 25882
                    Return "IMPINJ"
                Case 161
                    Return "AlienTech"

                Case Else
                    Return mMfrNameCode.ToString()
            End Select
        End Get
    End Property

    Public ReadOnly Property ModeName As String
        Get
            ' Same rule for the model code: 0 before capabilities are read, and the decimal value
            ' for codes not listed.
            Select Case mModelNameCode
                Case 0
                    Return "N/A"
                Case 1000000
                    Return "Impinj RRU"
                Case 1005000
                    Return "ImpinjR1000"
                Case 2001001
                    Return "ImpinjSPEEDwayRFIDReader"
                Case 2001002
                    Return "Speedway ExpressRFIDReader"
                Case 2001003
                    Return "Speedway LARgeRFIDReader"
                Case Else
                    Return mModelNameCode.ToString()
            End Select
        End Get
    End Property

    Public ReadOnly Property FirmwareVersion As String
        Get
            If Not String.IsNullOrEmpty(mFirmwareVersion) Then
                Return mFirmwareVersion
            Else
                Return "N/A"
            End If
        End Get
    End Property

    Public ReadOnly Property NumAntennas As Integer
        Get
            Return mNumAntennas
        End Get
    End Property

    ' Name of the thread. Used for logging exceptions and debugging
    ' If no value is set, the class name is used, including any generic parameters.
    ' This is not an ideal default, so classes overriding this should provide
    ' a simple name to make debugging easier.
    Public Overrides ReadOnly Property Name As String
        Get
            Return "RFIDControl"
        End Get
    End Property

    Public ReadOnly Property IsIdle As Boolean
        Get
            Return Me.mCurState = CtrlState.Idle
        End Get
    End Property

#End Region

#Region "--- PROTECTED PROPERTIES AND PROCEDURES ---"
    ''' <summary>
    ''' Empty until GetReaderCapabilities has stored the Impinj detailed version.
    ''' </summary>
    Public ReadOnly Property SerialNumber As String
        Get

            ' No Reader Capabilities Object has been instantiated. Return an empty value.
            If mRdrCap Is Nothing OrElse mRdrCap.DetailedVersion Is Nothing Then
                Return ""
            End If

            Return mRdrCap.DetailedVersion.SerialNumber
        End Get
    End Property

    ''' <summary>
    ''' Example: serial "1234" and id "0A:1B:2C:3D:4E:5F" give "1234 - 0A:1B:2C:3D:4E:5F". Before
    ''' the first connection the result is " - ".
    ''' </summary>
    Public ReadOnly Property ActivationKey As String
        Get
            Return SerialNumber & " - " & Id
        End Get
    End Property

    ''' <summary>
    ''' Returns the live table, which is cleared and refilled by each GetReaderCapabilities.
    ''' </summary>
    Public ReadOnly Property TxPowerTable() As TransmitPowerTable
        Get
            Return mTxPowerList
        End Get
    End Property

    Public ReadOnly Property RxSensTable() As ReceiveSensitivityTable
        Get
            Return mRxSensitivityList
        End Get
    End Property


    ''' <summary>
    ''' Changes the antenna configuration.  The variables that are important to
    ''' define the antenna configuration for the system are:
    ''' 
    ''' AntennaConfig: A list of dictionary entries.  Each dictionary has a key (the antenna ID number, 1-4, etc).  
    '''
    '''   Each AntennaConfig contains information about a specific antenna - the cable number that is connected,
    '''   the RX Sensitivity setting to use that antenna, the TX Power settings that antenna is limited to, and
    '''   whether or not the antenna is being used or not.
    '''   
    ''' ConfigMode: The RFID Hybrid Mode that will be employed to read the antenna when a tag is to be interrogated
    '''             This applies to ALL antennas on the RFID reader.
    ''' RFIDSession: The RFID Session Level used to read RFID tags in teh space.  This applies to ALL antennas on the
    ''' RFID Reader.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ChangeAntennaConfig()
        ' Asynchronous: the change is applied later on the worker thread. If the rebuild fails,
        ' the control moves to Faulted and reconnects.
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ChangeConfigSettings))
    End Sub

    Public Sub ClearAntennaConfiguration()
        mAntennaConfig.Clear()
    End Sub

    ''' <summary>
    ''' The range 1 to mNumAntennas is inclusive: with 4 antennas, 1 to 4 pass and 0 and 5 fail.
    ''' Before a reader is initialised, mNumAntennas is 0 and every id fails.
    ''' </summary>
    Public Function IsValidAntennaId(AntennaId As Integer) As Boolean
        Return (1 <= AntennaId AndAlso Not AntennaId > mNumAntennas)
    End Function

    ''' <summary>
    ''' An existing entry is updated in place, so an AntennaConfig obtained earlier from
    ''' GetAntennaConfig sees the change. A new entry is a copy, so the caller's object is never
    ''' stored. Nothing reaches the reader until the spec is rebuilt, for example by
    ''' ChangeAntennaConfig.
    ''' </summary>
    Public Overloads Sub SetAntennaConfiguration(Config As AntennaConfig)
        If mAntennaConfig.ContainsKey(Config.AntennaId) Then
            Dim Ctrl As AntennaConfig = mAntennaConfig(Config.AntennaId)
            Ctrl.TxPower_dBm = Config.TxPower_dBm
            Ctrl.RxSens_dBm = Config.RxSens_dBm
            Ctrl.Enabled = Config.Enabled
        Else
            ' Create a new Antenna control and add it to the list of Antenna Controls.
            Dim ActualControl As New AntennaConfig(Config.AntennaId, Config.TxPower_dBm, Config.RxSens_dBm, Config.Enabled)
            mAntennaConfig.Add(Config.AntennaId, ActualControl)
        End If
    End Sub

    ''' <summary>
    ''' AntennaId must fit a UShort. CUShort throws for values outside 0 to 65535 when updating, and
    ''' the spec builders convert the id the same way.
    ''' </summary>
    Public Overloads Sub SetAntennaConfiguration(AntennaId As Integer, Enabled As Boolean, TxPower_dBm As Double, RxSensitivity_dBm As Integer)

        If mAntennaConfig.ContainsKey(AntennaId) Then

            ' THe antenna control *DOES* exist. Modify it.
            Dim Ctrl As AntennaConfig = mAntennaConfig(AntennaId)
            Ctrl.AntennaId = CUShort(AntennaId)
            Ctrl.Enabled = Enabled
            Ctrl.TxPower_dBm = TxPower_dBm
            Ctrl.RxSens_dBm = RxSensitivity_dBm
        Else

            ' Create a new Antenna control and add it to the list of Antenna Controls.
            Dim ActualControl As New AntennaConfig(AntennaId, TxPower_dBm, RxSensitivity_dBm, Enabled)
            mAntennaConfig.Add(AntennaId, ActualControl)
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 for an unconfigured antenna, the same value as a configured 0 dBm.
    ''' </summary>
    Public Function GetAntennaTxPower(AntennaId As Integer) As Double
        If mAntennaConfig.ContainsKey(AntennaId) Then
            If mAntennaConfig.ContainsKey(AntennaId) Then
                Return mAntennaConfig(AntennaId).TxPower_dBm
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    Public Function GetAntennaRxSensitivity(AntennaId As Integer) As Integer
        If mAntennaConfig.ContainsKey(AntennaId) Then
            If mAntennaConfig.ContainsKey(AntennaId) Then
                Return mAntennaConfig(AntennaId).RxSens_dBm
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the stored object, not a copy, so changing it changes the configuration used by the
    ''' next spec build.
    ''' </summary>
    Public Function GetAntennaConfig(AntennaId As Integer) As AntennaConfig
        If mAntennaConfig.ContainsKey(AntennaId) Then
            Return mAntennaConfig(AntennaId)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Fetches the entire antennalist.  If there are no antennas being used for the RFID system, 
    ''' a null value is returned.
    ''' </summary>
    ''' <returns>SortedList(Of Integer, AntennaConfiguration)</returns>
    ''' <remarks></remarks>
    Public Function GetAntennaList() As SortedList(Of Integer, AntennaConfig)
        ' Also returns the live list, and Nothing rather than an empty list when no antenna is
        ' configured.
        If mAntennaConfig IsNot Nothing AndAlso mAntennaConfig.Count > 0 Then
            Return mAntennaConfig
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Takes effect at the next spec build, which reads mConfig.
    ''' </summary>
    Public Sub SetRFIDConfig(ReaderMode As RFIDMode.RFIDModeIdentifier, Session As RFIDMode.RFIDSession, SearchMode As RFIDMode.RFIDSearchMode)
        mConfig.ReaderMode = ReaderMode
        mConfig.Session = Session
        mConfig.SearchMode = SearchMode
    End Sub

    ''' <summary>
    ''' Returns a copy, so the caller cannot change mConfig through it.
    ''' </summary>
    Public Function GetRFIDConfig() As RFIDMode
        Return New RFIDMode(mConfig)
    End Function

    ''' <summary>
    ''' Tells the RFID reader to start its continuous reading of RFID tags.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EnableRead(Optional ReadType As CtrlEventId = CtrlEventId.ReadTagStart)
        ' Only the ReadTagStart handler reads the filter payload; with any other id it is ignored.
        ' ClearFilter means each call starts with an empty seen list, so tags already reported are
        ' reported again.
        mCommandQueue.Enqueue(New CtrlEvent(ReadType, InventoryFilterType.ClearFilter))
    End Sub

    ''' <summary>
    ''' Disables the continuous reading of RFID tags.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisableRead()
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagStop))
    End Sub

    ''' <summary>
    ''' Sends a <see cref="DisableRead"/> event to the LLRP Driver and waits for the specified
    ''' number of milliseconds for the LLRP Thread to become idle.
    ''' </summary>
    ''' <param name="Timeout_ms">The number of milliseconds to wait for the driver to enter the 
    ''' <see cref="CtrlState.Idle"/> state.</param>
    ''' <returns>Returns true if the LLRP Thread enters the idle state <b>before</b> the program
    ''' is forced to exit, <c>False</c> otherwise.</returns>
    ''' <remarks></remarks>
    Public Function DisableReadWithWait(Optional Timeout_ms As Integer = 1500) As Boolean
        Dim RetVal As Boolean = False
        Me.DisableRead()
        If Me.mInveAwaitCollectEvent.WaitOne(Timeout_ms, False) Then
            RetVal = True
        Else
            ' The RFID Reader is busy interrogating an RFID tag and returning.  If that
            ' completes after the time the program is closed, then that is a problem!
            AppLogger.LogMsgUncond(LogLevel.Warn, "DisableReadWithWait: RFID Reader is busy - timeout exceeded.")
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Allows the inventory to clear the <see cref="mInventorySeenList"/>
    ''' in prep for a new set of readings.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearInventoryFilter()
        ' A new empty list rather than Nothing, so filtering stays on; Nothing would report every
        ' read.
        mInventorySeenList = New ArrayList
    End Sub

    Public Sub ReadTag()
        ReadTag(500)
    End Sub

    Public Sub ReadTag(Timeout_ms As UInt16)
        Dim ReadReq As New ReadTagRequest(Timeout_ms)
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTag, ReadReq))
    End Sub

    Public Sub StopReadTag()
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.CancelReadTag))
    End Sub

    Public Sub StartReadTag(TimeOut_ms As Integer)
        ' Sends no filter payload, so the current seen list and filter mode carry over.
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagStart))
    End Sub

    Public Sub StartWriteTag(TimeOut_ms As UInteger, TagData As EPCEncoding, TagTID As List(Of UShort))
        ' Writes queued here always target antenna 1 with ReWrite False.
        Dim WriteReq As New WriteTagRequest(1, TagData, False, TimeOut_ms, TagTID)
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.WriteTagStart, WriteReq))
    End Sub

    Public Sub StartReWriteTag(TimeOut_ms As UInteger, TagData As EPCEncoding, TagTID As List(Of UShort))
        Dim WriteReq As New WriteTagRequest(1, TagData, True, TimeOut_ms, TagTID)
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReWriteTagStart, WriteReq))
    End Sub

    Public Sub StopWriteTag()
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.WriteTagStop))
    End Sub

#End Region

#Region "=== 2020 Functions ==="
    Private mTag2020ToWrite As CabinetTrk128
    Private mTag2020FromRFID As CabinetTrk128

    ''' <summary>
    ''' A Nothing tag is ignored and raises no event. The stored value serves the whole
    ''' write-and-verify cycle: Handle_Result_2020_ReadTag4Write writes it and HandleVerifyTag
    ''' compares against it.
    ''' </summary>
    Public Sub Start_2020_WriteTag(Tag2020 As CabinetTrk128)
        If Not Tag2020 Is Nothing Then
            mTag2020ToWrite = Tag2020
            mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagForWrite))
        End If
    End Sub

    ''' <summary>
    ''' Compares against the value from the last Start_2020_WriteTag.
    ''' </summary>
    Public Sub Start_2020_VerifyTag()
        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagForVerify))
    End Sub
#End Region

#Region "--- LLRPControl Thread Implementation ---"

#Region "--- Thread Execution ---"
    Protected Overrides Sub ThreadMain()

        Dim Events As Threading.WaitHandle() = {
            MyBase.ShutdownEvent,
            mCommandQueue.WaitDequeue,
            mTagEventQueue.WaitDequeue
            }

        Dim ShutdownRequested As Boolean = False
        Dim WaitResult As Integer = -1
        Dim TagIteration As Integer = 0

        Do
            Try
                ' Shutdown is tested at the start of every pass, before any connect attempt or
                ' queue work.
                If MyBase.ShutdownEvent.WaitOne(100, False) Then

                    ShutdownRequested = True

                ElseIf Not IsConnected Then
                    ' Disconnected: one connection attempt per pass. ConnectionMgmt pauses 1000 ms
                    ' after a failure, which paces the retries.
                    ConnectionMgmt()
                Else

                    AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ThreadMain() - Waiting for events to process.")

                    TagIteration = 0

                    ' Every queued command is handled before any tag report. This includes
                    ' commands that handlers enqueue while this loop runs, so the WriteTagStop
                    ' queued by the TagWriteFailed and TagWritten cases is processed in this same
                    ' pass.
                    Do Until mCommandQueue.IsEmpty
                        If mCommandQueue.Peek.EventId = CtrlEventId.WriteTagStart Then
                            AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ThreadMain() - Found Write Tag Start command")
                        End If

                        AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ThreadMain() - Handling Command Event. Commands in Queue: {0}", mCommandQueue.Count.ToString)

                        HandleEvent(mCommandQueue.Dequeue)
                    Loop

                    ' At most 51 reports are handled per pass (TagIteration 0 through 50). A flood
                    ' of reports therefore cannot hold back a command such as ReadTagStop for
                    ' longer than one batch. Leftover reports stay queued for a later pass.
                    Do Until mTagEventQueue.IsEmpty OrElse TagIteration > 50

                        AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ThreadMain() - Handling TAG Event. ITERATION={0}", TagIteration.ToString)

                        HandleTagReport(mTagEventQueue.Dequeue)
                        TagIteration += 1
                    Loop

                    ' Waits for a shutdown, a queued command or a queued tag report, whichever
                    ' comes first. Results 0, 1 and 2 follow the order of the Events array, so
                    ' reordering that array changes which case each signal lands in. A timeout
                    ' means nothing arrived for a whole wake-up interval.
                    WaitResult = Threading.WaitHandle.WaitAny(Events, mWakeupInterval, False)

                    Select Case WaitResult
                        ' Continue Do goes to the Loop While test, which still sees
                        ' ShutdownRequested as False. The shutdown itself is detected by the 100
                        ' ms WaitOne at the top of the next pass.
                        Case 0
                            ' shutting down
                            Continue Do
                        Case 1
                            ' Command pending
                            Continue Do
                        Case 2
                            ' Tag Event Pending
                            Continue Do
                        ' GetSupportedVersion doubles as a liveness probe when the link has been
                        ' quiet. If it fails, the control moves to Faulted and disconnects, and
                        ' the next pass reconnects because IsConnected is then False.
                        Case Threading.WaitHandle.WaitTimeout
                            AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ThreadMain() - Handling TAG Event. ITERATION={0}", TagIteration.ToString)

                            ' Check for changes
                            If Not mLLRPComm Is Nothing AndAlso Not mLLRPComm.GetSupportedVersion(mCurVer, mSupVer) Then ' Lost comm  - disconnect
                                ChangeState(CtrlState.Faulted)
                                DisconnectDevice()
                            End If
                    End Select

                End If
            Catch ex As Exception
                ' Any exception from a handler moves the control to Faulted and drops the
                ' connection. The loop then reconnects and runs InitDevice from scratch, which
                ' resets the reader and clears its specs.
                ChangeState(CtrlState.Faulted)
                DisconnectDevice()
                AppLogger.LogMsg(LogLevel.Error, "LLRPControl: {0}", ex.Message)
            End Try
        Loop While Not ShutdownRequested

        ' On shutdown the reader is reset and disconnected before Stopped is reported.
        DisconnectDevice()
        ChangeState(CtrlState.Stopped)

    End Sub

#End Region

#Region "----- Event Handlers -----"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' HandleEvent(c As CtrlEvent)
    ' 
    ' PARAMS: c - Event to handle
    ' 
    ' DESC: Handles events that are passed to/raised by the LLRPDriver 
    '       thread. This function executes within the LLRP driver thread.
    '
    '       Throws an exception if there is an error. In the case of a exception
    '       the driver will go into the Faulted state.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub HandleEvent(c As CtrlEvent)

        ' Runs only on the worker thread, from the drain loop in ThreadMain. Ids without a case,
        ' or with an empty case, change nothing.
        AppLogger.LogMsg(LogLevel.Info, "Event handled {0}", c.EventId.ToString())

        ' Select action based on command
        Select Case c.EventId

            Case CtrlEventId.ReadTag

            Case CtrlEventId.TagsRead

            Case CtrlEventId.InventoryStart

            Case CtrlEventId.InventoryStop

            Case CtrlEventId.ReWriteTagStart

            Case CtrlEventId.ReWriteTagStop

            Case CtrlEventId.ChangeConfigSettings
                If Not HandleChangeAntennaSettings() Then
                    ChangeState(CtrlState.Faulted)
                End If

            Case CtrlEventId.ReadTagStart
                AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ReadTagStart - HandleEvent - Start Read Event")

                ' Set before the spec is built, so a ChangeConfigSettings arriving while reading
                ' re-enables the rebuilt spec.
                mReadEnable = True
                If Not c.Data Is Nothing Then
                    Dim FilterType As InventoryFilterType = DirectCast(c.Data, InventoryFilterType)

                    ' None turns dedupe off, ClearFilter starts a fresh seen list, and
                    ' FilterNoClear keeps the existing list, creating one if there was none.
                    ' Without a payload, as sent by StartReadTag, the previous mode stays.
                    Select Case FilterType
                        Case InventoryFilterType.None
                            mInventorySeenList = Nothing
                        Case InventoryFilterType.ClearFilter
                            mInventorySeenList = New ArrayList
                        Case InventoryFilterType.FilterNoClear
                            If mInventorySeenList Is Nothing Then mInventorySeenList = New ArrayList
                    End Select
                End If

                If HandleEnableRead() Then
                    ChangeState(CtrlState.ReadingTag)
                Else
                    ChangeState(CtrlState.Faulted)
                End If

            Case CtrlEventId.ReadTagStop
                AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ReadTagStop - HandleEvent - Start Read Event")

                ' mReadEnable is cleared only when the specs were removed. On failure the control
                ' moves to Faulted, which disconnects.
                If HandleDisableROSpec() Then
                    mReadEnable = False
                    ChangeState(CtrlState.Idle)
                Else
                    ChangeState(CtrlState.Faulted)
                End If

            Case CtrlEventId.ReadTagForWrite
                Handle_2020_ReadTag4Write()

            Case CtrlEventId.ReadTagForVerify
                Handle_2020_ReadTagToVerify()

            Case CtrlEventId.WriteTagStart
                ' HandleWriteTagRequest sets WritingTag again; that second call changes nothing.
                ChangeState(CtrlState.WritingTag)
                Dim WriteStarted As Boolean = False
                WriteStarted = HandleWriteTagRequest(DirectCast(c.Data, WriteTagRequest))
                AppLogger.LogMsg(LogLevel.Info, "RFIDControl: WriteTagStart - Result {0}", WriteStarted.ToString)

                If Not WriteStarted Then
                    RaiseEvent RFIDEvent(Me, CtrlEventId.WriteTagStart, False, "Failed - To Write Tag Value")
                End If

            Case CtrlEventId.WriteTagStop
                AppLogger.LogMsg(LogLevel.Info, "RFIDControl::WriteTagStop - HandleEvent - Stop Write Event")

                If HandleDisableROSpec() Then
                    mReadEnable = False
                    ChangeState(CtrlState.Idle)
                Else
                    ChangeState(CtrlState.Faulted)
                End If

            ' StopWriteTag only queues WriteTagStop, which runs after this case in the same drain
            ' loop and removes the write specs. The state goes to Idle here first, so the later
            ' Idle change from WriteTagStop raises no second StatusChange.
            Case CtrlEventId.TagWriteFailed
                ' Cancel the Write Tag Event
                Me.StopWriteTag()

                ' Control is in the Writing Tag state.
                ' Bubble the Write Failed Event.
                RaiseEvent WriteDataResponse(Me, False, Nothing, c.Data.ToString())

                ' Move the Control back to the IDLE state.
                AppLogger.LogMsg(LogLevel.Info, "RFIDControl::TagWriteFailed - Handle - Tag Write Failed. Change the State back to IDLE.")
                ChangeState(CtrlState.Idle)


            ' No state change here; the queued WriteTagStop moves the control to Idle once the
            ' specs are removed.
            Case CtrlEventId.TagWritten
                ' Cancel the Write Tag Event (No longer need the RFID system to write a tag.
                Me.StopWriteTag()

                ' The Control is in the Writing Tag State.  A tag was written.  Bubble that Event!
                RaiseEvent WriteDataResponse(Me, True, TryCast(c.Data, TagActivity), Nothing)

                AppLogger.LogMsg(LogLevel.Info, "RFIDControl::ReadTagForWrite - Process Write Result - Write Complete.  Change the State back to IDLE.")

            Case CtrlEventId.ReaderFault
                ChangeState(CtrlState.Faulted)
        End Select
    End Sub

    ''' <summary>
    ''' Handles a state change.
    ''' </summary>
    ''' <param name="NewState">New state to change into</param>
    ''' <remarks></remarks>
    Protected Sub ChangeState(NewState As CtrlState)
        ' A call with the current state raises nothing. StatusChange is raised before mCurState
        ' changes, so a handler that reads IsIdle still sees the old state. Exit and entry actions
        ' run after the event.
        If mCurState <> NewState Then
            RaiseEvent StatusChange(Me, NewState)
            Try
                OnStateExit(mCurState)
                mPrevState = mCurState
                mCurState = NewState
                OnStateEntry(mCurState)
            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.Error, "LLRPProcess: State change exception: {0}", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Executes when the LLRP_Worker thread enters a specific state.
    ''' </summary>
    ''' <param name="EnteringState">Current state of the worker.</param>
    ''' <remarks></remarks>
    Protected Sub OnStateEntry(EnteringState As CtrlState)
        Try
            Select Case EnteringState
                Case CtrlState.Idle

                Case CtrlState.Initializing

                Case CtrlState.ReadingTag

                Case CtrlState.ReadingTagForWrite

                Case CtrlState.ReadingTagForVerify

                Case CtrlState.KillingTag

                Case CtrlState.WritingTag

                Case CtrlState.Stopped

                Case CtrlState.Faulted
                    ' Entering Faulted always drops the connection. With mLLRPComm set to Nothing,
                    ' IsConnected turns False and ThreadMain starts a fresh connect on its next
                    ' pass. A second Faulted while already Faulted does nothing, since ChangeState
                    ' ignores same-state calls.
                    DisconnectDevice()
            End Select
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "LLRPProcess: On state entry exception {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Executes when the LLRP_Worker thread leaves a specific state.
    ''' </summary>
    ''' <param name="ExitingState">Current state of the worker.</param>
    ''' <remarks></remarks>
    Protected Sub OnStateExit(ExitingState As CtrlState)
        Try
            Select Case ExitingState
                Case CtrlState.Idle

                Case CtrlState.Initializing

                Case CtrlState.ReadingTag

                Case CtrlState.ReadingTagForWrite

                Case CtrlState.ReadingTagForVerify

                Case CtrlState.KillingTag

                Case CtrlState.WritingTag

                Case CtrlState.Stopped

            End Select
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "LLRPProcess: On state exit exception {0}", ex)
        End Try
    End Sub

#End Region

#Region "----- Connection Management -----"

    Private Sub ConnectionMgmt()

        ChangeState(CtrlState.Initializing)

        Dim Connected As Boolean = False


        ' Try the requested IP address.
        If Not String.IsNullOrEmpty(mIPAddress) Then
            Connected = ConnectIP(mIPAddress)
        End If

        ' Either an empty IP address or a failed connect ends here: the control moves to Faulted
        ' and pauses 1000 ms before ThreadMain tries again.
        If (Not Connected) AndAlso (Not IsConnected) Then
            ChangeState(CtrlState.Faulted)

            Threading.Thread.Sleep(1000)

        Else
            'Connection established.

            If InitDevice() Then
                mWasConnected = True
                RaiseEvent ConnectionStatusChanged(True)

                ' The connection / reader initialization succeeded.
                ChangeState(CtrlState.Idle)
            Else
                ' Connected but not initialised: the connection is dropped, the state stays
                ' Initializing, and the next pass retries.
                DisconnectDevice()
            End If
        End If
    End Sub

#Region "--- LLRPComm Control Management ---"
    Private Function ConnectIP(IP As String) As Boolean
        If (mLLRPComm Is Nothing) Then
            mLLRPComm = New LLRPComm

            ' Add event handlers to the llrp 
            AddHandler mLLRPComm.OnRoAccessReportReceived, AddressOf mLLRPComm_OnROAccessReportReceived
            AddHandler mLLRPComm.OnReaderEventNotification, AddressOf mLLRPComm_OnReaderEventNotification
            AddHandler mLLRPComm.OnKeepAlive, AddressOf mLLRPComm_OnKeepAlive
        Else
            ' A reused comm object keeps the handlers attached when it was created; only a new
            ' object gets them attached above.
            mLLRPComm.Disconnect()
        End If

        ' Perform a blocking connect. We will wait in this connect 
        ' until connection succeeds, times out, or is canceled.
        mLLRPComm.ConnectAndWait(IP)

        ' Return status
        Return mLLRPComm.IsConnected
    End Function

    ''' <summary>
    ''' ConnectionStatusChanged(False) fires only for a connection that had been reported as up,
    ''' because mWasConnected is set only after InitDevice succeeds. Handlers are detached before
    ''' the reset, so reports produced during it are not queued. mLLRPComm is then dropped, so the
    ''' next ConnectIP builds a new one and attaches its handlers again.
    ''' </summary>
    Private Sub DisconnectDevice()

        If mWasConnected Then

            mWasConnected = False
            RaiseEvent ConnectionStatusChanged(False)

        End If


        If Not mLLRPComm Is Nothing Then

            ' Remove the event handlers from the comm
            RemoveHandler mLLRPComm.OnRoAccessReportReceived, AddressOf mLLRPComm_OnROAccessReportReceived
            RemoveHandler mLLRPComm.OnReaderEventNotification, AddressOf mLLRPComm_OnReaderEventNotification
            RemoveHandler mLLRPComm.OnKeepAlive, AddressOf mLLRPComm_OnKeepAlive

            If mLLRPComm.IsConnected Then
                ResetDevice()
                mLLRPComm.Disconnect()
            End If

            mLLRPComm = Nothing

        End If

    End Sub

#End Region

#Region "--- RFID Control Configuration Initialization ---"
    ''' <summary>
    ''' Initialize the capabilities of the RFID Reader
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function InitDevice() As Boolean
        ' The order matters. The reset clears specs left by an earlier session. Impinj extensions
        ' are enabled before the capability query, so the Impinj detailed version can come back
        ' with it. The capabilities fill the power tables that SetReaderConfiguration looks up,
        ' and the check rejects a reader that reports no antennas or no power levels. mNumAntennas
        ' is zeroed first, so after any failure IsValidAntennaId rejects every id.
        Dim success As Boolean = False
        ' Set the number of antennas ot zero in case of failure
        mNumAntennas = 0
        ' Reset the reader
        success = ResetDevice()

        ' Enable Impinj extensions
        If success Then success = EnableImpinjExtensions()

        ' Get reader capabilities
        If success Then success = GetReaderCapabilities()

        ' Get Identification
        If success Then success = GetReaderIdentification()

        ' Verify the capabilties
        If success Then success = mNumAntennas > 0 AndAlso mTxPowerList.Count > 0

        If success Then
            success = SetReaderConfiguration()
        End If

        ' Enable events and reports
        If success Then success = mLLRPComm.EnableEventsAndReports()

        ' Return success
        Return success
    End Function

    ''' <summary>
    ''' Factory reset, then DeleteROSpec(0), which in LLRP removes every ROSpec. The delete runs
    ''' only if the reset succeeded.
    ''' </summary>
    Protected Function ResetDevice() As Boolean
        Dim success As Boolean = False

        success = mLLRPComm.ResetToFactoryDefaults()

        ' Delete all in RO Spec assume disconnected
        If (success) Then
            success = mLLRPComm.DeleteROSpec(0)
        End If

        ' Return success
        Return success
    End Function

    Protected Function EnableImpinjExtensions() As Boolean
        ' Enable Impinj Extensions
        ' Create an Enable Impinj Extensions Message
        Dim ieMsg As New IMPINJ_ENABLE_EXTENSIONS(0)

        ' Default result is Nothing
        Dim result As Message = Nothing
        Dim errMsg As ERROR_MESSAGE = Nothing

        ' Send message 
        mLLRPComm.SendMessage(ieMsg, result, errMsg)

        Dim success As Boolean = False

        ' Check the result
        If (result IsNot Nothing) Then

            ' Translate the result
            Dim ieResp As IMPINJ_ENABLE_EXTENSIONS_RESPONSE = Nothing

            ieResp = DirectCast(result, IMPINJ_ENABLE_EXTENSIONS_RESPONSE)
            If ieResp IsNot Nothing Then

                ' Verify the status is a success 
                ' When the status is a success, Impinj Extensions 
                ' have been enabled.
                If ieResp.LLRPStatus.StatusCode = StatusCode.M_Success Then
                    success = True
                Else
                    ' Log the reason that the status was not success
                    AppLogger.LogMsg(LogLevel.Warn, "Failed to enable Impinj Extensions: {0}", ieResp.LLRPStatus.ToString())
                End If
            End If
        Else

            ' Error
            If (errMsg IsNot Nothing) Then
                AppLogger.LogMsg(LogLevel.Warn, "Failed to enable Impinj Extensions: {0} {1} {2}", CUShort(errMsg.LLRPStatus.StatusCode), errMsg.LLRPStatus.StatusCode.ToString(), errMsg.LLRPStatus.ErrorDescription)
            Else
                AppLogger.LogMsg(LogLevel.Error, "Failed to enable Impinj Extensions: No Message Received")
            End If
        End If

        Return success
    End Function
    ''' <summary>
    ''' The Id format depends on the identification type. MAC bytes are joined with colons, and an
    ''' EPC is shown with its bit count, so 12 bytes give "EPC(96): " followed by the hex. Any other
    ''' type is joined with dashes. With several Identification parameters, the last one wins.
    ''' </summary>
    Protected Function GetReaderIdentification() As Boolean
        ' Get Reader ID
        ' Data will contain the reader's serial number.  
        Dim parameters As List(Of Parameter) = Nothing
        If mLLRPComm.GetReaderConfig(GetReaderConfigRequestedData.Identification,
                                     parameters, 0, 0, 0) Then
            For Each p As Parameter In parameters
                Dim t As ParameterType = p.Type
                If t = ParameterType.Identification Then
                    Dim id As Identification = DirectCast(p, Identification)

                    Select Case id.IDType
                        Case IdentificationType.MACAddress
                            mId = ArrayEx.AsString(id.ReaderID.ToArray(), "X2", ":")
                            Continue For
                        Case IdentificationType.EPC
                            mId = String.Format("EPC({0}): {1}", id.ReaderID.Count * 8, ArrayEx.AsString(id.ReaderID.ToArray(), "X2", ""))
                            Continue For
                    End Select
                    ' Unknown type
                    mId = ArrayEx.AsString(id.ReaderID.ToArray(), "X2", "-")
                End If
            Next
            Return True
        Else
            AppLogger.LogMsg(LogLevel.Error, "Failed to get reader identification")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both tables are cleared first, so a reconnect does not keep entries from an earlier reader.
    ''' Rx sensitivity entries come from GeneralDeviceCapabilities and Tx power entries from the UHF
    ''' band capabilities, each keyed by its table Index.
    ''' </summary>
    Protected Function GetReaderCapabilities() As Boolean
        ' clear power table
        mTxPowerList.Clear()

        mRxSensitivityList.Clear()

        ' Get reader capabilities
        Dim parameters As List(Of Parameter) = Nothing
        If mLLRPComm.GetReaderCapabilities(GetReaderCapabilitiesRequestedData.All, parameters) Then
            For Each p As Parameter In parameters
                Select Case p.Type
                    Case ParameterType.GeneralDeviceCapabilities

                        Dim dc As GeneralDeviceCapabilities
                        dc = DirectCast(p, GeneralDeviceCapabilities)


                        ' Get mfr, model and firmware
                        mMfrNameCode = dc.DeviceManufacturerName
                        mModelNameCode = dc.ModelName
                        mFirmwareVersion = dc.ReaderFirmwareVersion

                        ' Get capabilities
                        mNumAntennas = Math.Min(CInt(dc.MaxNumberOfAntennaSupported), MAX_ANTENNAS)

                        For Each subPar In dc.SubParameters
                            If subPar.Type = ParameterType.ReceiveSensitivityTableEntry Then
                                Dim SensEntry As ReceiveSensitivityTableEntry = DirectCast(subPar, ReceiveSensitivityTableEntry)
                                mRxSensitivityList.Add(SensEntry.Index, SensEntry.ReceiveSensitivityValue)
                            End If
                        Next subPar

                        Continue For
                    Case ParameterType.RegulatoryCapabilities
                        Dim c As RegulatoryCapabilities
                        c = DirectCast(p, RegulatoryCapabilities)
                        For Each sp2 In c.SubParameters
                            If sp2.Type = ParameterType.UHFBandCapabilities Then
                                Dim u As UHFBandCapabilities
                                u = DirectCast(sp2, UHFBandCapabilities)
                                For Each subparam In u.SubParameters
                                    If subparam.Type = ParameterType.TransmitPowerLevelTableEntry Then
                                        Dim PowerEntry As TransmitPowerLevelTableEntry
                                        PowerEntry = DirectCast(subparam, TransmitPowerLevelTableEntry)
                                        mTxPowerList.Add(PowerEntry.Index, PowerEntry.TransmitPowerValue)
                                    End If
                                Next
                            End If

                        Next
                        Continue For
                        'Get the detailed Version
                    Case ParameterType.Custom
                        Dim cp As CustomParameter = DirectCast(p, CustomParameter)
                        Dim subtype As UInt32 = cp.ParameterSubtype
                        Select Case subtype
                            Case 29
                                'Detailed Version
                                mRdrCap.DetailedVersion = DirectCast(p, ImpinjDetailedVersion)
                                Continue For
                        End Select

                End Select
            Next
            Return True
        Else
            AppLogger.LogMsg(LogLevel.Error, "Failed to get reader capabilities")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends one SET_READER_CONFIG. It turns event notifications on for ROSpec, antenna, exception
    ''' and connection events. It sets a default configuration on antenna 0 using the Tx power index
    ''' for mTxPower_dBm, which needs the capability tables already filled. It also drives GPO ports
    ''' 1 to 3 low.
    ''' </summary>
    Protected Function SetReaderConfiguration() As Boolean
        ' Set Reader Configuration
        Dim rens As New ReaderEventNotificationSpec()

        ' Enable the reader events and reports we need
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.AISpec_Event, False))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.Antenna_Event, True))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.GPI_Event, False))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.RFSurvey_Event, True))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.ROSpec_Event, True))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.Report_Buffer_Fill_Warning, False))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.Reader_Exception_Event, True))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.Connection_Attempt_Event, True))
        rens.EventNotificationState.Add(New EventNotificationState(NotificationEventType.Connection_Close_Event, True))

        ' Look up the transmit power and receive sensitivity indexes
        Dim txPowerIndex As UShort = mTxPowerList.GetTxPowerIndex(mTxPower_dBm)
        Dim rxSensitivityIndex As UShort = mRxSensitivityList.GetRxSensitivityIndex(mRxSensitivity_dBm)

        ' Set default Antenna configuration
        ' Create an antenna configuration on antenna ID 0 (all antennae)
        Dim ac As New AntennaConfiguration(0)
        ' Add an RF Receiver Parameter using the default receive sensitivity
        ac.RFReceiver.Add(New RFReceiver(1))
        ' Add an RF Transmitter Parameter using the selected transmit power
        ac.RFTransmitter.Add(New RFTransmitter(1, 0, txPowerIndex))
        ' Create a default C1G2 Inventory Command
        Dim c1g2IC As New C1G2InventoryCommand(False)
        ' Create a RF Control parameter 
        c1g2IC.SubParameters.Add(New C1G2RFControl(RFIDMode.RFIDModeIdentifier.AutoSet, 0))
        ' Create a Singulation control Parameter
        c1g2IC.SubParameters.Add(New C1G2SingulationControl(0, 36, 0))
        ' Add Impinj Inventory Search Mode 
        c1g2IC.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Dual_Target))
        ' Add the C1G2InventoryCommand to the AntennaConfiguration Airprotocol
        ' settings.  
        ac.AirProtocolInventoryCommandSettings.Add(c1g2IC)

        ' Set GPI port 3 (Header General Purpose Input) for monitoring
        Dim GPIHeaderState As New GPIPortCurrentState(3, True, GPIPortState.Low)
        ' Set GPI port 4 (Scanner Trigger) for monitoring
        Dim GPITriggerState As New GPIPortCurrentState(4, True, GPIPortState.Low)
        ' GPO port 1 and 2 configuration
        Dim GPO1Config As New ImpinjAdvancedGPOConfiguration(1, ImpinjGPOMode.LLRP_Connection_Status)
        Dim GPO2Config As New ImpinjAdvancedGPOConfiguration(2, ImpinjGPOMode.Reader_Inventory_Status)
        ' Set the reader configuration
        ' Create a Set Reader Configuration Message
        Dim sc As New SET_READER_CONFIG(0, False)
        sc.SubParameters.Add(rens)
        sc.SubParameters.Add(ac)

        Dim GPO1Data = New GPOWriteData(1, False)
        Dim GPO2Data = New GPOWriteData(2, False)
        Dim GPO3Data As New GPOWriteData(3, False)
        sc.SubParameters.Add(GPO1Data)
        sc.SubParameters.Add(GPO2Data)
        sc.SubParameters.Add(GPO3Data)


        ' Default result is Nothing
        Dim result As Message = Nothing
        Dim errMsg As ERROR_MESSAGE = Nothing

        ' Send the message
        mLLRPComm.SendMessage(sc, result)

        Dim success As Boolean = False

        ' If result returned is not nothing, the message was a response or error message
        If result IsNot Nothing Then
            ' Handle the response message
            Dim scResp As SET_READER_CONFIG_RESPONSE = Nothing

            scResp = DirectCast(result, SET_READER_CONFIG_RESPONSE)

            ' Our cast succeeded... message is the expected response
            If scResp IsNot Nothing Then
                If scResp.LLRPStatus.StatusCode = StatusCode.M_Success Then
                    success = True
                Else
                    AppLogger.LogMsg(LogLevel.Warn, "Failed to set reader configuration: {0}", scResp.LLRPStatus.ToString())
                End If
            End If
        Else
            ' If the result is nothing, an error occured while executing the command
            ' Get the ErrorMessage and log it
            errMsg = DirectCast(result, ERROR_MESSAGE)

            If errMsg IsNot Nothing Then
                AppLogger.LogMsg(LogLevel.Warn, "Failed to set reader configuration: {0} {1} {2}",
                                 CUShort(errMsg.LLRPStatus.StatusCode),
                                 errMsg.LLRPStatus.StatusCode.ToString(),
                                 errMsg.LLRPStatus.ErrorDescription)
            Else

                'If none of the above occur, an error occured with the comm link. Log it
                AppLogger.LogMsg(LogLevel.Error, "Failed to set reader configuration: No Message Received")
            End If
        End If

        Return success

    End Function

    ''' <summary>
    ''' Sets one GPO port. TryCast turns a reply of another type into a plain False instead of an
    ''' exception.
    ''' </summary>
    Protected Function SetGPOWriteData(PortNum As UShort, State As Boolean) As Boolean


        ' Create the SET_READER_CONFIG message
        Dim GPOData As New GPOWriteData(PortNum, State)
        Dim ConfigMsg = New SET_READER_CONFIG(0, False)
        ConfigMsg.SubParameters.Add(GPOData)

        ' Default result is Nothing
        Dim result As Message = Nothing
        Dim errMsg As ERROR_MESSAGE = Nothing

        ' Send the message
        mLLRPComm.SendMessage(ConfigMsg, result)

        Dim success As Boolean = False

        ' If the result returned is not nothing, the message was a response or error message
        If result IsNot Nothing Then
            ' Handle the SET_READER_CONFIG_RESPONSE
            Dim ConfigResp As SET_READER_CONFIG_RESPONSE

            ' Cast / Nothing assignment. 
            ConfigResp = TryCast(result, SET_READER_CONFIG_RESPONSE)

            ' Our cast succeeded... ConfigResp is the desired response.
            If ConfigResp IsNot Nothing Then

                ' Check for success status. If not, log the message.
                If ConfigResp.LLRPStatus.StatusCode = StatusCode.M_Success Then

                    ' Success.
                    success = True
                Else

                    ' Error
                    AppLogger.LogMsg(LogLevel.Warn, "Failed to set reader configuration: {0}", ConfigResp.LLRPStatus.ToString())
                End If
            End If
        Else

            ' No response was received.
            If errMsg IsNot Nothing Then
                AppLogger.LogMsg(LogLevel.Warn, "Failed to set reader configuration: {0} {1} {2}", CUShort(errMsg.LLRPStatus.StatusCode), errMsg.LLRPStatus.StatusCode.ToString(), errMsg.LLRPStatus.ErrorDescription)
            Else

                ' Neither an error or success was returned from the LLRP module. 
                AppLogger.LogMsg(LogLevel.Error, "Failed to set reader configuration: No Message Received")
            End If
        End If


        Return success
    End Function


    ''' <summary>
    ''' In LLRP, AccessSpecID 0 and ROSpecID 0 address every spec. The result reflects the ROSpec
    ''' deletion only, because the second assignment replaces the first. With no comm object there
    ''' is nothing to delete, and True is returned.
    ''' </summary>
    Protected Function DeleteAllSpecs() As Boolean
        Dim result As Boolean = True

        If (mLLRPComm IsNot Nothing) Then
            result = mLLRPComm.DeleteAccessSpec(0)
            result = mLLRPComm.DeleteROSpec(0)
        End If

        Return result
    End Function


#End Region
#End Region

#End Region

#Region "--- LLRPComm Event Handlers ---"

    ''' <summary>
    ''' Runs on the comm's thread. It only queues the report list, and all handling happens on the
    ''' worker, so reader and state changes stay on one thread. Empty lists are dropped, and an
    ''' exception raised here does not leave this handler.
    ''' </summary>
    Protected Sub mLLRPComm_OnROAccessReportReceived(sender As LLRPComm, ROAccessReport As RO_ACCESS_REPORT)
        Try
            AppLogger.LogMsg(LogLevel.Info, "OnROAccessReportReceived - Report Received")

            ' construct the rest of the message
            If Not ROAccessReport Is Nothing Then
                If ROAccessReport.TagReportData.Count > 0 Then
                    mTagEventQueue.Enqueue(ROAccessReport.TagReportData)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the comm's thread and changes no state of this class.
    ''' </summary>
    Protected Sub mLLRPComm_OnReaderEventNotification(sender As LLRPComm, ReaderEventNtfData As ReaderEventNotificationData)
        For Each EventParam As Parameter In ReaderEventNtfData.SubParameters

            Dim EventMsg As String = Nothing

            Select Case EventParam.Type

                Case ParameterType.ROSpecEvent
                    ' RO Spec Event
                    ' All RO Spec events except for an end-of-report event imply
                    ' shutdown of the RO Spec by the Reader
                    Dim SpecEvent As ROSpecEvent = DirectCast(EventParam, ROSpecEvent)
                    EventMsg = String.Format("ROSpecEvent: id: {0}, type: {1}, preemptingId: {2}", SpecEvent.ROSpecID, SpecEvent.EventType, SpecEvent.PreemptingROSpecID)
                    If (SpecEvent.ROSpecID = mROSpec.ROSpecID AndAlso
                        SpecEvent.EventType = ROSpecEventType.End_Of_ROSpec) Then

                    End If
                    Exit Select


                Case ParameterType.AISpecEvent
                    ' Inventory event. These don't indicate when an 
                    ' RO Spec or AI Spec is complete
                    Dim InvEvent As AISpecEvent = DirectCast(EventParam, AISpecEvent)
                    EventMsg = String.Format("AISpecEvent: id: {0}, type: {1}, index: {2}", InvEvent.ROSpecID, InvEvent.EventType, InvEvent.SpecIndex)

                    Exit Select

                Case ParameterType.AntennaEvent
                    Dim AntEvent As AntennaEvent = DirectCast(EventParam, AntennaEvent)
                    EventMsg = String.Format("AntennaEvent: id: {0}, eventtype: {1}", AntEvent.AntennaID, AntEvent.EventType)


                    Exit Select

                Case ParameterType.ConnectionAttemptEvent
                    Dim AttemptEvent As ConnectionAttemptEvent = DirectCast(EventParam, ConnectionAttemptEvent)
                    EventMsg = String.Format("ConnectionAttemptEvent: status: {0}", AttemptEvent.Status)

                Case ParameterType.ConnectionCloseEvent
                    Dim CloseEvent As ConnectionCloseEvent = DirectCast(EventParam, ConnectionCloseEvent)
                    EventMsg = String.Format("ConnectionCloseEvent: null")

                    Exit Select

                Case Else

                    ' Unknown event.  log as unknown
                    EventMsg = EventParam.ToString()
                    Exit Select
            End Select


        Next EventParam
    End Sub

    Protected Sub mLLRPComm_OnKeepAlive(sender As LLRPComm)

    End Sub

#End Region

#Region "--- LLRPComm Functional Procedures ---"


    ''' <summary>
    ''' Configures an antennna based on the varibales that are passed.
    ''' </summary>
    ''' <param name="AntennaId">Antenna ID to configure</param>
    ''' <param name="TxPower_dBm">Power</param>
    ''' <param name="RxSensitivity_dBm">Sensitivity</param>
    ''' <param name="C1G2IC">C1G2 Inventory Command</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function BuildAntennaConfiguration(AntennaId As UInt16, [TxPower_dBm] As Double, [RxSensitivity_dBm] As Integer, [C1G2IC] As C1G2InventoryCommand) As AntennaConfiguration
        ' Find closest Tx power
        TxPower_dBm = mTxPowerList.FindClosestTxPower(TxPower_dBm)

        ' Find closest RX sensitivity
        RxSensitivity_dBm = mRxSensitivityList.FindClosestRxSensitivity(RxSensitivity_dBm)

        ' Create Antenna Configuration
        Dim ac As New AntennaConfiguration(AntennaId)

        ' Add an RF Receiver Parameter using the selected receive sensitivity
        ac.RFReceiver.Add(New RFReceiver(mRxSensitivityList.GetRxSensitivityIndex(RxSensitivity_dBm)))

        ' Add an RF Transmitter Parameter using the selected transmit power
        ac.RFTransmitter.Add(New RFTransmitter(1, 0, mTxPowerList.GetTxPowerIndex(TxPower_dBm)))

        ' Add the C1G2InventoryCommand to the AntennaConfiguration Airprotocol
        ' settings.  
        ac.AirProtocolInventoryCommandSettings.Add(C1G2IC)

        ' The AntennaConfiguration is set up at this point
        Return ac

    End Function

    ''' <summary>
    ''' Build an ROSpec from all the antenna configurations
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function BuildROSpec(Config As RFIDMode) As ROSpec
        ' Create a Boundary Spec - Start and Stop Triggers
        Dim BoundarySpec As New ROBoundarySpec()
        ' Continuous-read spec under ROSPEC_ID. It starts as soon as it is enabled and has no
        ' ROSpec stop condition, so it runs until disabled. The AISpec duration is
        ' RFID_ROSpecTriggerDuration times 1000 in LLRP milliseconds: a setting of 2 gives 2000
        ' ms, and a negative setting fails the UInteger conversion. The report trigger N = 1 sends
        ' a report for each tag. Only enabled antennas are included; with none enabled, the AISpec
        ' lists no antennas.
        BoundarySpec.ROSpecStartTrigger = New ROSpecStartTrigger(ROSpecStartTriggerType.Immediate)
        BoundarySpec.ROSpecStopTrigger = New ROSpecStopTrigger(ROSpecStopTriggerType.Null, 0)

        ' Create a Tag Inventory Spec (AISpec) with inventory stop trigger on timeout
        Dim AIStopTrigger As New AISpecStopTrigger(AISpecStopTriggerType.Duration, CType(App.Configuration.RFID_ROSpecTriggerDuration * 1000, UInteger))

        ' Create the default inventory settings command
        Dim InvCommand As New C1G2InventoryCommand(False)

        ' Add the default inventory settings
        ' Add a RF Control parameter
        InvCommand.SubParameters.Add(New C1G2RFControl(CType(Config.ReaderMode, UShort), 0))

        ' Add a Singulation Control parameter
        InvCommand.SubParameters.Add(New C1G2SingulationControl(CType(Config.Session, Byte), 50, 0))

        ' Add Impinj Inventory Search Mode 
        Select Case Config.SearchMode
            Case RFIDMode.RFIDSearchMode.Dual_Target
                InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Dual_Target))
            Case RFIDMode.RFIDSearchMode.Reader_Selected
                InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Reader_Selected))
            Case RFIDMode.RFIDSearchMode.Single_Target
                InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Single_Target))
            Case RFIDMode.RFIDSearchMode.Single_Target_With_Suppression
                InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Single_Target_With_Suppression))
            Case Else
                InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Reader_Selected))
        End Select

        ' Add the default Inventory Parameter Spec to the Tag Inventory Spec
        Dim InvSpec As New AISpec()
        Dim InvParamSpec As New InventoryParameterSpec(1, AirProtocols.EPCGlobalClass1Gen2)


        ' Add the enabled Antenna Configurations to the Tag Inventory Spec
        For Each AntennaEntry As KeyValuePair(Of Integer, AntennaConfig) In mAntennaConfig
            Dim Antenna As AntennaConfig = AntennaEntry.Value
            ' Antennas with Enabled False are left out of both the antenna id list and the
            ' per-antenna settings.
            If Antenna.Enabled Then
                InvSpec.AntennaIDs.Add(CUShort(Antenna.AntennaId))
                ' The same InvCommand instance goes into every antenna's configuration, so
                ' changing it after this loop would change all of them.
                InvParamSpec.SubParameters.Add(BuildAntennaConfiguration(CUShort(Antenna.AntennaId), Antenna.TxPower_dBm, Antenna.RxSens_dBm, InvCommand))
            End If
        Next AntennaEntry

        ' Add the Boundary spec, InventorySpec, and Antenna configuration to the 
        ' appropriate containers
        InvSpec.SubParameters.Add(AIStopTrigger)
        InvSpec.SubParameters.Add(InvParamSpec)

        ' Create a custom Tag Report Spec. The default report spec only
        ' includes EPC-96.  Update the default setting to include RSSI
        ' and ROSpec ID information.
        Dim ReportSelector As New TagReportContentSelector()
        ReportSelector.EnableAccessSpecID = True
        ReportSelector.EnableAntennaID = True
        ReportSelector.EnableChannelIndex = False
        ReportSelector.EnableFirstSeenTimestamp = False
        ReportSelector.EnableInventoryParameterSpecID = False
        ReportSelector.EnableLastSeenTimestamp = False
        ReportSelector.EnablePeakRSSI = True
        ReportSelector.EnableROSpecID = False
        ReportSelector.EnableSpecIndex = False
        ReportSelector.EnableTagSeenCount = False

        ' Add the C1G2 EPC Memory Selector to get the EPC code
        Dim EPCSelector As New C1G2EPCMemorySelector(False, True)
        ReportSelector.SubParameters.Add(EPCSelector)

        ' Add the Impinj Custom Tag Report Selector to get the Serialized TID
        Dim ImpinjSelector As New ImpinjTagReportContentSelector()
        ImpinjSelector.SubParameters.Add(New ImpinjEnableSerializedTID(ImpinjSerializedTIDMode.Enabled))

        ' The ROReportSpec is responsible for the memory bank to be reported.
        Dim ReportSpec = New ROReportSpec(ROReportTriggerType.Upon_N_Tags_Or_End_Of_ROSpec, 1)
        ReportSpec.SubParameters.Add(ReportSelector)
        ReportSpec.SubParameters.Add(ImpinjSelector)

        ' Create the ROSpec
        Dim NewROSpec = New ROSpec(ROSPEC_ID,
                                0,
                                ROSpecState.Disabled)
        NewROSpec.SubParameters.Add(BoundarySpec)
        NewROSpec.SubParameters.Add(InvSpec)
        NewROSpec.SubParameters.Add(ReportSpec)

        Return NewROSpec

    End Function

    ''' <summary>
    ''' Differs from the configured overload in several ways: fixed mode 1000, a tag population of
    ''' 25, dual-target search, and every antenna in mAntennaConfig whether enabled or not. It also
    ''' asks for an optimized TID read alongside the serialized TID.
    ''' </summary>
    Protected Function BuildROSpec() As ROSpec
        AppLogger.LogMsg(LogLevel.Info, "BuildROSpec")

        ' Create a Boundary Spec - Start and Stop Triggers
        Dim BoundarySpec As New ROBoundarySpec()
        BoundarySpec.ROSpecStartTrigger = New ROSpecStartTrigger(ROSpecStartTriggerType.Immediate)

        ' Create an indefinite stop trigger
        BoundarySpec.ROSpecStopTrigger = New ROSpecStopTrigger(ROSpecStopTriggerType.Null, 0)

        ' Create a Tag Inventory Spec (AISpec) with inventory stop trigger on timeout
        Dim AIStopTrigger As New AISpecStopTrigger(AISpecStopTriggerType.Duration, 5000)

        ' Create the default inventory settings command
        Dim InvCommand As New C1G2InventoryCommand(False)

        ' Add the default inventory settings
        ' Add a RF Control parameter
        InvCommand.SubParameters.Add(New C1G2RFControl(RFIDMode.RFIDModeIdentifier.AutoSet, 0))

        ' Add a Singulation Control parameter
        InvCommand.SubParameters.Add(New C1G2SingulationControl(0,
                                                                25,
                                                                0))

        ' Add Impinj Inventory Search Mode 
        InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Dual_Target))

        ' Add the default Inventory Parameter Spec to the Tag Inventory Spec
        Dim InvParamSpec As New InventoryParameterSpec(1, AirProtocols.EPCGlobalClass1Gen2)


        ' Add the Antenna Configurations to the Tag Inventory Spec
        For Each AntennaEntry As KeyValuePair(Of Integer, AntennaConfig) In mAntennaConfig
            InvParamSpec.SubParameters.Add(BuildAntennaConfiguration(CUShort(AntennaEntry.Key), AntennaEntry.Value.TxPower_dBm, AntennaEntry.Value.RxSens_dBm, InvCommand))
        Next AntennaEntry

        Dim InvSpec As New AISpec()

        ' Add the Antenna IDs of those configured to the aiSpec
        For Each AntennaKey As Integer In mAntennaConfig.Keys
            InvSpec.AntennaIDs.Add(CUShort(AntennaKey))
        Next
        'Add the Boundary spec, InventorySpec, and Antenna configuration to the 
        'appropriate containers
        InvSpec.SubParameters.Add(AIStopTrigger)
        InvSpec.SubParameters.Add(InvParamSpec)

        'Create a custom Tag Report Spec
        'The default report spec only includes EPC-96.  Update the default setting
        'to include RSSI and ROSpec ID information.
        Dim ReportSelector As New TagReportContentSelector()
        ReportSelector.EnableAccessSpecID = True
        ReportSelector.EnableAntennaID = True
        ReportSelector.EnableChannelIndex = False
        ReportSelector.EnableFirstSeenTimestamp = False
        ReportSelector.EnableInventoryParameterSpecID = False
        ReportSelector.EnableLastSeenTimestamp = False
        ReportSelector.EnablePeakRSSI = True
        ReportSelector.EnableROSpecID = False
        ReportSelector.EnableSpecIndex = False
        ReportSelector.EnableTagSeenCount = False

        'Add the C1G2 EPC Memory Selector to get the EPC code
        Dim EPCSelector As New C1G2EPCMemorySelector(False, True)
        ReportSelector.SubParameters.Add(EPCSelector)

        'Add a custom report spec option
        Dim ImpinjSelector As New ImpinjTagReportContentSelector()
        Dim OptimizedRead As New ImpinjEnableOptimizedRead(ImpinjOptimizedReadMode.Enabled)

        Dim TIDRead As New C1G2Read(2, 0, C1G2MemoryBank.TID, 0, 6)
        OptimizedRead.SubParameters.Add(TIDRead)
        ImpinjSelector.SubParameters.Add(OptimizedRead)
        ImpinjSelector.SubParameters.Add(New ImpinjEnableSerializedTID(ImpinjSerializedTIDMode.Enabled))

        ' In LLRP, N = 0 sets no limit on the tag count, so this spec reports once per AISpec, at
        ' the end of each 5000 ms round.
        Dim ReportSpec = New ROReportSpec(ROReportTriggerType.Upon_N_Tags_Or_End_Of_AISpec, 0)
        ReportSpec.SubParameters.Add(ReportSelector)
        ReportSpec.SubParameters.Add(ImpinjSelector)

        Dim NewROSpec = New ROSpec(ROSPEC_IDW,
              0,
              ROSpecState.Disabled)
        NewROSpec.SubParameters.Add(BoundarySpec)
        NewROSpec.SubParameters.Add(InvSpec)
        NewROSpec.SubParameters.Add(ReportSpec)

        Return NewROSpec
    End Function

    ''' <summary>
    ''' Used both to find the tag before a write and to read it back for verification. It uses
    ''' single-target-with-suppression search and, like BuildROSpec(), every antenna in
    ''' mAntennaConfig regardless of Enabled. It shares ROSPEC_IDW with BuildROSpec(), so the two
    ''' cannot be on the reader together.
    ''' </summary>
    Protected Function BuildROSpec_ReadTag_ToWrite() As ROSpec
        AppLogger.LogMsg(LogLevel.Info, "BuildROSpec - BuildROSpec_ReadTag_ToWrite")

        ' Create a Boundary Spec - Start and Stop Triggers
        Dim BoundarySpec As New ROBoundarySpec()
        BoundarySpec.ROSpecStartTrigger = New ROSpecStartTrigger(ROSpecStartTriggerType.Immediate)

        BoundarySpec.ROSpecStopTrigger = New ROSpecStopTrigger(ROSpecStopTriggerType.Null, 0)

        ' Create a Tag Inventory Spec (AISpec) with inventory stop trigger on timeout
        Dim AIStopTrigger As New AISpecStopTrigger(AISpecStopTriggerType.Duration, 5000)

        ' Create the default inventory settings command
        Dim InvCommand As New C1G2InventoryCommand(False)

        ' Add the default inventory settings
        ' Add a RF Control parameter
        InvCommand.SubParameters.Add(New C1G2RFControl(RFIDMode.RFIDModeIdentifier.AutoSet, 0))

        ' Add a Singulation Control parameter
        InvCommand.SubParameters.Add(New C1G2SingulationControl(0,
                                                                25,
                                                                0))

        ' Add Impinj Inventory Search Mode 
        InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Single_Target_With_Suppression))

        ' Add the default Inventory Parameter Spec to the Tag Inventory Spec
        Dim InvParamSpec As New InventoryParameterSpec(1, AirProtocols.EPCGlobalClass1Gen2)

        ' Add the Antenna Configurations to the Tag Inventory Spec
        For Each AntennaEntry As KeyValuePair(Of Integer, AntennaConfig) In mAntennaConfig
            InvParamSpec.SubParameters.Add(BuildAntennaConfiguration(CUShort(AntennaEntry.Key), AntennaEntry.Value.TxPower_dBm, AntennaEntry.Value.RxSens_dBm, InvCommand))
        Next AntennaEntry

        Dim InvSpec As New AISpec()

        ' Add the Antenna IDs of those configured to the aiSpec
        For Each AntennaKey As Integer In mAntennaConfig.Keys
            InvSpec.AntennaIDs.Add(CUShort(AntennaKey))
        Next
        'Add the Boundary spec, InventorySpec, and Antenna configuration to the 
        'appropriate containers
        InvSpec.SubParameters.Add(AIStopTrigger)
        InvSpec.SubParameters.Add(InvParamSpec)

        'Create a custom Tag Report Spec
        'The default report spec only includes EPC-96.  Update the default setting
        'to include RSSI and ROSpec ID information.
        Dim ReportSelector As New TagReportContentSelector()
        ReportSelector.EnableAccessSpecID = True
        ReportSelector.EnableAntennaID = True
        ReportSelector.EnableChannelIndex = False
        ReportSelector.EnableFirstSeenTimestamp = False
        ReportSelector.EnableInventoryParameterSpecID = False
        ReportSelector.EnableLastSeenTimestamp = False
        ReportSelector.EnablePeakRSSI = True
        ReportSelector.EnableROSpecID = False
        ReportSelector.EnableSpecIndex = False
        ReportSelector.EnableTagSeenCount = False

        'Add the C1G2 EPC Memory Selector to get the EPC code
        Dim EPCSelector As New C1G2EPCMemorySelector(False, True)
        ReportSelector.SubParameters.Add(EPCSelector)

        'Add a custom report spec option
        Dim ImpinjSelector As New ImpinjTagReportContentSelector()
        ImpinjSelector.SubParameters.Add(New ImpinjEnableSerializedTID(ImpinjSerializedTIDMode.Enabled))

        ' N = 2 sends a report as soon as two tag entries are held, and otherwise when the 5000 ms
        ' AISpec ends. A second tag therefore shows up early as a multi-tag report, while a lone
        ' tag is reported at the end of the AISpec.
        Dim ReportSpec = New ROReportSpec(ROReportTriggerType.Upon_N_Tags_Or_End_Of_AISpec, 2)
        ReportSpec.SubParameters.Add(ReportSelector)
        ReportSpec.SubParameters.Add(ImpinjSelector)

        Dim NewROSpec = New ROSpec(ROSPEC_IDW,
              0,
              ROSpecState.Disabled)
        NewROSpec.SubParameters.Add(BoundarySpec)
        NewROSpec.SubParameters.Add(InvSpec)
        NewROSpec.SubParameters.Add(ReportSpec)

        Return NewROSpec
    End Function

    ''' <summary>
    ''' Write spec under ROSPEC_ID, the same id as the continuous-read spec, so callers delete all
    ''' specs before adding it. Its AISpec rounds last 50 ms each inside the 5000 ms ROSpec limit,
    ''' and each report carries one tag (N = 1).
    ''' </summary>
    Protected Function BuildROSpecForWrite() As ROSpec
        AppLogger.LogMsg(LogLevel.Info, "BuildROSpec")

        ' Create a Boundary Spec - Start and Stop Triggers
        Dim BoundarySpec As New ROBoundarySpec()
        ' Null start trigger: EnableROSpec alone does not run this spec. HandleWriteTagRequest
        ' sends StartROSpec after enabling it.
        BoundarySpec.ROSpecStartTrigger = New ROSpecStartTrigger(ROSpecStartTriggerType.Null)

        ' Duration stop: the ROSpec ends 5000 ms after it starts, which bounds how long the write
        ' AccessSpec can wait for its tag.
        BoundarySpec.ROSpecStopTrigger = New ROSpecStopTrigger(ROSpecStopTriggerType.Duration, 5000)

        ' Create a Tag Inventory Spec (AISpec) with inventory stop trigger on timeout
        Dim AIStopTrigger As New AISpecStopTrigger(AISpecStopTriggerType.Duration, 50)

        ' Create the default inventory settings command
        Dim InvCommand As New C1G2InventoryCommand(False)

        ' Add the default inventory settings
        ' Add a RF Control parameter
        InvCommand.SubParameters.Add(New C1G2RFControl(RFIDMode.RFIDModeIdentifier.AutoSet, 0))

        ' Add a Singulation Control parameter
        InvCommand.SubParameters.Add(New C1G2SingulationControl(0,
                                                                25,
                                                                0))

        ' Add Impinj Inventory Search Mode 
        InvCommand.SubParameters.Add(New ImpinjInventorySearchMode(ImpinjInventorySearchType.Dual_Target))

        ' Add the default Inventory Parameter Spec to the Tag Inventory Spec
        Dim InvParamSpec As New InventoryParameterSpec(1, AirProtocols.EPCGlobalClass1Gen2)

        ' Add the Antenna Configurations to the Tag Inventory Spec
        For Each AntennaEntry As KeyValuePair(Of Integer, AntennaConfig) In mAntennaConfig
            InvParamSpec.SubParameters.Add(BuildAntennaConfiguration(CUShort(AntennaEntry.Key), AntennaEntry.Value.TxPower_dBm, AntennaEntry.Value.RxSens_dBm, InvCommand))
        Next AntennaEntry

        Dim InvSpec As New AISpec()

        ' Add the Antenna IDs of those configured to the aiSpec
        For Each AntennaKey As Integer In mAntennaConfig.Keys
            InvSpec.AntennaIDs.Add(CUShort(AntennaKey))
        Next
        'Add the Boundary spec, InventorySpec, and Antenna configuration to the 
        'appropriate containers
        InvSpec.SubParameters.Add(AIStopTrigger)
        InvSpec.SubParameters.Add(InvParamSpec)

        'Create a custom Tag Report Spec
        'The default report spec only includes EPC-96.  Update the default setting
        'to include RSSI and ROSpec ID information.
        Dim ReportSelector As New TagReportContentSelector()
        ReportSelector.EnableAccessSpecID = True
        ReportSelector.EnableAntennaID = True
        ReportSelector.EnableChannelIndex = False
        ReportSelector.EnableFirstSeenTimestamp = False
        ReportSelector.EnableInventoryParameterSpecID = False
        ReportSelector.EnableLastSeenTimestamp = False
        ReportSelector.EnablePeakRSSI = True
        ReportSelector.EnableROSpecID = False
        ReportSelector.EnableSpecIndex = False
        ReportSelector.EnableTagSeenCount = False

        'Add the C1G2 EPC Memory Selector to get the EPC code
        Dim EPCSelector As New C1G2EPCMemorySelector(False, True)
        ReportSelector.SubParameters.Add(EPCSelector)

        'Add a custom report spec option
        Dim ImpinjSelector As New ImpinjTagReportContentSelector()
        ImpinjSelector.SubParameters.Add(New ImpinjEnableSerializedTID(ImpinjSerializedTIDMode.Enabled))

        Dim ReportSpec = New ROReportSpec(ROReportTriggerType.Upon_N_Tags_Or_End_Of_AISpec, 1)
        ReportSpec.SubParameters.Add(ReportSelector)
        ReportSpec.SubParameters.Add(ImpinjSelector)

        Dim NewROSpec = New ROSpec(ROSPEC_ID,
              0,
              ROSpecState.Disabled)
        NewROSpec.SubParameters.Add(BoundarySpec)
        NewROSpec.SubParameters.Add(InvSpec)
        NewROSpec.SubParameters.Add(New ImpinjLoopSpec(0))
        NewROSpec.SubParameters.Add(ReportSpec)

        Return NewROSpec
    End Function

    ''' <summary>
    ''' Builds a one-shot write. The target filter matches the TID bank from bit 0 over every bit of
    ''' TIDToEncode with an all-ones mask, so only a tag whose TID starts with exactly these words
    ''' qualifies. The data is written to the EPC bank from word 1, which in the Gen2 EPC bank
    ''' layout is the PC word following the CRC at word 0. The Operation_Count trigger of 1 ends the
    ''' AccessSpec after one execution.
    ''' </summary>
    Protected Function BuildTagWriteAccessSpec(TIDToEncode As List(Of UShort), TagDataToWrite As EPCEncoding, AccessSpecId As UInteger, OpSpecId As UShort, AntennaId As UShort, ROSpecId As UInteger) As AccessSpec
        AppLogger.LogMsg(LogLevel.Info, "BuildTagWriteAccessSpec")

        ' The Access Spec stops after a single operation.
        Dim AccessSpecStopTrigger As New AccessSpecStopTrigger(AccessSpecStopTriggerType.Operation_Count, 1)

        ' An Access Spec operates on one or more tags that meet a criteria.  This is
        ' specified by building an "Access Command".  The Access Command holds the
        ' following two pieces of information;
        ' 
        ' C1G2_Tag_Spec - The tags that meet the criteria of this spec
        ' Access Specifications - Any actions to be taken with the qualifying tags.
        Dim TIDWriter As New ByteWriter()
        TIDWriter.Write(TIDToEncode)

        ' Worked numbers: a 6-word TID gives 96 bits and a 12-byte mask of 0xFF. The division by 8
        ' is exact because the bit count is always a multiple of 16. A Nothing list throws at
        ' Count; an empty list gives a zero-bit match with an empty mask.
        Dim C1G2_Tag_Spec = New C1G2TagSpec()

        ' Number of TID bits to match (16 bits per word).
        Dim TIDBitCount As UShort = CUShort(TIDToEncode.Count * 16)

        ' Create the Byte Bit Mask array, one byte for every eight bits.
        Dim TIDMask As Byte() = New Byte(CUShort(TIDBitCount / 8) - 1) {}

        ' Initialize all the members to 0xFF.  This tells the LLRP (and the reader)
        ' that all the bits in the array are "This bit matters".
        For nDx As Integer = 0 To TIDMask.Length - 1
            TIDMask(nDx) = &HFF
        Next

        ' Add the parameter of the Tag Spec to the sub-parameters.
        C1G2_Tag_Spec.SubParameters.Add(
            (New C1G2TargetTag(C1G2MemoryBank.TID,
                               True,
                               0,
                               TIDBitCount,
                               TIDMask,
                               TIDBitCount,
                               TIDWriter.Data)))

        ' Build an Access Specifications.  These are the specific step by step actions
        ' that will be performed on the qualified tag.
        Dim AccessCommand = New AccessCommand()

        ' The C1G2 Tag Spec (created above) specifies which tags will receive the 
        ' an Access Specification
        AccessCommand.SubParameters.Add(C1G2_Tag_Spec)

        ' The Access Specification is a Write operation to the EPC memory bank.
        Dim WriteData As New List(Of UShort)(TagDataToWrite.GetFullData())

        ' Add the specific Write specification starting at word 1 of the EPC bank. Notice the 
        ' OpSpecId. The OpSpecId does not affect the reader's interactions with the
        ' tag. The OpSpecId only ties the specific Access Specification with the
        ' results of the Access Report.
        AccessCommand.SubParameters.Add(New C1G2Write(OpSpecId, 0, C1G2MemoryBank.EPC, 1, WriteData))

        ' Access Report Spec is what is sent on completion of the Access Spec.
        Dim AccessReport As New AccessReportSpec(AccessReportTriggerType.End_Of_AccessSpec)


        ' Build the AccessSpecification deignating the AntennaID to be used. Using '0' tells 
        ' the reader to enable the Access Spec for all Antennas. 
        ' Set the initial AccessSpecState to DISABLED (OFF). 
        ' Using a ROSpecID of 0 tells the reader to trigger this AccessSpec on any ROSpec
        Dim WriteAccessSpec = New AccessSpec(AccessSpecId,
                                             AntennaId,
                                             AirProtocols.EPCGlobalClass1Gen2,
                                             AccessSpecState.Disabled,
                                             ROSpecId)

        ' Add all the out parameters to the Access Spec.
        WriteAccessSpec.SubParameters.Add(AccessSpecStopTrigger)
        WriteAccessSpec.SubParameters.Add(AccessCommand)
        WriteAccessSpec.SubParameters.Add(AccessReport)

        ' Return the Access Spec Settings
        Return WriteAccessSpec
    End Function

#End Region

#Region "--- ROChange Table Handlers ---"

    ''' <summary>
    ''' Handles a Tag Event sent over the LLRP Driver
    ''' </summary>
    ''' <param name="TRDList"></param>
    ''' <remarks></remarks>
    Protected Sub HandleTagReport(TRDList As List(Of TagReportData))

        If TRDList Is Nothing Then
            AppLogger.LogMsg(LogLevel.Error, "LLRPControl: HandleTagEvent - No Tag Report Received ")
            Exit Sub
        End If

        ' Print out some debug info
        If TRDList.Count > 0 And mCurState = CtrlState.ReadingTagForVerify Then
            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagEvent - Tag List Count: {0}", TRDList.Count.ToString)
        End If

        AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagEvent - Current LLRP State: {0}", mCurState.ToString)

        ' Handle tag Reports.
        Try
            Dim TagAntennaId As UShort
            Dim TagPCBits As UShort = 0
            Dim EPCWords As UShort() = Nothing
            Dim TagAccessSpecId As UInteger = 0
            Dim TagRssi As SByte = 0
            Dim TIDWords As List(Of UShort)
            Dim ReportedTID As List(Of UShort) = Nothing
            Dim ReadResult As C1G2ReadOpSpecResult = Nothing
            Dim WriteResult As C1G2WriteOpSpecResult = Nothing

            Dim FoundTags As New ArrayList

            For Each Report As TagReportData In TRDList
                ' Get information about the tag

                TagAntennaId = 0
                ' Every field is reset for each report, so a value from one tag never carries into
                ' the next. PC bits stay 0 when the report has no C1G2PC parameter.
                TagPCBits = 0
                EPCWords = Nothing
                TIDWords = Nothing
                TagAccessSpecId = 0
                TagRssi = 0
                WriteResult = Nothing
                ReadResult = Nothing

                ' Loop throug the sub-parameters found in the collection
                For Each TagParam As Parameter In Report.SubParameters

                    Select Case TagParam.Type

                        Case ParameterType.AntennaID
                            ' Antenna ID
                            TagAntennaId = DirectCast(TagParam, AntennaID).AntennaID


                        Case ParameterType.C1G2PC
                            ' C1G2 PC bits not in summary, usually only needed if user needs the 
                            ' unresponsive EPC or PC bits to snapshot a tag in the field
                            TagPCBits = DirectCast(TagParam, C1G2PC).PCBits

                        Case ParameterType.EPC_96
                            ' EPC-96 Data
                            EPCWords = DirectCast(TagParam, EPC96).EPCAsWords

                        Case ParameterType.PeakRSSI
                            ' Peak RSSI
                            TagRssi = DirectCast(TagParam, PeakRSSI).PeakRSSI

                        Case ParameterType.FirstSeenTimestampUTC, ParameterType.FirstSeenTimestampUptime,
                             ParameterType.LastSeenTimestampUTC, ParameterType.LastSeenTimestampUptime,
                             ParameterType.ChannelIndex, ParameterType.TagSeenCount, ParameterType.ROSpecID,
                             ParameterType.InventoryParameterSpecID, ParameterType.C1G2CRC, ParameterType.SpecIndex,
                             ParameterType.ClientRequestOpSpecResult, ParameterType.C1G2KillOpSpecResult
                            ' Reported but not used.

                        Case ParameterType.C1G2ReadOpSpecResult
                            ' A successful read result sets TIDWords, and a serialized TID later
                            ' in the same report replaces it; the reverse order holds too. A
                            ' failed read leaves TIDWords as it was.
                            ReadResult = TryCast(TagParam, C1G2ReadOpSpecResult)
                            If ReadResult.Result = C1G2ReadResultType.Success Then
                                TIDWords = ReadResult.ReadData
                            End If



                        Case ParameterType.C1G2WriteOpSpecResult
                            WriteResult = TryCast(TagParam, C1G2WriteOpSpecResult)

                        Case ParameterType.Custom
                            ' Custom parameter - can contain Serialized TID
                            Dim CustomParam As CustomParameter = DirectCast(TagParam, CustomParameter)
                            Select Case CustomParam.ParameterSubtype


                                Case 55
                                    ' Serialized TID
                                    ' To get the Serialized TID, the Impinj custom parameter 
                                    ' ImpinjTagReportContentSelector must be added to the ROSpec.
                                    ReportedTID = DirectCast(TagParam, ImpinjSerializedTID).TID
                                    ' An empty serialized TID leaves any TIDWords taken from a
                                    ' read result untouched.
                                    If ReportedTID.Count > 0 Then
                                        TIDWords = New List(Of UShort)
                                        For Each TIDWord As UShort In ReportedTID
                                            TIDWords.Add(TIDWord)
                                        Next
                                    End If

                            End Select


                        Case ParameterType.EPCData
                            EPCWords = DirectCast(TagParam, EPCData).EPCAsWords

                        Case ParameterType.AccessSpecID

                            Dim SpecIdParam As AccessSpecID = TryCast(TagParam, AccessSpecID)
                            If Not SpecIdParam Is Nothing Then
                                TagAccessSpecId = SpecIdParam.AccessSpecID

                            End If

                        Case Else
                            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagEvent - Unknown SubParameter {0}", TagParam.Type)
                    End Select
                Next TagParam

                Dim TagEncoding As EPCEncoding = Nothing

                ' A report without EPC data leaves TagEncoding as Nothing, and it is still passed
                ' to the state handling below.
                If Not EPCWords Is Nothing Then
                    TagEncoding = EPCEncodingFactory.Create(TagPCBits, EPCWords)
                Else
                    AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagEvent - Length of EPC is Zero")
                End If

                AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - Current EPC: {0}", mCurState.ToString)

                Select Case mCurState
                    Case CtrlState.Idle
                        ' Exit Sub leaves the whole method, not just this report. The remaining
                        ' reports in TRDList are skipped and TRDList.Clear below is not reached.
                        Exit Sub

                    Case CtrlState.KillingTag
                        If TagAccessSpecId <> 0 Then
                            EPCEncodingFactory.Create(TagEncoding)
                        End If
                    Case CtrlState.ReadingTag, CtrlState.ReadingTagForVerify
                        AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - CtrlState.ReadingTagForVerify: ")

                        ' TagActivity copies the TID words into a list of its own.
                        Dim newTag As New TagActivity(TagEncoding, TagAntennaId, TagRssi, TIDWords)

                        ' Dedupe is keyed on SerializedTIDString, which is Nothing for a tag
                        ' reported without a TID. All such tags share that one key, so only the
                        ' first of them is reported until the seen list is replaced. With
                        ' mInventorySeenList set to Nothing (InventoryFilterType.None), every
                        ' report is passed on.
                        If Not mInventorySeenList Is Nothing Then
                            If (Not mInventorySeenList.Contains(newTag.SerializedTIDString)) Then
                                mInventorySeenList.Add(newTag.SerializedTIDString)
                                FoundTags.Add(newTag)
                            End If
                        Else
                            FoundTags.Add(newTag)
                        End If


                    Case CtrlState.ReadingTagForWrite
                        AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - ReadingTagForWrite")

                        ' There is no dedupe in this state. Two entries in one report list, even
                        ' for the same tag, count as two toward the single-tag check.
                        Dim tag As New TagActivity(TagEncoding, TagAntennaId, TagRssi, TIDWords)
                        FoundTags.Add(tag)


                    Case CtrlState.WritingTag, CtrlState.RewritingTag
                        ' Only reports that carry a write result matter here; plain inventory
                        ' reports from the write spec are ignored.
                        If WriteResult Is Nothing Then
                            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagEvent - WritingTag: WriteResult Is Nothing: ")
                        Else
                            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - RewriteTag")
                            HandleWriteTagResponse(New TagActivity(TagEncoding, TagAntennaId, TagRssi, TIDWords, WriteResult), WriteResult)
                        End If

                End Select
            Next Report


            ' Runs once per report list, after all its reports are collected, not once per tag.
            Select Case mCurState
                Case CtrlState.RewritingTag, CtrlState.WritingTag
                    AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - I'm in the writing process!")

                Case CtrlState.ReadingTag
                    ' Current state is Reading Tag
                    If FoundTags.Count > 0 Then
                        Dim TickText As String = Now.Hour.ToString & "_" & Now.Minute.ToString & "_" & Now.Second.ToString & "." & Now.Millisecond.ToString
                        AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - Tags Found: {0} - Tick: {1}", FoundTags.Count.ToString, TickText)

                        HandleProductTags(FoundTags)
                    End If

                Case CtrlState.ReadingTagForWrite

                    ' With exactly one tag, inventory stops now, so no further reports arrive
                    ' while the write is being set up. With zero tags or several, the spec is left
                    ' enabled.
                    If FoundTags.Count = 1 Then
                        mLLRPComm.DisableROSpec(mROSpec.ROSpecID)
                    End If

                    ' Called for every report list in this state, including empty ones. The
                    ' handler chooses between waiting, reporting several tags, and queuing the
                    ' write.
                    Handle_Result_2020_ReadTag4Write(FoundTags)

                Case CtrlState.ReadingTagForVerify
                    AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - State = ReadingTagForVerify {0} - {1}", FoundTags.Count.ToString, mTagToVerify)
                    HandleVerifyTag(FoundTags)
            End Select


            ' TRDList is the list queued from the RO_ACCESS_REPORT, so this empties that report's
            ' tag list.
            TRDList.Clear()

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Warn, "LLRPControl: HandleTagList - {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the <see cref="TagsObserved"/> event with the discovered tags.
    ''' </summary>
    ''' <param name="TagList">ArrayList of discovered tags</param>
    ''' <remarks></remarks>
    Protected Sub HandleProductTags(TagList As ArrayList)
        RaiseEvent TagsObserved(Me, TagList, mCurState)
    End Sub

#End Region

#Region "--- Handling Specific Events ---"
    Protected Function HandleChangeAntennaSettings() As Boolean
        AppLogger.LogMsg(LogLevel.Info, "HandleChangeAntennaSettings")
        Dim success As Boolean = False


        ' All specs are removed and the continuous-read spec is rebuilt from mConfig and
        ' mAntennaConfig, so changes made through SetRFIDConfig or SetAntennaConfiguration reach
        ' the reader here. The spec is enabled only while reading is on; otherwise it is added but
        ' left disabled.
        If DeleteAllSpecs() Then

            ' Build the AntennaConfiguration ROSpec
            mROSpec = BuildROSpec(mConfig)

            ' Add the new ROSpec
            success = mLLRPComm.AddROSpec(mROSpec)

            ' If 'mReadEnable' is set, enable the spec.
            ' This flag indicates that the RFID reading process
            ' should be enabled. If it is disabled, do not
            ' re-enable it though.
            If mReadEnable Then
                If success Then
                    success = mLLRPComm.EnableROSpec(mROSpec.ROSpecID)
                End If
            End If

        Else

            ' Error
            ChangeState(CtrlState.Faulted)
        End If
        Return success
    End Function

    ''' <summary>
    ''' Specs are deleted first because the ROSpec id is fixed and a second spec with the same id
    ''' would not be accepted alongside the first.
    ''' </summary>
    Protected Function HandleEnableRead() As Boolean
        AppLogger.LogMsg(LogLevel.Info, "HandleReadTagEvent")
        Dim success As Boolean = False

        If DeleteAllSpecs() Then

            ' Build the AntennaConfiguration ROSpec
            mROSpec = BuildROSpec(mConfig)

            ' Add the ROSpec
            success = mLLRPComm.AddROSpec(mROSpec)

            ' To make it a continuous read - Enable the spec
            If success Then
                success = mLLRPComm.EnableROSpec(mROSpec.ROSpecID)
            End If
        End If

        Return success
    End Function

    ''' <summary>
    ''' Before any spec has been built there is none to disable. The return value is the delete
    ''' result alone.
    ''' </summary>
    Protected Function HandleDisableROSpec() As Boolean
        AppLogger.LogMsg(LogLevel.Info, "HandleDisableROSpec")

        ' Stop the current spec and remove all specs
        If mROSpec IsNot Nothing Then mLLRPComm.DisableROSpec(mROSpec.ROSpecID)

        Return DeleteAllSpecs()
    End Function

    Protected Sub Handle_2020_ReadTag4Write()
        AppLogger.LogMsg(LogLevel.Info, "RFIDControl::Handle_2020_ReadTag4Write - Reading Tag to Write - START process")

        Dim success As Boolean = False

        ' Delete the current inventory spec.
        If DeleteAllSpecs() Then

            ' Build the special Inventory Spec
            mROSpec = BuildROSpec_ReadTag_ToWrite()
            AppLogger.LogMsg(LogLevel.Info, "RFIDControl::Handle_2020_ReadTag4Write - Reading Tag to Write - Built the ROSpec for Reading tag to write")

            success = mLLRPComm.AddROSpec(mROSpec)
            AppLogger.LogMsg(LogLevel.Info, "RFIDControl::Handle_2020_ReadTag4Write - Reading Tag to Write - State: {0}", success.ToString)

            If success Then

                ' The state moves only after the spec has been accepted, so a failed add leaves
                ' the previous state and no read running.
                ChangeState(CtrlState.ReadingTagForWrite)

                AppLogger.LogMsg(LogLevel.Info, "RFIDControl::Handle_2020_ReadTag4Write - ReadingTagForWrite - START process")

                success = mLLRPComm.EnableROSpec(mROSpec.ROSpecID)
            End If


        End If
    End Sub

    Protected Sub Handle_Result_2020_ReadTag4Write(TagList As ArrayList)
        Try

            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleTagList - State = ReadingTagForWrite {0}", TagList.Count.ToString)

            ' Nothing was found in this report: no event is raised and the read spec stays
            ' enabled. For more than one tag, the spec was not disabled either, so the check runs
            ' again on the next report.
            If TagList.Count = 0 Then
                ' Did not find a tag to write.
                Exit Sub
            ElseIf TagList.Count > 1 Then
                ' Found more than 1 tag.  The user must clear the coast!
                RaiseEvent RFIDEvent(Me, CtrlEventId.EventMultipleTag, False, "Multiple Tags in the coast.")
            Else
                Dim FoundTag As TagActivity = TagList(0)

                ' Antenna 1, a 5000 ms timeout and ReWrite False are fixed here. The TID of the
                ' single tag becomes the match filter of the write, so a tag whose TID differs is
                ' not written even if it enters the field first. A tag reported without a TID
                ' leaves SerializedTID as Nothing. BuildTagWriteAccessSpec then throws on its
                ' Count, and the exception reaches ThreadMain, which moves to Faulted.
                Dim WriteRequest As New WriteTagRequest(1, mTag2020ToWrite, False, 5000, FoundTag.SerializedTID)
                ' Queued rather than called, so the write starts from the command loop after this
                ' report list has been handled.
                mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.WriteTagStart, WriteRequest))
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "LLRPControl: Process Write Result Exception - {0}", ex.Message & "; " & ex.ToString)
        End Try

    End Sub

    Protected Sub Handle_2020_ReadTagToVerify()
        AppLogger.LogMsg(LogLevel.Info, "RFIDControl::Handle_2020_ReadTag4Write - Reading Tag to Verify - START process")


        ' Delete the Inventory Spec
        If DeleteAllSpecs() Then

            ' Acquire the special RO Spec
            mROSpec = BuildROSpec_ReadTag_ToWrite()

            ' Add the RO Spec
            If mLLRPComm.AddROSpec(mROSpec) Then


                ' As in Handle_2020_ReadTag4Write, the state moves only once the spec has been
                ' accepted.
                ChangeState(CtrlState.ReadingTagForVerify)

                ' Enable the RO Spec
                mLLRPComm.EnableROSpec(mROSpec.ROSpecID)
                RaiseEvent RFIDEvent(Me, CtrlEventId.ReadTagForWrite, True, "Reader is looking for a tag to verify")
            End If
        End If

    End Sub

    Protected Sub HandleWriteTagRead(TagList As ArrayList)

        AppLogger.LogMsg(LogLevel.Info, "RFIDControl:: HandleWriteTagRead")

        If TagList.Count = 0 Then
            ' Did not find a tag to write.
            ' Put something in the Queue to 
            mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.TagWriteFailed, "No Tags In Coast to Write"))

        ElseIf TagList.Count = 1 Then
            ' Must be the specific tag we are looking for.
            Dim CurTag As EPCEncoding = TagList(0).EPCTag

            Dim TagTID As List(Of UShort) = DirectCast(TagList(0), TagActivity).SerializedTID

            Dim WriteAccessSpec As AccessSpec = BuildTagWriteAccessSpec(TagTID, CurTag, 42, 1, 1, mROSpec.ROSpecID)
            mLLRPComm.AddAccessSpec(WriteAccessSpec)
            mLLRPComm.EnableAccessSpec(WriteAccessSpec.AccessSpecID)

        Else
            ' cannot write on 2 tags - put something in the Queue to cancel.
            mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.TagWriteFailed, "2 or More Tags in Range"))
        End If
    End Sub

    Protected Sub HandleWriteTagResponse(WrittenTag As TagActivity, WriteResult As C1G2WriteOpSpecResult)
        AppLogger.LogMsg(LogLevel.Info, "RFIDControl:: HandleWriteTagResponse - {0}", WriteResult.Result.ToString)

        ' The outcome goes through the command queue, so the stop and the WriteDataResponse event
        ' happen in the next command drain, after this report list is finished.
        If WriteResult.Result = C1G2WriteResultType.Success Then
            ' tell the command queue that the tag has been written.
            mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.TagWritten, WrittenTag))
        Else
            ' tell the command queue that the write has failed.
            mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.TagWriteFailed, WriteResult.Result.ToString))
        End If

    End Sub

    Protected Sub HandleVerifyTag(TagList As ArrayList)

        Try

            If Not TagList Is Nothing Then

                AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleVerifyTag - Number of Tags in Coast: {0}", TagList.Count.ToString)

                ' No tag yet: the control stays in ReadingTagForVerify and waits for the next
                ' report.
                If TagList.Count = 0 Then
                    ' Did not find a tag to verify.
                    Exit Sub

                ElseIf TagList.Count > 1 Then
                    ' Found more than 1 tag.  The user must clear the coast!
                    RaiseEvent RFIDEvent(Me, CtrlEventId.EventVerifyFailed, False, "Multiple Tags in the coast.")

                Else
                    Dim FoundTag As TagActivity = TagList(0)

                    If Not FoundTag Is Nothing Then
                        ' A match means the read-back EPC compares equal to mTag2020ToWrite, so a
                        ' verify only means something after Start_2020_WriteTag has set that
                        ' value.
                        If (FoundTag.EPCTag.CompareTo(mTag2020ToWrite) = 0) Then
                            ' Passed the Verification Process
                            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleVerifyTag - Get the Same Tag")
                            RaiseEvent RFIDEvent(Me, CtrlEventId.EventVerifyTagSuccess, True, "Passed Verification - Tag Write is the same as the Reader Read")
                        Else
                            ' Failed the verification process
                            AppLogger.LogMsg(LogLevel.Info, "LLRPControl: HandleVerifyTag - Did not get the same tag")
                            RaiseEvent RFIDEvent(Me, CtrlEventId.EventVerifyFailed, False, "Failed Verification - No Match with the Tag being written")
                        End If
                        HandleProductTags(TagList)

                        ' Regardless of the outcome, stop the Tag Reading process and move to the IDLE state.
                        mCommandQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagStop))
                        ' Going Idle at once makes any report list already queued hit the Idle
                        ' branch, so one read gives one verify result. The queued ReadTagStop then
                        ' disables and removes the spec.
                        ChangeState(CtrlState.Idle)
                    End If
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Warn, "LLRPControl: HandleVerifyTag - Exception - {0}", ex.Message & "; " & ex.ToString)
        End Try
    End Sub


    Protected Sub HandleWriteTagStart()
        Try

            AppLogger.LogMsg(LogLevel.Info, "RFIDControl:: HandleWriteTagStart")
            DeleteAllSpecs()

            ' Build the AntennaConfiguration ROSpec
            mROSpec = BuildROSpec()

            ' Add the new ROSpec
            mLLRPComm.AddROSpec(mROSpec)

            ' Enable the Spec
            mLLRPComm.EnableROSpec(mROSpec.ROSpecID)


        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Warn, "RFIDControl - Tag to Write Start - Exception: {0}", ex.Message & "; " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The ROSpec is added, still disabled, before the AccessSpec that names
    ''' its id. The AccessSpec is enabled before the ROSpec starts, so the first inventory round can
    ''' already perform the write. StartROSpec is needed because BuildROSpecForWrite uses a Null
    ''' start trigger, so enabling alone does not run it. The return value is the StartROSpec result
    ''' alone.
    ''' </summary>
    Protected Function HandleWriteTagRequest(WTR As WriteTagRequest) As Boolean
        AppLogger.LogMsg(LogLevel.Info, "RFIDControl:: HandleWriteTagStart")
        ' All specs are cleared first because the ROSpec id and AccessSpec id 42 are fixed values
        ' and would clash with specs left from an earlier read. This runs even when WTR is
        ' Nothing, so that case still leaves the reader with no specs.
        DeleteAllSpecs()

        If WTR Is Nothing Then Return False
        ' Keep a copy of the request
        mWriteTagReq = New WriteTagRequest(WTR)

        ' Build the AntennaConfiguration ROSpec
        mROSpec = BuildROSpecForWrite()

        ' Add the new ROSpec
        mLLRPComm.AddROSpec(mROSpec)

        ' Move to the Writing Tag state
        ChangeState(CtrlState.WritingTag)

        ' build AccessSpec
        mAccessSpec = BuildTagWriteAccessSpec(WTR.TagTID, mWriteTagReq.TagData, 42, 1, 1, mROSpec.ROSpecID)
        ' AccessSpec id 42, OpSpec id 1 and antenna 1 are fixed. The spec is bound to the id of
        ' mROSpec, so it only runs inside the write ROSpec.
        mLLRPComm.AddAccessSpec(mAccessSpec)
        mLLRPComm.EnableAccessSpec(mAccessSpec.AccessSpecID)

        ' Enable the Spec
        mLLRPComm.EnableROSpec(mROSpec.ROSpecID)

        AppLogger.LogMsg(LogLevel.Info, "RFIDControl:: HandleWriteTagStart")

        Return mLLRPComm.StartROSpec(mROSpec.ROSpecID)
    End Function

#End Region

End Class
