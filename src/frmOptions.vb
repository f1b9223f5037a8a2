Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports RenleTro
Imports RenleTro.Logger

''' <summary>
''' Options dialog that copies values from App.Configuration into its controls, checks them, and
''' writes them back on OK. A column of menu buttons in tlpMenu drives the tab control tbcPanels.
''' Each button is paired with its page by name: the three-character prefix "btn" is swapped for
''' "tab".
''' </summary>
Public Class frmOptions

#Region " Form variables "

    ''' <summary>
    ''' Remembers the page last shown so that SetSelectedTabPage can skip repeat requests. OnLoad
    ''' clears it before the first selection.
    ''' </summary>
    Private selectedTabPage As TabPage = Nothing
    ''' <summary>
    ''' When True, OnLoad disables every tab page, so the values are shown but the controls on the
    ''' pages cannot be edited.
    ''' </summary>
    Private mViewOnly As Boolean = False
    ''' <summary>
    ''' Created in OnLoad before LoadGUI runs, because LoadGUI registers controls with it.
    ''' </summary>
    Private mValidator As RenleTro.Windows.Forms.FormValidator

#End Region

#Region " Form constructor and events handlers "

    Public Sub New(ViewOnly As Boolean)

        Me.InitializeComponent()

        ' Only stored here; it is applied in OnLoad, once the tab pages exist.
        Me.mViewOnly = ViewOnly
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        'Display version number
        Me.lblVersion.Text = String.Format(Me.lblVersion.Tag.ToString, My.Application.Info.Version.ToString)

        ' Disabling a page also disables every control it contains.
        For Each tbPage As TabPage In Me.tbcPanels.TabPages
            tbPage.Enabled = Not Me.mViewOnly
        Next

        ' Cleared so the first SetSelectedTabPage call is not skipped by its Equals check.
        Me.selectedTabPage = Nothing

        ' Set GUI
        SelectButton(Me.btnGeneral)

        ' SelectButton has already selected this page through SelectTabPage, so this call finds it
        ' equal to selectedTabPage and changes nothing.
        SelectTabPage(Me.btnGeneral)

        '-------------------------------------------------------
        ' Set up form validation helper
        '-------------------------------------------------------
        Me.mValidator = New RenleTro.Windows.Forms.FormValidator

        ' When the validator moves focus to a control, this handler brings that control's tab page
        ' to the front.
        AddHandler Me.mValidator.MovingFocusToControl, AddressOf mValidator_MovingFocusToControl

        ' Runs last because it registers controls with mValidator, which must already exist.
        LoadGUI()
    End Sub

    Private Sub btnSetNewPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetNewPassword.Click
        ' The entered password is hashed with HMAC-SHA256, and the Base64 text is compared with
        ' the stored InstalledResourceCode. Only the hash is kept, never the plain text.
        If Utility.Security.EncryptStringHMACSHA256AsBase64(Me.txtCurrentPassword.Text, "<HMAC_KEY>") = App.Configuration.InstalledResourceCode Then
            If Me.txtNewPassword1.Text = Me.txtNewPassword2.Text Then
                ' The new hash is written to disk at once, so a password change persists even if
                ' the dialog is later cancelled.
                App.Configuration.InstalledResourceCode = Utility.Security.EncryptStringHMACSHA256AsBase64(Me.txtNewPassword1.Text, "<HMAC_KEY>")
                App.Configuration.Write()
                ' Clearing all three boxes stops the passwords from staying on screen after a
                ' successful change.
                Me.txtCurrentPassword.Text = Nothing
                Me.txtNewPassword1.Text = Nothing
                Me.txtNewPassword2.Text = Nothing
            Else
                Windows.Forms.BigMessageBox.Show("The password entered for confirmation does not match the new password. Could not set new password.", "Security", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0)
            End If
        Else
            Windows.Forms.BigMessageBox.Show("The password entered is incorrect. Could not set new password.", "Security", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If validation fails, nothing is saved and the dialog stays open.
        If ValidateData() Then
            SaveData()
            ' SaveData catches its own errors, so the dialog still closes with OK after a failed
            ' save.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub mValidator_MovingFocusToControl(ByVal Ctrl As Control)
        ' TryCast yields Nothing when the control's direct parent is not a TabPage, for example
        ' when it sits inside a panel. SetSelectedTabPage ignores Nothing, so no tab switch
        ' happens then.
        SetSelectedTabPage(TryCast(Ctrl.Parent, TabPage))
    End Sub

    Private Sub LoadGUI()
        ' Assigning a value outside a NumericUpDown's Minimum and Maximum throws
        ' ArgumentOutOfRangeException, so the configured values must fit each control's range.
        nudRFIDScanTimeOut.Value = App.Configuration.RFID_ScanTime_Sec

        ckAnt1Enabled.Checked = App.Configuration.Ant1Enabled
        nudRxSensitivty1.Value = App.Configuration.Ant1RxSens_dBm
        nudTxPwr1.Value = App.Configuration.Ant1TxPower_dBm

        ckAnt2Enabled.Checked = App.Configuration.Ant2Enabled
        nudRxSensitivty2.Value = App.Configuration.Ant2RxSens_dBm
        nudTxPwr2.Value = App.Configuration.Ant2TxPower_dBm

        ckAnt3Enabled.Checked = App.Configuration.Ant3Enabled
        nudRxSensitivty3.Value = App.Configuration.Ant3RxSens_dBm
        nudTxPwr3.Value = App.Configuration.Ant3TxPower_dBm

        ckAnt4Enabled.Checked = App.Configuration.Ant4Enabled
        nudRxSensitivty4.Value = App.Configuration.Ant4RxSens_dBm
        nudTxPwr4.Value = App.Configuration.Ant4TxPower_dBm

        nudMsgTimeOut.Value = App.Configuration.MessageTimeOut_Seconds

        ' Unlike the other fields, these two text boxes are not assigned here. They are passed to
        ' the validator together with their configured values.
        Me.mValidator.AddNotBlank(Me.txtCoreEndPointName, App.Configuration.CoreEndPointName)

        Me.mValidator.AddIPAddress(Me.txtRFIDIPAddr, App.Configuration.Impinj_Reader_Address)

        cbEnableVerboseLogging.Checked = App.Configuration.VerboseLoggingEnabled
    End Sub

    ''' <summary>
    ''' Only the core endpoint name is checked here, although the IP address box is also registered
    ''' with the validator.
    ''' </summary>
    Private Function ValidateData() As Boolean
        If Not Me.mValidator.IsControlValid(Me.txtCoreEndPointName) Then
            Windows.Forms.BigMessageBox.Show("The Core Endpoint Name can not be blank", "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0)

            'Select the tab control
            Me.tbcPanels.SelectedTab = Me.tbcPanels.TabPages("tabComponets")
            ' The tab is chosen by its key "tabComponets" before focusing the box, so the invalid
            ' field is visible to the user.
            txtCoreEndPointName.Select()
            Return False
        Else

            Return True
        End If

    End Function

    ''' <summary>
    ''' CInt rounds to the nearest even integer on halves, so a sensitivity of 2.5 is saved as 2.
    ''' CDbl keeps the fractional part of transmit power.
    ''' </summary>
    Private Sub SaveData()

        Try

            App.Configuration.RFID_ScanTime_Sec = CInt(Me.nudRFIDScanTimeOut.Value)

            App.Configuration.Ant1Enabled = Me.ckAnt1Enabled.Checked
            App.Configuration.Ant1RxSens_dBm = CInt(Me.nudRxSensitivty1.Value)
            App.Configuration.Ant1TxPower_dBm = CDbl(Me.nudTxPwr1.Value)

            App.Configuration.Ant2Enabled = Me.ckAnt2Enabled.Checked
            App.Configuration.Ant2RxSens_dBm = CInt(Me.nudRxSensitivty2.Value)
            App.Configuration.Ant2TxPower_dBm = CDbl(Me.nudTxPwr2.Value)

            App.Configuration.Ant3Enabled = Me.ckAnt3Enabled.Checked
            App.Configuration.Ant3RxSens_dBm = CInt(Me.nudRxSensitivty3.Value)
            App.Configuration.Ant3TxPower_dBm = CDbl(Me.nudTxPwr3.Value)

            App.Configuration.Ant4Enabled = Me.ckAnt4Enabled.Checked
            App.Configuration.Ant4RxSens_dBm = CInt(Me.nudRxSensitivty4.Value)
            App.Configuration.Ant4TxPower_dBm = CDbl(Me.nudTxPwr4.Value)

            App.Configuration.MessageTimeOut_Seconds = CInt(Me.nudMsgTimeOut.Value)

            App.Configuration.CoreEndPointName = Me.txtCoreEndPointName.Text
            App.Configuration.Impinj_Reader_Address = Me.txtRFIDIPAddr.Text

            App.Configuration.VerboseLoggingEnabled = Me.cbEnableVerboseLogging.Checked

            ' Reached only if every assignment succeeds. An exception skips Write and leaves the
            ' in-memory configuration partly updated.
            App.Configuration.Write()

        Catch ex As Exception
            ' The error is logged and shown to the user but not rethrown, so the caller carries on
            ' as if the save had finished.
            AppLogger.LogMsg(LogLevel.ERR, "Error while trying to save options.", ex.Message & vbCrLf & ex.ToString)

            'While saving the data, continue anyways, no need to fail.
            Windows.Forms.BigMessageBox.Show("Unable to save options." & vbCrLf & "The error message returned was: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0)
        End Try

    End Sub

#End Region

#Region " GUI methods "

    Private Overloads Sub SelectTabPage(ByVal Button As Button)

        If Button IsNot Nothing Then

            ' For btnGeneral, Substring(3) gives "General", and a page named "tabGeneral" is
            ' searched for anywhere under tbcPanels.
            Dim TabPage As TabPage = TryCast(Me.FindControlByName(Me.tbcPanels, "tab" & Button.Name.Substring(3)), TabPage)

            SetSelectedTabPage(TabPage, Button)

        End If

    End Sub

    ''' <summary>
    ''' When no button is passed, it is looked up from the page name, which lets focus-driven
    ''' switches still update the caption.
    ''' </summary>
    Private Sub SetSelectedTabPage(ByVal TabPage As TabPage, Optional ByVal TabButton As Button = Nothing)

        If TabPage IsNot Nothing Then

            ' Reselecting the current page returns without touching the tab control or the
            ' caption.
            If Not TabPage.Equals(Me.selectedTabPage) Then

                Me.tbcPanels.SelectedTab = TabPage

                Me.selectedTabPage = TabPage

                ' For tabSecurity, this looks for btnSecurity inside tlpMenu.
                If TabButton Is Nothing Then TabButton = FindButtonForTabPage(Me.tlpMenu, GetTabButtonName(TabPage))

                If TabButton IsNot Nothing Then
                    ' The caption is the button's text plus " Options", for example "General
                    ' Options". If no matching button is found, it falls back to plain "Options".
                    Me.lblOptionName.Text = TabButton.Text & " Options"
                Else
                    Me.lblOptionName.Text = "Options"
                End If
            End If
        End If

    End Sub

    Private Function FindButtonForTabPage(ByVal ControlContainer As TableLayoutPanel, ByVal TabButtonName As String) As Button
        If ControlContainer Is Nothing Then
            Return Nothing
        Else
            Return TryCast(FindControlByName(ControlContainer, TabButtonName), Button)
        End If

    End Function

    ''' <summary>
    ''' Direct children are checked before any descent, so a direct child wins over a grandchild
    ''' with the same name. The search is depth-first and returns the first match, or Nothing if
    ''' there is none.
    ''' </summary>
    Private Function FindControlByName(ByVal ControlContainer As Control, ByVal ControlName As String) As Control

        'First, search for the control directly on this container
        For Each ctrl As Control In ControlContainer.Controls
            If ctrl.Name = ControlName Then
                Return ctrl
            End If
        Next

        'Second, recursive call to look for the control on it's children
        For Each ctrl As Control In ControlContainer.Controls
            Dim ctrlFound As Control = FindControlByName(ctrl, ControlName)

            If ctrlFound IsNot Nothing Then
                Return ctrlFound
            End If
        Next

        'Not finding the control, return nothing
        Return Nothing
    End Function

    Private Function GetTabButtonName(ByVal TabPage As TabPage) As String
        ' The page name must have at least three characters, or Substring throws.
        Return "btn" & TabPage.Name.Substring(3)
    End Function

#End Region

    ''' <summary>
    ''' One handler is shared by all three menu buttons.
    ''' </summary>
    Private Sub btnMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGeneral.Click, btnComponets.Click, btnSecurity.Click

        ' A sender that is not a Button becomes Nothing, and SelectButton then only resets the
        ' colours.
        Dim SelectedButton As Button = TryCast(sender, Button)

        SelectButton(SelectedButton)
    End Sub

    Private Sub SelectButton(ByVal SelectedButton As Button)
        ' Reset button colors
        For Each MenuButton As Button In Me.tlpMenu.Controls
            ' Each child of tlpMenu is cast to Button by the loop, so a child of any other type
            ' would throw InvalidCastException.
            MenuButton.BackColor = SystemColors.Control
        Next

        ' Highlight clicked button
        If SelectedButton IsNot Nothing Then
            SelectedButton.BackColor = Color.LightGreen

            ' Change Tab
            SelectTabPage(SelectedButton)
        End If
    End Sub

#Region " Sub and Function to stay compatible with older versions of framework "
    Private Shared Function NumSpinTimeSpan(ByVal value As TimeSpan) As TimeSpan
        Return New TimeSpan(value.Hours, value.Minutes, 0)
    End Function

#End Region

    Private Sub txtSQLConnectionString_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSQLConnectionString.GotFocus, _
                                                                                                                 txtNewPassword2.GotFocus, _
                                                                                                                txtNewPassword1.GotFocus, _
                                                                                                                txtCurrentPassword.GotFocus, _
                                                                                                                txtCoreEndPointName.GotFocus

    End Sub

    ''' <summary>
    ''' CheckedChanged fires only when the value changes, so LoadGUI triggers this only if the
    ''' loaded setting differs from the designer default.
    ''' </summary>
    Private Sub cbEnableVerboseLogging_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEnableVerboseLogging.CheckedChanged
        If cbEnableVerboseLogging.Checked = True Then
            cbEnableVerboseLogging.ImageIndex = 0   'Ok Green Check Mark
        Else
            cbEnableVerboseLogging.ImageIndex = 1   'Red Ban Icon
        End If
    End Sub

    Private Sub oskbOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles oskbOptions.Load
        ' Places the on-screen keyboard at the form's left edge, just below its bottom edge.
        oskbOptions.PositionKeyboard(Me.Left, Me.Top + Me.Height)
    End Sub
    
End Class
