Imports RenleTro.Logger
Imports RenleTro.RFID
Imports System.ComponentModel
Imports RenleTro.Threading
Imports RenleTro.RandomNumbers
Imports RenleTro.ApplicationBase
Imports RenleTro.Text
Imports RenleTro.Spaces2020.Core
Imports RenleTro.RFID.EPCglobal.TDS
Imports CabineTRACK.Spaces2020.TagStructure
''' <summary>
''' Runs a single-tag initialization station that ties a reader control to a core client and moves
''' one tag through a write and a check. Once the reader reports Idle while connected, a core client
''' is started with the reader's activation key, and its authentication result moves the form to
''' Idle or Fault. A tag-init message from the core builds the tag data and starts a write. A
''' successful write response enters VerifyingTags, which starts a verification read, and the
''' observed tag is compared with the written one to reach Finished or Failed. Reader and client
''' events arrive off the UI thread and are re-posted with BeginInvoke, so all shared fields are
''' touched on the UI thread. ChangeSysStateTo is the single path for changing the workflow state.
''' </summary>
Public Class frmMain

#Region "Enum"
    Protected Enum RunModes
        Initializing
        Initialized
        GettingProducts
        Idle
        ProductSelected
        DisplayMessage
        Fault
    End Enum

    ''' <summary>
    ''' Workflow states; EnterSysState sets the status label for each, and some also start reader
    ''' operations or the reset timer.
    ''' </summary>
    Public Enum SysState
        None = 0
        Startup
        Idle
        ReadingTags
        WritingTags
        VerifyingTags
        UpdateCore
        Finished
        Failed
        Fault
        ReaderFault
        ResetApp
    End Enum

#End Region

#Region "Class Variables"

    Private mFirstShow As Boolean
    Private mFirstActivation As Boolean

    ''' <summary>
    ''' The state most recently entered through ChangeSysStateTo; tag observations are handled
    ''' according to this value.
    ''' </summary>
    Private mCurrentSysState As SysState
    ''' <summary>
    ''' Despite its name, this holds the state that was just left: ChangeSysStateTo copies the old
    ''' current state here before overwriting it.
    ''' </summary>
    Private mNextSysState As SysState

    Private mCurrentMode As RunModes
    Private mNextMode As RunModes
    Private mReturnMode As RunModes

    'Template for a client control for the 2020 server
    Private mCoreClient As CoreClientControl

    ''' <summary>
    ''' These are set only by the core client event handlers; IsAuthenticated together with the
    ''' reader connection flag decides SystemIsReady.
    ''' </summary>
    Private mCoreClient_IsConnected As Boolean
    Private mCoreClient_IsAuthenticated As Boolean
    Private mCoreClient_IsRegistered As Boolean

    ''' <summary>
    ''' The last authentication response, kept after its error text may have had a not-connected
    ''' note appended.
    ''' </summary>
    Private mCoreAuthResponse As CoreAuthResponse

#End Region

#Region "RFID Class Variables"

    ''' <summary>
    ''' The single reader control, created in InitializeRFIDHardware and set to Nothing on shutdown;
    ''' every reader call in the form goes through it.
    ''' </summary>
    Protected mRFIDCtrl As LLRPControl
    Protected mRFIDCtrl_isConnected As Boolean
    Protected RFIDCtrlState As LLRPControl.CtrlState
    ''' <summary>
    ''' Shared, so it is one value for every instance of the form; it is set True when the reader
    ''' startup timer expires.
    ''' </summary>
    Protected Shared mReaderCanError As Boolean = False
    ''' <summary>
    ''' Records that the reader has connected at least once since the startup timer was last armed,
    ''' so a later disconnect can re-arm that timer.
    ''' </summary>
    Protected ReaderConnectionStatusWasConnected As Boolean
    ''' <summary>
    ''' The tag seen by the last single-tag read; its serialized TID is passed to StartWriteTag when
    ''' the reader next goes Idle in WritingTags.
    ''' </summary>
    Protected TagFound As LLRPControl.TagActivity
    ''' <summary>
    ''' The data to be written, built from the current init message's Spaces2020Id and today's date;
    ''' verification compares the observed tag against it.
    ''' </summary>
    Protected TagToWrite As CabinetTrk128
    ''' <summary>
    ''' The observed tag converted back into tag data during verification; it stays Nothing if the
    ''' observed hex cannot be converted.
    ''' </summary>
    Protected TagToVerify As CabinetTrk128
    ''' <summary>
    ''' The last init message from the core; the re-verify and re-write buttons do nothing useful
    ''' until one has arrived.
    ''' </summary>
    Protected TagInit As TagInit2020

#End Region

#Region "Base Form Overrides"

    ''' <summary>
    ''' Sets up logging, the write timeout and the Startup state, then starts the reader. Any
    ''' failure is logged rather than thrown, so the form still opens.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        MyBase.OnLoad(e)
        Try
            LogMsg(LogLevel.Trace, "Init App")

            CabineTrk128Factory.Register()


            ' Verbose logging adds a file logger at Verbose level; otherwise only Warning and
            ' above reach the file.
            If App.Configuration.VerboseLoggingEnabled Then
                'Enable extra logging
                AppLogger.Add(New FileLogger(LogLevel.Verbose))
            Else
                AppLogger.Add(New FileLogger(LogLevel.Warning))
            End If

            'TAR 16649
            tmrWriteTimeOut.Interval = App.Configuration.WriteTimeOut_sec * 1000

            'TAR 14520
            mFirstShow = True

            ' Entering Startup first puts the "Starting System" text on the label before the
            ' reader connection, which may take time, begins.
            ChangeSysStateTo(SysState.Startup)
            InitializeRFIDHardware()
        Catch ex As Exception
            LogMsg(LogLevel.Error, "Failed to Init App,{0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Detaches and stops the core client before the reader, so no core activity is left to act on
    ''' a reader that is shutting down.
    ''' </summary>
    Private Sub BaseForm_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Try
            LogMsg(LogLevel.Trace, "Shutdown App")
            ShutdownCoreClient()
            ShutdownRFIDHardware()

        Catch ex As Exception
            LogMsg(LogLevel.Error, "Failed to Shutdown App,{0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

#End Region

#Region "System Support"

    ''' <summary>
    ''' True only when the reader is connected and the core has authenticated; for example,
    ''' connected plus an auth error gives False.
    ''' </summary>
    Public ReadOnly Property SystemIsReady() As Boolean
        Get
            SystemIsReady = False

            If mRFIDCtrl_isConnected And mCoreClient_IsAuthenticated Then

                SystemIsReady = True

            End If

        End Get
    End Property

    ''' <summary>
    ''' Runs the exit step for the old state, records the old state, stores the new one, then runs
    ''' the entry step. Entering a state can start reader work, so callers change state only once
    ''' their own data is ready.
    ''' </summary>
    Private Sub ChangeSysStateTo(ByVal val As SysState)

        Try
            ExitSysState()
            mNextSysState = mCurrentSysState
            mCurrentSysState = val
            EnterSysState()

        Catch ex As Exception
            LogMsg(LogLevel.Error, "Failed to change state,{0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the entry actions for the current state: label text and colour, and for some states
    ''' a reader command or the reset timer.
    ''' </summary>
    Private Sub EnterSysState()

        Try
            LogMsg(LogLevel.Trace, "Changing to State {0}", mCurrentSysState.ToString)

            Select Case mCurrentSysState
                Case SysState.Startup
                    lblCurrentState.Text = "Starting System"
                    lblCurrentState.BackColor = Color.LightPink


                Case SysState.Idle
                    lblCurrentState.Text = "Waiting"
                    lblCurrentState.BackColor = Color.LimeGreen

                Case SysState.ReadingTags
                    lblCurrentState.Text = "Reading"
                    lblCurrentState.BackColor = Color.Green

                    ' Starts a read whose observations arrive in mRFIDCtrl_TagObserved, where the
                    ' ReadingTags branch handles them.
                    mRFIDCtrl.StartReadTag(5000)

                Case SysState.WritingTags
                    lblCurrentState.Text = "Reading"
                    lblCurrentState.BackColor = Color.Green

                Case SysState.VerifyingTags
                    lblCurrentState.Text = "Reading"
                    lblCurrentState.BackColor = Color.Green

                    ' The verification read's result comes back through mRFIDCtrl_TagObserved
                    ' under VerifyingTags, where the observed tag is compared with TagToWrite.
                    lblMessage.Text = lblMessage.Text & vbCrLf & "ReVerify Mode"
                    'TAR 14520
                    'Start will do a final test of the observation data
                    mRFIDCtrl.Start_2020_VerifyTag()

                Case SysState.UpdateCore
                    lblCurrentState.Text = "Updating Core"
                    lblCurrentState.BackColor = Color.Green

                Case SysState.Finished
                    lblCurrentState.Text = "Finished"
                    lblCurrentState.BackColor = Color.LimeGreen

                    lblMessage.Text = lblMessage.Text & vbCrLf & "Init Finished - Remove Product"

                ' Failed, Fault and ReaderFault all enable tmrResetApp, which then keeps
                ' re-entering ResetApp on each tick.
                Case SysState.Failed
                    lblCurrentState.Text = "Failed"
                    lblCurrentState.BackColor = Color.Red

                    lblMessage.Text = lblMessage.Text & vbCrLf & "Init Verification Failed - Re-Try Init"
                    tmrResetApp.Enabled = True

                Case SysState.Fault
                    lblCurrentState.Text = "System Fault"
                    lblCurrentState.BackColor = Color.Red

                    tmrResetApp.Enabled = True

                Case SysState.ReaderFault
                    lblCurrentState.Text = "Reader Fault"
                    lblCurrentState.BackColor = Color.Red

                    tmrResetApp.Enabled = True

                Case SysState.ResetApp
                    ' The label goes back to the green "Waiting" look only when the reader is
                    ' connected and idle and the core is authenticated; otherwise the fault
                    ' display stays.
                    If mRFIDCtrl.IsConnected And mRFIDCtrl.IsIdle And mCoreClient_IsAuthenticated Then
                        lblCurrentState.BackColor = Color.LimeGreen
                        lblCurrentState.Text = "Waiting"
                    End If


                Case Else
                    'No else required
            End Select

        Catch ex As Exception
            LogMsg(LogLevel.Error, "Failed to change state,{0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    Private Sub ExitSysState()

        Try

            Select Case mCurrentSysState

                Case SysState.Startup

                Case SysState.Idle


                Case SysState.ReadingTags


                Case SysState.WritingTags


                Case SysState.VerifyingTags


                Case SysState.UpdateCore

                Case SysState.Finished

                Case SysState.Failed

                Case SysState.Fault

                Case SysState.ReaderFault

                Case Else
                    'No else required

            End Select

        Catch ex As Exception
            LogMsg(LogLevel.Error, "Failed to change state,{0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

#End Region

#Region " Button Handlers "

    ''' <summary>
    ''' Opens the context menu anchored at the button's top-left screen point, expanding up and to
    ''' the right.
    ''' </summary>
    Private Sub btnMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMenu.Click
        cmsMenu.Show(btnMenu.PointToScreen(New Point(0, 0)), ToolStripDropDownDirection.AboveRight)
    End Sub

    Private Sub FormClose(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Shows the options dialog only after a password check, then reloads the write timeout, since
    ''' the options may have changed it.
    ''' </summary>
    Private Sub mnuOptions_Menu(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptions.Click
        Try
            Dim PasswordOK As Boolean
            Dim Cancelled As Boolean = False

            PasswordOK = CheckPasswordEntry(App.Configuration.InstalledResourceCode, Cancelled)

            If PasswordOK Then
                ' Inside this branch PasswordOK is True, so ViewOnly is False and the options open
                ' for editing.
                Dim ViewOnly As Boolean = Not PasswordOK
                Using frmOpt As New frmOptions(ViewOnly)
                    frmOpt.ShowDialog()
                End Using

                'TAR 16649
                tmrWriteTimeOut.Interval = App.Configuration.WriteTimeOut_sec * 1000
            Else
                'TAR 16202
                RenleTro.Windows.Forms.BigMessageBox.Show("The password you entered is invalid." & vbCrLf &
                       "Please contact Technical Support at (555) 010-0100" & vbCrLf &
                       "Ext. 1 or support@helpdesk.example if" & vbCrLf &
                       "you forgot your password.", Nothing, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, 0)
            End If
        Catch ex As Exception
            LogMsg(LogLevel.Warning, "{0}: Error Checking Password: {1}", Text, ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the password dialog and returns True only when the value computed from the typed
    ''' password matches the stored encoded value. A cancelled dialog sets Cancelled and returns
    ''' False. Errors are logged and also give False.
    ''' </summary>
    Protected Function CheckPasswordEntry(ByVal EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean
        Dim pwdOK As Boolean = False

        Try
            Using frmPwd As New frmEnterPassword
                If frmPwd.ShowDialog = DialogResult.OK Then

                    ' The stored configuration value is compared directly as a Base64 string, so
                    ' the encoding and key must match those used when it was saved.
                    If Security.EncryptStringHMACSHA256AsBase64(frmPwd.Password, "<HMAC_KEY>") = EncryptedValidPassword Then
                        pwdOK = True
                    Else
                        MessageBox.Show("The password you entered is invalid." & vbCrLf & _
                                     "Please contact Technical Support at (555) 010-0100" & vbCrLf & _
                                      "Ext. 1 or support@helpdesk.example if" & vbCrLf & _
                                      "you forgot your password.", "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ' Cancelled is ByRef, so the caller can tell a cancel from a wrong password;
                    ' both return False.
                    Cancelled = True
                End If

            End Using

        Catch ex As Exception
            LogMsg(LogLevel.Warning, "{0}: Error Checking Password: {1}", Text, ex.Message & vbCrLf & ex.ToString)
        End Try

        Return pwdOK

    End Function

    ''' <summary>
    ''' Toggles the reader status label between two greens on each tick. StateChange enables it
    ''' during reads and writes, so the label blinks while the reader is busy.
    ''' </summary>
    Private Sub tmrFlash_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrFlash.Tick
        If lblRFIDStatus.BackColor = Color.LimeGreen Then
            lblRFIDStatus.BackColor = Color.Green
        Else
            lblRFIDStatus.BackColor = Color.LimeGreen
        End If
        ' Pumps pending UI messages so the colour change paints right away.
        Application.DoEvents() 'Allow time to redraw the screen
    End Sub

#End Region

#Region "RFID Subroutines"

    ''' <summary>
    ''' Creates the reader control and maps the configured mode, search and session strings onto its
    ''' enums. It then hooks the reader's events, starts the control and arms the startup timeout.
    ''' The timeout stays armed until a connection is reported.
    ''' </summary>
    Private Sub InitializeRFIDHardware()

        ' TAR 10489 Change to Trace to help with comm debug
        LogMsg(LogLevel.Trace, "Connect to RFID Hardware")

        mRFIDCtrl = New LLRPControl(App.Configuration.Impinj_Reader_Address)

        'Start ImpinJ Reader
        Dim Mode As New LLRPControl.RFIDMode

        ' Any string not listed falls back to AutoSet, matching the control's own default.
        Select Case App.Configuration.RFID_ReaderMode
            Case "Max Throughput"

                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxThroughput
            Case "Hybrid Mode"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.HybridMode
            Case "Dense Reader M4"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M4
            Case "Dense Reader M8"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M8
            Case "Max Miller"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxMiller
            Case "AutoSet"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet
            Case "AutoSet Static"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Statid
            Case "AutoSet Static Fast"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_Fast
            Case "AutoSet Static DRM"
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_DRM
            Case Else
                'TAR 10489 Since autoset is default for llrp control, use it as a default here too.
                Mode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet
        End Select

        ' Unrecognized search-mode strings fall back to Single_Target.
        Select Case App.Configuration.RFID_SearchMode
            Case "Reader Selected"
                Mode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Reader_Selected
            Case "Single Target"
                Mode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target
            Case "Dual Target"
                Mode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Dual_Target
            Case "Single Target With Suppression"
                Mode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target_With_Suppression
            Case Else
                Mode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target
        End Select

        ' Unrecognized session strings fall back to Session1; for example, "Session 4" gives
        ' Session1.
        Select Case App.Configuration.RFID_Session
            Case "Session 0"
                Mode.Session = LLRPControl.RFIDMode.RFIDSession.Session0
            Case "Session 1"
                Mode.Session = LLRPControl.RFIDMode.RFIDSession.Session1
            Case "Session 2"
                Mode.Session = LLRPControl.RFIDMode.RFIDSession.Session2
            Case "Session 3"
                Mode.Session = LLRPControl.RFIDMode.RFIDSession.Session3
            Case Else
                Mode.Session = LLRPControl.RFIDMode.RFIDSession.Session1

        End Select

        'Set the reader to the Options specified for the project.
        mRFIDCtrl.SetRFIDConfig(Mode.ReaderMode, Mode.Session, Mode.SearchMode)

        ' Handlers are attached before Start so that no early connection or state event is missed;
        ' ShutdownRFIDHardware removes this same set.
        AddHandler mRFIDCtrl.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
        AddHandler mRFIDCtrl.StatusChange, AddressOf mRFIDCtrl_StateChange
        AddHandler mRFIDCtrl.TagsObserved, AddressOf mRFIDCtrl_TagObserved
        AddHandler mRFIDCtrl.WriteDataResponse, AddressOf mRFIDCtrl_WriteDataResponse
        AddHandler mRFIDCtrl.RFIDEvent, AddressOf mRFIDCtrl_RFIDEventMonitor

        mRFIDCtrl.Start()

        ' If no connection is reported before this timer fires, tmrReaderStartupExpire_tick shows
        ' the reader-not-active message.
        tmrReaderStartupExpire.Enabled = True '#TAR7802

    End Sub

    ''' <summary>
    ''' Detaches every reader handler first so that no events are raised into the form during
    ''' shutdown, then stops the control. If it still reports running afterwards, it is stopped
    ''' again. The field ends as Nothing either way.
    ''' </summary>
    Private Sub ShutdownRFIDHardware()

        Try

            ' TAR 10489 Change to Trace to help with comm debug
            LogMsg(LogLevel.Trace, "Disconnect RFID Hardware")

            If mRFIDCtrl IsNot Nothing Then
                RemoveHandler mRFIDCtrl.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
                RemoveHandler mRFIDCtrl.StatusChange, AddressOf mRFIDCtrl_StateChange
                RemoveHandler mRFIDCtrl.TagsObserved, AddressOf mRFIDCtrl_TagObserved
                RemoveHandler mRFIDCtrl.WriteDataResponse, AddressOf mRFIDCtrl_WriteDataResponse
                RemoveHandler mRFIDCtrl.RFIDEvent, AddressOf mRFIDCtrl_RFIDEventMonitor

                ' The 2500 ms sleep gives the waited shutdown a little more than its 2000 argument
                ' to finish before IsRunning is checked.
                mRFIDCtrl.ShutdownWithWait(2000)
                System.Threading.Thread.Sleep(2500)
                If mRFIDCtrl.IsRunning Then
                    mRFIDCtrl.Shutdown()
                    mRFIDCtrl = Nothing
                End If

            End If

            mRFIDCtrl = Nothing
        Catch x As Exception
            LogMsg(LogLevel.Error, "Error Shutting down RFID Hardware,{0}", x.Message & vbCrLf & x.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends each reader event's message to the message label. When called on a reader thread it
    ''' re-posts itself with the same arguments to the UI thread and returns.
    ''' </summary>
    Private Sub mRFIDCtrl_RFIDEventMonitor(ctrl As LLRPControl, eventId As LLRPControl.CtrlEventId, success As Boolean, message As String)

        Try

            If InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.RFIDEventDelegate(AddressOf mRFIDCtrl_RFIDEventMonitor), New Object() {ctrl, eventId, success, message})
            Else
                lblMessage.Text = lblMessage.Text & vbCrLf & message

                Application.DoEvents() 'Allow time to redraw the screen
            End If


        Catch x As Exception
            LogMsg(LogLevel.Error, "ERROR sending response to 2020 Server.{0}", x.Message & vbCrLf & x.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Records the reader connection flag and shows a green or red indicator. A connect stops the
    ''' startup timer, applies the antenna settings and marks that a connection happened. A
    ''' disconnect after a connection re-arms the timer and clears that mark, so each lost
    ''' connection can raise the timeout message once.
    ''' </summary>
    Private Sub mRFIDCtrl_ConnectionStatusChanged(ByVal reader_IsConnected As Boolean)

        Try
            If InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.ConnectionStatusChangedDelegate(AddressOf mRFIDCtrl_ConnectionStatusChanged), New Object() {reader_IsConnected})
            Else

                mRFIDCtrl_isConnected = reader_IsConnected

                If mRFIDCtrl_isConnected Then
                    'GREEN Ball
                    picRFIDStatus.Image = My.Resources.No_Border_bullet_ball_glass_green_Large
                Else
                    'RED Ball
                    picRFIDStatus.Image = My.Resources.No_Border_bullet_ball_glass_red_Large
                End If

                LogMsg(LogLevel.Trace, "RFID Connection State Changed:{0}", mRFIDCtrl_isConnected.ToString)
                ' Antennas are configured on every connect, since a reconnect may not keep the
                ' earlier settings.
                If reader_IsConnected Then

                    'This disables the timer that alerts the operator that the reader is not connected.
                    tmrReaderStartupExpire.Enabled = False 'TAR 7802

                    InitializeAllAntennas()

                    'set bool that indicates there was a previous connection
                    ReaderConnectionStatusWasConnected = True

                Else
                    'TAR7802 Start TimeOutTimer if initially connected
                    'TAR8787 If reader is disconnected, re-enable this to be active after a reconnect.
                    If ReaderConnectionStatusWasConnected = True Then
                        ' Re-arming here means a reader that does not come back before the
                        ' interval ends brings up the reader-not-active message again.
                        tmrReaderStartupExpire.Enabled = True 'TAR 7802
                        'Clear this flag because we are re-initializing the TimeOutTimer 
                        ReaderConnectionStatusWasConnected = False
                        LogMsg(LogLevel.Trace, "ReaderConStatusConnected==False:{0}", ReaderConnectionStatusWasConnected.ToString)
                    End If
                End If

            End If

        Catch x As Exception
            LogMsg(LogLevel.Error, "Error Responding to Reader State Change.{0}", x.Message & vbCrLf & x.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reacts to reader state changes on the UI thread. While connected, Idle in WritingTags starts
    ''' the actual write, Faulted or Failed moves to Fault, and Idle also starts a core client if
    ''' none is running. The status label is then redrawn for the new state.
    ''' </summary>
    Private Sub mRFIDCtrl_StateChange(ByVal ctrl As LLRPControl, ByVal state As LLRPControl.CtrlState)

        Try
            If InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.StatusChangeDelegate(AddressOf mRFIDCtrl_StateChange), New Object() {ctrl, state})
            Else
                LogMsg(LogLevel.Trace, "RFID State Changed:{0}", state.ToString)
                ' Connection is read from the control on every state change and copied into
                ' mRFIDCtrl_isConnected below, so that flag also follows these events.
                Dim connected As Boolean = mRFIDCtrl.IsConnected
                RFIDCtrlState = state
                If connected Then
                    Select Case RFIDCtrlState
                        Case LLRPControl.CtrlState.Idle
                            ' The write starts only when the reader returns to Idle after the read
                            ' in ReadingTags, and it targets the TID of the tag found there.
                            If mCurrentSysState = SysState.WritingTags Then
                                LogMsg(LogLevel.Trace, "Writing tag.")
                                mRFIDCtrl.StartWriteTag(5000, TagToWrite, TagFound.SerializedTID)
                            End If
                        Case LLRPControl.CtrlState.Faulted, LLRPControl.CtrlState.Failed
                            LogMsg(LogLevel.Trace, "Unhandled LLRP Control Error.")
                            ChangeSysStateTo(SysState.Fault)
                        Case Else
                            'No handler required.
                    End Select


                    ' Idle is reported after every operation, so the running check keeps a new
                    ' client, and a new activation key, from being created each time.
                    If RFIDCtrlState = LLRPControl.CtrlState.Idle Then
                        'TAR 11640 Don't send a new Activation key if the old one is still active.
                        'This causes a flood of "New Activation Received" messages and may cause the
                        'class to get into a endless cycle.
                        If mCoreClient Is Nothing OrElse Not mCoreClient.IsRunning Then


                            InitializeCoreClient(mRFIDCtrl.ActivationKey)
                        End If

                    End If

                End If

                mRFIDCtrl_isConnected = connected

                ' Flashing is turned off first and re-enabled only for the reading and writing
                ' states, so any other state leaves a steady colour.
                tmrFlash.Enabled = False
                If RFIDCtrlState = LLRPControl.CtrlState.Idle Then

                    ' The label's Tag holds a format string whose {0} receives Idle, Rx, Wx or
                    ' Off.
                    lblRFIDStatus.Text = String.Format(lblRFIDStatus.Tag.ToString, "Idle")
                    lblRFIDStatus.BackColor = Color.LimeGreen
                    tmrFlash.Enabled = False

                ElseIf RFIDCtrlState = LLRPControl.CtrlState.ReadingTag _
                    Or RFIDCtrlState = LLRPControl.CtrlState.ReadingTagForWrite _
                    Or RFIDCtrlState = LLRPControl.CtrlState.ReadingTagForVerify Then

                    lblRFIDStatus.Text = String.Format(lblRFIDStatus.Tag.ToString, "Rx")
                    lblRFIDStatus.BackColor = Color.LimeGreen
                    tmrFlash.Enabled = True
                ElseIf RFIDCtrlState = LLRPControl.CtrlState.WritingTag Then
                    lblRFIDStatus.Text = String.Format(lblRFIDStatus.Tag.ToString, "Wx")
                    lblRFIDStatus.BackColor = Color.GreenYellow
                    tmrFlash.Enabled = True
                Else
                    lblRFIDStatus.Text = String.Format(lblRFIDStatus.Tag.ToString, "Off")
                    lblRFIDStatus.BackColor = Color.LightPink
                End If
            End If
        Catch x As Exception
            LogMsg(LogLevel.Error, "Error Responding to RFID State Change.{0}", x.Message & vbCrLf & x.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the reader's antenna setup and then applies the enable flag, transmit power and
    ''' receive sensitivity from configuration to antennas 1 through 4.
    ''' </summary>
    Private Sub InitializeAllAntennas()

        mRFIDCtrl.ClearAntennaConfiguration()

        mRFIDCtrl.SetAntennaConfiguration(1, App.Configuration.Ant1Enabled, App.Configuration.Ant1TxPower_dBm, App.Configuration.Ant1RxSens_dBm)
        mRFIDCtrl.SetAntennaConfiguration(2, App.Configuration.Ant2Enabled, App.Configuration.Ant2TxPower_dBm, App.Configuration.Ant2RxSens_dBm)
        mRFIDCtrl.SetAntennaConfiguration(3, App.Configuration.Ant3Enabled, App.Configuration.Ant3TxPower_dBm, App.Configuration.Ant3RxSens_dBm)
        mRFIDCtrl.SetAntennaConfiguration(4, App.Configuration.Ant4Enabled, App.Configuration.Ant4TxPower_dBm, App.Configuration.Ant4RxSens_dBm)

    End Sub

    ''' <summary>
    ''' Starts continuous reading on the reader, passing the read-start event id.
    ''' </summary>
    Private Sub EnableTagRead()
        LogMsg(LogLevel.Trace, "Enabling RFID Controller for Continuous Read")
        mRFIDCtrl.EnableRead(LLRPControl.CtrlEventId.ReadTagStart)
    End Sub

    ''' <summary>
    ''' Stops continuous reading; the tag observation handler calls this as soon as a non-empty
    ''' observation arrives.
    ''' </summary>
    Private Sub DisableTagRead()
        LogMsg(LogLevel.Trace, "Disabling RFID controller Continuous Read")
        mRFIDCtrl.DisableRead()
    End Sub


    Private Sub EnterRFIDReaderMode()


    End Sub

    ''' <summary>
    ''' Fires once when the reader has not connected in time. It disables itself, and a connect or a
    ''' renewed disconnect is what re-arms it.
    ''' </summary>
    Private Sub tmrReaderStartupExpire_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrReaderStartupExpire.Tick
        'Disable this timer, RFID-based Error message will display until disabled by ImpinjCtrlStateChangeEvent
        tmrReaderStartupExpire.Enabled = False
        mReaderCanError = True
        LogMsg(LogLevel.Trace, "Disabling ImpinjControl Initialization time-out timer")
        RenleTro.Windows.Forms.BigMessageBox.Show("The RFID Reader is not active." & vbCrLf &
                "Please restart the application" & vbCrLf &
                "to try to establish communication" & vbCrLf &
                "with the reader. If you continue" & vbCrLf &
                "to have problems, please contact" & vbCrLf &
                "Customer Service", "RFID Reader Not Active", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0)
    End Sub


    ''' <summary>
    ''' Handles observed tags on the UI thread. Any non-empty batch stops reading first. Then it
    ''' branches on the workflow state: ReadingTags keeps the tag and moves toward writing, and
    ''' VerifyingTags decides Finished or Failed. Batches with more than one tag only post a message
    ''' and change no state. Other states ignore the batch.
    ''' </summary>
    Private Sub mRFIDCtrl_TagObserved(ByVal sender As Object, ByVal tags As ArrayList, ByVal state As LLRPControl.CtrlState)

        'TAR8428 Make sure that the change in system state is posted to the UI
        Try

            If Me.InvokeRequired Then

                Me.BeginInvoke(New LLRPControl.TagObservedDelegate(AddressOf mRFIDCtrl_TagObserved), New Object() {sender, tags, state})

            Else
                LogMsg(LogLevel.Trace, "Tag Observed")

                'When the control has stopped, refresh the connection flag.
                If RFIDCtrlState = LLRPControl.CtrlState.Stopped Then
                    ' Only refreshed while the reader state is Stopped; otherwise the connection
                    ' flag keeps its value from the last state or connection event.
                    mRFIDCtrl_isConnected = mRFIDCtrl.IsConnected
                End If

                ' Logs the first tag's full EPC hex only when at least one tag is present; an
                ' empty list logs Nothing in that place.
                LogMsg(LogLevel.Trace, "Processing Tag Observed while state {0} with ({1}) tags.First tag is:{2}",
                        mCurrentSysState.ToString, tags.Count.ToString, If(tags.Count > 0, tags(0).EPCTag.GetHexStringFull, Nothing))

                If tags.Count > 0 Then

                    DisableTagRead()

                    Select Case mCurrentSysState

                        Case SysState.ReadingTags
                            If tags.Count > 1 Then
                                'Error case because only 1 tag should be read.
                                lblMessage.Text = "More than one tag received."
                            Else

                                lblMessage.Text = String.Format("Tag Read")

                                TagFound = tags(0)

                                ' Tag data is built from the last init message's id and today's
                                ' year and day of year, so a run on a different day produces
                                ' different data for the same id.
                                TagToWrite = New CabinetTrk128(CabinetTrk128.FilterValues.ReservedSpace, CabinetTrk128.Tag_Type.Base128, Now.Year, Now.DayOfYear, TagInit.Spaces2020Id)

                                TagToWrite.GetHexStringFull()

                                ' The tag count is 1 here, so the loop runs once and enters
                                ' WritingTags once; the write itself starts when the reader next
                                ' reports Idle.
                                For Each t As LLRPControl.TagActivity In tags
                                    If TagToWrite IsNot Nothing Then

                                        ChangeSysStateTo(SysState.WritingTags)
                                    End If

                                Next


                            End If


                        Case SysState.VerifyingTags
                            If tags.Count > 1 Then
                                'Error case because only 1 tag should be read.
                                lblMessage.Text = "More than one tag received."
                            Else
                                Try 'Just in case there is an issue converting the data.
                                    'TAR 14520
                                    'Run the verification entirely out of the new observation.

                                    Dim ta As LLRPControl.TagActivity = CType(tags(0), LLRPControl.TagActivity)

                                    ' The observed EPC hex is converted back into tag data; a
                                    ' result of Nothing means the observation could not be read as
                                    ' this tag format and leads to Failed.
                                    TagToVerify = CabinetTrk128.TryConvertTagHexToCabinetTrk96(ta.EPCTag.GetHexStringFull)

                                    If TagToVerify IsNot Nothing Then

                                        ' The observation is built before the comparison so it can
                                        ' be sent to the core whatever the verification result.
                                        Dim o As New Observation(Now, ta.EPCTag.GetHexStringFull, ta.SerializedTIDString, _
                                                                 ta.Antenna, ta.RSSI, "", "", Observation.ObservationType.CoreOnly, _
                                                                 "NEW TAG VERIFY", TagToVerify.FilterValue, TagToVerify.TagType, _
                                                                 0, "", "", "")

                                        ' A CompareTo result of 0 against the data that was
                                        ' written is the only path to Finished.
                                        If TagToVerify.CompareTo(TagToWrite) = 0 Then
                                            ChangeSysStateTo(SysState.Finished)
                                        Else
                                            ChangeSysStateTo(SysState.Failed)
                                        End If

                                        ' The observation is sent only when a core client exists
                                        ' and reports connected; otherwise verification still
                                        ' finishes, but nothing is logged to the core.
                                        If mCoreClient IsNot Nothing AndAlso mCoreClient.IsConnected("Adding 2020 Verify Observation") Then
                                            LogMsg(LogLevel.Trace, "Logging 2020 Verify Observation")
                                            mCoreClient.LogObservation(o)
                                        End If

                                    Else
                                        ChangeSysStateTo(SysState.Failed)
                                    End If

                                Catch x As Exception
                                    LogMsg(LogLevel.Error, "Error verifying the observed tag.", x)
                                    ' The guard avoids overwriting a state that was already
                                    ' reached before the exception occurred.
                                    If mCurrentSysState = SysState.VerifyingTags Then ChangeSysStateTo(SysState.Failed)
                                End Try

                            End If


                    End Select
                End If
            End If
        Catch x As Exception
            LogMsg(LogLevel.Error, "Error processing Tag Observed Event.", x)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to VerifyingTags after a successful write, which starts the verification read, or to
    ''' Failed otherwise. It is re-posted to the UI thread when it arrives from a reader thread.
    ''' </summary>
    Private Sub mRFIDCtrl_WriteDataResponse(ByVal sender As Object, ByVal success As Boolean, ByVal tag As LLRPControl.TagActivity, ByVal message As String)

        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.WriteDataResponseDelegate(AddressOf mRFIDCtrl_WriteDataResponse), New Object() {sender, success, tag, message})
            Else
                LogMsg(LogLevel.Trace, "Write Tag Response Received")

                If success Then

                    ChangeSysStateTo(SysState.VerifyingTags)

                Else
                    ChangeSysStateTo(SysState.Failed)
                End If
            End If
        Catch x As Exception
        End Try

    End Sub

#End Region

#Region "Core Client Support"

    ''' <summary>
    ''' Replaces any existing core client with a new one bound to the given activation key and the
    ''' configured endpoint. Handlers on the old client are removed before it is stopped, so a late
    ''' event from it cannot reach this form.
    ''' </summary>
    Private Sub InitializeCoreClient(ByVal activationKey As String)


        If mCoreClient IsNot Nothing Then
            RemoveHandler mCoreClient.ConnectionStatusChanged, AddressOf mCoreClient_ConnectionStatusChanged
            RemoveHandler mCoreClient.AuthenticationChanged, AddressOf mCoreClient_AuthenticationChanged
            ' The tag-init event is not on the client instance, so it must be removed here; adding
            ' it again without this would run the handler once per registration for each message.
            RemoveHandler CoreCallbackHandler.TagInitializationEvent, AddressOf mCoreCallbackHandler_TagInitEvent
            mCoreClient.Shutdown()
            System.Threading.Thread.Sleep(500)
            mCoreClient = Nothing
        End If

        ' Handlers are attached before Start so that the first connection and authentication
        ' events reach the form.
        mCoreClient = New CoreClientControl(App.Configuration.CoreEndPointName, activationKey)
        AddHandler mCoreClient.ConnectionStatusChanged, AddressOf mCoreClient_ConnectionStatusChanged
        AddHandler mCoreClient.AuthenticationChanged, AddressOf mCoreClient_AuthenticationChanged
        AddHandler CoreCallbackHandler.TagInitializationEvent, AddressOf mCoreCallbackHandler_TagInitEvent

        mCoreClient.Start()

    End Sub

    ''' <summary>
    ''' Detaches the core handlers and then stops the client. It waits on the shutdown and sleeps
    ''' 2500 ms before a final Shutdown call, and clears the field even when no client existed.
    ''' </summary>
    Private Sub ShutdownCoreClient()

        Try
            If mCoreClient IsNot Nothing Then

                RemoveHandler mCoreClient.ConnectionStatusChanged, AddressOf mCoreClient_ConnectionStatusChanged
                RemoveHandler mCoreClient.AuthenticationChanged, AddressOf mCoreClient_AuthenticationChanged
                RemoveHandler CoreCallbackHandler.TagInitializationEvent, AddressOf mCoreCallbackHandler_TagInitEvent

                mCoreClient.ShutdownWithWait(2000)
                System.Threading.Thread.Sleep(2500)

                mCoreClient.Shutdown()
            End If

            mCoreClient = Nothing

        Catch x As Exception
            LogMsg(LogLevel.Error, "Error Shutting down Core Client, Msg: {0}", x.Message & vbCrLf & x.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps only the connection flag; the form's state is driven by the authentication event that
    ''' follows.
    ''' </summary>
    Private Sub mCoreClient_ConnectionStatusChanged(ByVal sender As Object, ByVal IsConnected As Boolean)

        Try

            If InvokeRequired Then

                Me.BeginInvoke(New CoreClientControl.ConnectionStatusChangedDelegate(AddressOf mCoreClient_ConnectionStatusChanged), _
                               New Object() {sender, IsConnected})

            Else

                LogMsg(LogLevel.Trace, "Core Connection State Changed: {0}", IsConnected.ToString)

                mCoreClient_IsConnected = IsConnected

            End If

        Catch ex As Exception

            LogMsg(LogLevel.Error, "Error Responding to Reader State Change. Error Msg: {0}", _
                   ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the authentication result, sets the core indicator and picks the workflow state: Idle
    ''' when SystemIsReady, otherwise Fault. Because Fault enables the reset timer, a failed
    ''' authentication leads into the reset cycle.
    ''' </summary>
    Private Sub mCoreClient_AuthenticationChanged(ByVal sender As Object, ByVal response As CoreAuthResponse)

        Try

            If InvokeRequired Then

                Me.BeginInvoke(New CoreClientControl.AuthenticationChangedDelegate(AddressOf mCoreClient_AuthenticationChanged), _
                               New Object() {sender, response})

            Else
                ' A null response becomes an UnexpectedError response, so the rest of the handler
                ' can always read ErrMsg and IsError.
                If response Is Nothing Then response = New CoreAuthResponse(ErrorCode.UnexpectedError, "Null Response")

                LogMsg(LogLevel.Trace, "Core Authentication State Changed. Error Msg: {0}", response.ErrMsg.ToString)

                ' Marks the stored message when authentication arrives while the client reports
                ' not connected; IsError is not changed by this.
                If Not mCoreClient_IsConnected Then
                    response.ErrMsg &= " NOT AUTH'D w/ CORE."
                End If

                mCoreAuthResponse = response 'Remember the response for later!
                ' Authentication counts as good only when the response carries no error; for
                ' example, an UnexpectedError response leaves it False.
                mCoreClient_IsAuthenticated = Not response.IsError

                picCoreStatus.Image = If(mCoreClient_IsAuthenticated, My.Resources.No_Border_bullet_ball_glass_green_Large, _
                                         My.Resources.No_Border_bullet_ball_glass_red_Large)

                If SystemIsReady Then
                    ChangeSysStateTo(SysState.Idle)
                Else
                    ChangeSysStateTo(SysState.Fault)
                End If

            End If

        Catch ex As Exception
            LogMsg(LogLevel.Error, "Error Sending Authenticatin. Error Msg:  {0}", _
                   ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Handles an init message from the core on the UI thread. It stores the message, shows its
    ''' Spaces2020Id and builds the tag data from that id and today's date. It then asks the reader
    ''' to write that data, and the later write response drives verification.
    ''' </summary>
    Private Sub mCoreCallbackHandler_TagInitEvent(ByVal InitMsg As TagInit2020)
        'TAR 11199 Process properly cross thread

        Try


            If InvokeRequired Then

                Me.BeginInvoke(New TagInializationDelegate(AddressOf mCoreCallbackHandler_TagInitEvent), New Object() {InitMsg})

            Else

                LogMsg(LogLevel.Trace, "Initializing new tag.")

                lblMessage.Text = String.Format("Initializing new tag {0}", InitMsg.Spaces2020Id) 'TAR16496
                TagInit = InitMsg
                lblSpacesID.Text = String.Format(lblSpacesID.Tag.ToString, TagInit.Spaces2020Id.ToString)
                Application.DoEvents() 'Allow time to redraw the screen

                ' TagToWrite is rebuilt on each init message, so both the re-write button and
                ' verification use the most recent message's id and date.
                TagToWrite = New CabinetTrk128(CabinetTrk128.FilterValues.ReservedSpace, CabinetTrk128.Tag_Type.Base128, Now.Year, Now.DayOfYear, _
                                                                                      TagInit.Spaces2020Id)

                TagToWrite.GetHexStringFull()

                ' If the tag data could not be built, an error line is appended and no write is
                ' requested.
                If InitMsg IsNot Nothing AndAlso TagToWrite IsNot Nothing Then

                    mRFIDCtrl.Start_2020_WriteTag(TagToWrite)
                Else

                    lblMessage.Text &= vbCrLf & "ERROR WITH Spaces2020ID"

                End If
            End If

        Catch x As Exception
            LogMsg(LogLevel.Error, "Failed to parse Two Brick Tag,{0}", x.Message & vbCrLf & x.ToString)
        End Try

    End Sub

#End Region

#Region " Custom Form Event Handlers "

    ''' <summary>
    ''' Re-runs verification for the last initialized tag by entering VerifyingTags, which starts a
    ''' new verification read; the previous message text is cleared first.
    ''' </summary>
    Private Sub btnReVerify_Click(sender As Object, e As EventArgs) Handles btnReVerify.Click
        'TAR14520 Re-write this code for clarity.
        Try
            If TagInit IsNot Nothing Then

                lblMessage.Text = String.Empty 'Reset message
                ChangeSysStateTo(SysState.VerifyingTags)

            Else

                lblMessage.Text = "No Tag Initialized Yet!"

            End If

        Catch ex As Exception
            LogMsg(LogLevel.Error, "Error Processing Re-Verify Event. Message: {0}", ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the existing TagToWrite again without rebuilding it, so it keeps the date from when
    ''' the init message arrived.
    ''' </summary>
    Private Sub btnReWrite_Click(sender As Object, e As EventArgs) Handles btnReWrite.Click

        If TagInit IsNot Nothing Then

            lblMessage.Text = String.Empty 'Reset message

            mRFIDCtrl.Start_2020_WriteTag(TagToWrite)

        Else

            lblMessage.Text = "No Valid Tag Data For Selected Product"

        End If

    End Sub

    ''' <summary>
    ''' Re-enters ResetApp on every tick. The timer stops only once the reader is connected and
    ''' idle, and that final tick still enters ResetApp once more.
    ''' </summary>
    Private Sub tmrResetApp_Tick(sender As Object, e As EventArgs) Handles tmrResetApp.Tick

        If mRFIDCtrl.IsConnected AndAlso mRFIDCtrl.IsIdle Then

            tmrResetApp.Enabled = False 'Disable the counter clocking
        End If

        ChangeSysStateTo(SysState.ResetApp)

    End Sub

#End Region

End Class
