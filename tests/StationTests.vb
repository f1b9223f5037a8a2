Imports Initialization2020
Imports CabineTRACK.Spaces2020.TagStructure
Imports RenleTro.Spaces2020.Core

''' <summary>
''' The station's main window with the reader and Core stand-ins on this machine.
''' </summary>
Public Class StationTests
    Implements IDisposable

    ''' <summary>
    ''' The same value ReaderTests expects from ActivationKey. StartCore hands it to the CoreServer
    ''' as its key, so this station is accepted; the refusal test passes a different key.
    ''' </summary>
    Private Const KEY = "3701234567 - 00:16:25:12:34:56"

    Private ReadOnly mReader As New ReaderStandIn.Reader(0)
    ''' <summary>
    ''' Captured before the constructor points the configuration at the local reader, so Dispose can
    ''' put both settings back.
    ''' </summary>
    Private ReadOnly mAddress As String = App.Configuration.Impinj_Reader_Address
    Private ReadOnly mEndPoint As String = App.Configuration.CoreEndPointName
    Private mCore As CoreStandIn.CoreServer
    Private ReadOnly mMessages As New List(Of String)

    Public Sub New()
        mReader.Start()
        ' Only the in-memory configuration is changed, not the file. frmMain is expected to take
        ' the reader address from it.
        App.Configuration.Impinj_Reader_Address = "127.0.0.1:" & mReader.Port
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Configuration.Impinj_Reader_Address = mAddress
        App.Configuration.CoreEndPointName = mEndPoint
        mReader.Stop()
        ' mCore stays Nothing in the test that never starts a Core.
        If mCore IsNot Nothing Then mCore.Stop()
    End Sub

    Private Sub StartCore(Key As String)
        mCore = New CoreStandIn.CoreServer(0, {Key})
        mCore.Start()
        ' Set after Start so that mCore.Port holds the port actually in use.
        App.Configuration.CoreEndPointName = "127.0.0.1:" & mCore.Port
    End Sub

    Private Function Observations() As String()
        ' Copies the list while holding a lock on it, so each poll of Observations works on a
        ' fixed array.
        SyncLock mCore.Observations
            Return mCore.Observations.ToArray()
        End SyncLock
    End Function

    <Fact>
    Public Sub Station_InitialisesATag_WhenTheCoreAsks()
        mReader.AddTag(ReaderTests.TID1, ReaderTests.EPC1)
        StartCore(KEY)
        ' Not in a Using block, because mnuExit at the end is expected to close and dispose the
        ' window itself.
        Dim Main As New frmMain
        Main.Show()
        Assert.True(WaitFor(Function() Main.lblCurrentState.Text = "Waiting", 20))
        Assert.True(Main.SystemIsReady)
        Assert.Equal("RFID:Idle", Main.lblRFIDStatus.Text)
        ' Each lamp stands right of its own caption.
        Assert.Equal(Main.TableLayoutPanel5.GetColumn(Main.Label4) + 1, Main.TableLayoutPanel5.GetColumn(Main.picCoreStatus))
        Assert.Equal(Main.TableLayoutPanel5.GetColumn(Main.Label28) + 1, Main.TableLayoutPanel5.GetColumn(Main.picRFIDStatus))

        ' Before the Core has asked for any tag, rewrite and reverify each report that there is
        ' nothing to work with.
        Main.btnReWrite.PerformClick()
        Assert.Equal("No Valid Tag Data For Selected Product", Main.lblMessage.Text)
        Main.btnReVerify.PerformClick()
        Assert.Equal("No Tag Initialized Yet!", Main.lblMessage.Text)

        Assert.Equal(1, mCore.SendTagInit(42))
        Assert.True(WaitFor(Function() Main.lblCurrentState.Text = "Finished", 30))
        Assert.StartsWith("Initializing new tag 42", Main.lblMessage.Text)
        Assert.EndsWith("Init Finished - Remove Product", Main.lblMessage.Text)
        Assert.Equal("RFID:42", Main.lblSpacesID.Text)
        Dim Tag = New CabinetTrk128(CabinetTrk128.FilterValues.ReservedSpace, CabinetTrk128.Tag_Type.Base128, Now.Year, Now.DayOfYear, 42)
        ' The reader holds only the EPC, so the expected full hex is rebuilt by prefixing the PC
        ' word 4000.
        Assert.Equal(Tag.GetHexStringFull(), "4000" & mReader.Tags.Single().EpcHex)
        ' One observation reaches the Core after the write. It carries the full hex as EPC and the
        ' TID of the single tag in the field.
        Assert.True(WaitFor(Function() Observations().Length = 1, 5))
        Assert.Contains("NEW TAG VERIFY", Observations()(0))
        Assert.Contains("EPC=" & Tag.GetHexStringFull() & ";", Observations()(0))
        Assert.Contains("TID=" & ReaderTests.TID1 & ";", Observations()(0))

        Main.btnReVerify.PerformClick()
        Assert.True(WaitFor(Function() Observations().Length = 2, 30))

        ' The Core client's thread ends; the reader's next Idle starts a new client that takes the Core's requests,
        ' and the window still listens to them once.
        Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static
        ' mCoreClient is private, so the test reaches it by reflection to end that client's thread
        ' from outside the window.
        Dim Field = GetType(frmMain).GetField("mCoreClient", Flags)
        Dim Old = DirectCast(Field.GetValue(Main), CoreClientControl)
        Old.ShutdownWithWait(5000)
        Main.btnReVerify.PerformClick()
        ' A different object in the field shows the client was replaced. SendTagInit is then
        ' polled until it returns 1 again, showing the Core reaches the new client.
        Assert.True(WaitFor(Function() Field.GetValue(Main) IsNot Old, 30))
        Assert.True(WaitFor(Function() mCore.SendTagInit(43) = 1, 10))
        Assert.True(WaitFor(Function() Observations().Length = 3, 30))
        ' TagInitializationEventEvent is the backing field VB creates for a Shared event named
        ' TagInitializationEvent. Exactly one handler must target Main, so replacing the client
        ' did not add a second subscription.
        Dim Handlers = DirectCast(GetType(CoreCallbackHandler).GetField("TagInitializationEventEvent", Flags).GetValue(Nothing), [Delegate])
        Assert.Single(Handlers.GetInvocationList(), Function(h) h.Target Is Main)

        ' A second tag in the field makes the rewrite refuse with the same message ReaderTests
        ' checks.
        mReader.AddTag(ReaderTests.TID2, ReaderTests.EPC2)
        Main.btnReWrite.PerformClick()
        Assert.True(WaitFor(Function() Main.lblMessage.Text.Contains("Multiple Tags in the coast."), 30))

        Main.mnuExit.PerformClick()
        Assert.True(Main.IsDisposed)
        ' The reader takes one client at a time, so a new one connects only once the window has let go.
        Dim Other As New LLRPControl("127.0.0.1:" & mReader.Port)
        Other.Start()
        Assert.True(WaitFor(Function() Other.IsConnected, 10))
        Other.ShutdownWithWait(5000)
    End Sub

    <Fact>
    Public Sub Station_WithAKeyTheCoreRefuses_ShowsSystemFault()
        ' A key the Core does not hold must lead to System Fault instead of Waiting.
        StartCore("another station")
        Using Main As New frmMain
            Main.Show()
            Assert.True(WaitFor(Function() Main.lblCurrentState.Text = "System Fault", 20))
            Assert.False(Main.SystemIsReady)
            ' The reset timer does not show a refused station as waiting.
            Assert.False(WaitFor(Function() Main.lblCurrentState.Text = "Waiting", 9))
        End Using
    End Sub

    <Fact>
    Public Sub Station_WithoutAReader_ShowsReaderNotActive()
        mReader.Stop()
        Using Main As New frmMain
            ' Shortened so the reader-not-active message appears within the 10-second wait below.
            Main.tmrReaderStartupExpire.Interval = 1000
            WithDialogs(Sub(F) Dismiss(F, mMessages), Sub()
                                                          Main.Show()
                                                          Assert.True(WaitFor(Function() mMessages.Count > 0, 10))
                                                      End Sub)
            ' The state stays at Starting System; the missing reader is reported only through the
            ' message.
            Assert.Equal("Starting System", Main.lblCurrentState.Text)
        End Using
        ' Single also requires that exactly one message was shown.
        Assert.StartsWith("RFID Reader Not Active:", mMessages.Single())
        Assert.Contains("The RFID Reader is not active.", mMessages.Single())
    End Sub

End Class
