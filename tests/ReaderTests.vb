Imports System.Collections.Concurrent
Imports Initialization2020
Imports CabineTRACK.Spaces2020.TagStructure

''' <summary>
''' LLRPControl as frmMain drives it, against the reader stand-in on this machine.
''' </summary>
Public Class ReaderTests
    Implements IDisposable

    ''' <summary>
    ''' Each pair differs only in its last digits. The ordered comparisons below rely on TID1
    ''' sorting before TID2 and EPC1 before EPC2.
    ''' </summary>
    Friend Const TID1 = "E2801160200074CF085A0012"
    Friend Const TID2 = "E2801160200074CF085A0099"
    Friend Const EPC1 = "300833B2DDD9014000000001"
    Friend Const EPC2 = "300833B2DDD9014000000002"

    ''' <summary>
    ''' Built with 0 and then reached through mReader.Port, so the port in use is read back rather
    ''' than fixed.
    ''' </summary>
    Private ReadOnly mReader As New ReaderStandIn.Reader(0)
    Private ReadOnly mCtrl As LLRPControl
    Private ReadOnly mMessages As New ConcurrentQueue(Of String)
    Private ReadOnly mObserved As New ConcurrentQueue(Of LLRPControl.TagActivity)
    Private ReadOnly mStates As New ConcurrentQueue(Of LLRPControl.CtrlState)
    ''' <summary>
    ''' Nullable so a test can tell "no WriteDataResponse yet" (Nothing) from a failed write
    ''' (False).
    ''' </summary>
    Private mWritten As Boolean?
    Private mWrittenTag As LLRPControl.TagActivity

    ''' <summary>
    ''' xUnit runs this before each test, so every test starts with a fresh reader and a control
    ''' that is already connected and idle.
    ''' </summary>
    Public Sub New()
        CabineTrk128Factory.Register()
        mReader.Start()
        mCtrl = New LLRPControl("127.0.0.1:" & mReader.Port)
        ' Antenna 1 is enabled on each connect, so reads report antenna 1 until
        ' ChangeAntennaConfig pushes other settings.
        AddHandler mCtrl.ConnectionStatusChanged, Sub(Connected) If Connected Then mCtrl.SetAntennaConfiguration(1, True, 30, -70)
        ' Tags is copied to an array before enqueueing. The queues are concurrent so the events
        ' can fill them while the test thread polls them.
        AddHandler mCtrl.TagsObserved, Sub(s, Tags, State) Array.ForEach(Tags.ToArray(), Sub(t) mObserved.Enqueue(t))
        ' mWrittenTag is set before mWritten, so once the wait sees mWritten.HasValue, the tag has
        ' already been stored.
        AddHandler mCtrl.WriteDataResponse, Sub(s, Ok, Tag, Msg)
                                                mWrittenTag = Tag
                                                mWritten = Ok
                                            End Sub
        AddHandler mCtrl.StatusChange, Sub(s, State) mStates.Enqueue(State)
        AddHandler mCtrl.RFIDEvent, Sub(s, Id, Ok, Msg) mMessages.Enqueue(Msg)
        mCtrl.Start()
        Assert.True(WaitFor(Function() mCtrl.IsConnected AndAlso mCtrl.IsIdle, 10))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mCtrl.ShutdownWithWait(5000)
        mReader.Stop()
    End Sub

    Private Function NewTag(Id As Integer) As CabinetTrk128
        ' Uses today's year and day of year, so the hex form depends on the run date. Tests
        ' compare only against tags built the same way on the same run.
        Return New CabinetTrk128(CabinetTrk128.FilterValues.ReservedSpace, CabinetTrk128.Tag_Type.Base128, Now.Year, Now.DayOfYear, Id)
    End Function

    <Fact>
    Public Sub Connect_GivesTheReaderFacts()
        Assert.Equal("IMPINJ", mCtrl.MfrName)
        Assert.NotEqual("N/A", mCtrl.ModeName)
        Assert.NotEqual("N/A", mCtrl.FirmwareVersion)
        Assert.Equal(4, mCtrl.NumAntennas)
        Assert.Equal("3701234567 - 00:16:25:12:34:56", mCtrl.ActivationKey)
    End Sub

    <Fact>
    Public Sub ContinuousRead_ReportsEachTidOnce_AndDisableReadGoesIdle()
        ' A DisableRead before any read has started leaves the control idle and connected.
        mCtrl.DisableRead()
        mReader.AddTag(TID1, EPC1)
        mReader.AddTag(TID2, EPC2)
        mCtrl.EnableRead()
        Assert.True(WaitFor(Function() mObserved.Count >= 2, 10))
        ' The extra wait after both tags appear gives time for repeat reports. The next assert
        ' requires exactly one entry per TID.
        Threading.Thread.Sleep(4500)
        ' Sorted before comparing because the order in which tags are observed is not fixed.
        Assert.Equal({TID1, TID2}, mObserved.Select(Function(t) t.SerializedTIDString).OrderBy(Function(t) t))
        mCtrl.DisableRead()
        Assert.True(WaitFor(Function() mCtrl.IsIdle, 5))
        ' No Faulted state may have been raised at any point, including by the early DisableRead.
        Assert.DoesNotContain(LLRPControl.CtrlState.Faulted, mStates)
    End Sub

    <Fact>
    Public Sub WriteTag_WritesTheSingleTag_AndVerifyPassesForItOnly()
        mReader.AddTag(TID1, EPC1)
        Dim Tag = NewTag(42)
        mCtrl.Start_2020_WriteTag(Tag)
        Assert.True(WaitFor(Function() mWritten.HasValue, 20))
        Assert.True(mWritten.Value)
        Assert.Equal(TID1, mWrittenTag.SerializedTIDString)
        Assert.DoesNotContain("Failed - To Write Tag Value", mMessages)
        Dim Held = mReader.Tags.Single()
        ' The full hex is the 4-digit PC word followed by the EPC. The reader's PC formatted as
        ' X4, plus its EPC hex, must therefore equal it.
        Assert.Equal(Tag.GetHexStringFull(), Held.PC.ToString("X4") & Held.EpcHex)

        ' Verification starts only once the write has returned the control to idle.
        Assert.True(WaitFor(Function() mCtrl.IsIdle, 10))
        mCtrl.Start_2020_VerifyTag()
        Assert.True(WaitFor(Function() mMessages.Any(Function(m) m.StartsWith("Passed Verification")), 20))
        ' mObserved is expected to hold only the single tag seen during this verify.
        Assert.True(WaitFor(Function() mObserved.Count = 1, 5))

        mReader.RemoveTag(TID1)
        ' TID2 now carries a different tag, id 43. Substring(4) drops the four PC hex digits so
        ' only the EPC is stored. Verify must fail because it no longer matches tag 42.
        mReader.AddTag(TID2, NewTag(43).GetHexStringFull().Substring(4))
        mCtrl.Start_2020_VerifyTag()
        Assert.True(WaitFor(Function() mMessages.Any(Function(m) m.StartsWith("Failed Verification")), 20))
    End Sub

    <Fact>
    Public Sub WriteTag_WithTwoTagsInTheField_WritesNothing()
        mReader.AddTag(TID1, EPC1)
        mReader.AddTag(TID2, EPC2)
        mCtrl.Start_2020_WriteTag(NewTag(42))
        ' With two tags in the field the write is refused. The message is matched exactly, and
        ' afterwards both EPCs must be unchanged.
        Assert.True(WaitFor(Function() mMessages.Contains("Multiple Tags in the coast."), 20))
        Assert.False(mWritten.HasValue)
        Assert.Equal({EPC1, EPC2}, mReader.Tags.Select(Function(t) t.EpcHex).OrderBy(Function(t) t))
    End Sub

    <Fact>
    Public Sub ChangeAntennaConfig_PushesTheAntennaSettings()
        mReader.AddTag(TID1, EPC1)
        mCtrl.EnableRead()
        ' Antenna 1 must report first, confirming the connect-time configuration before it is
        ' changed.
        Assert.True(WaitFor(Function() mObserved.Any(Function(t) t.Antenna = 1), 10))
        ' Antenna 1 is turned off and antenna 2 on, then the filter is cleared and the settings
        ' are pushed. The test passes once a read arrives from antenna 2.
        mCtrl.SetAntennaConfiguration(1, False, 30, -70)
        mCtrl.SetAntennaConfiguration(2, True, 30, -70)
        mCtrl.ClearInventoryFilter()
        mCtrl.ChangeAntennaConfig()
        Assert.True(WaitFor(Function() mObserved.Any(Function(t) t.Antenna = 2), 10))
    End Sub

End Class
