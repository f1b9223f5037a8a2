Imports Initialization2020
Imports RenleTro.Utility

''' <summary>
''' Menu > Options, its password, the Options dialog's rules and the log, run through the program's own forms.
''' </summary>
Public Class OptionsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this holds the configuration file exactly as
    ''' it was before that test wrote anything.
    ''' </summary>
    Private ReadOnly mSaved As String = File.ReadAllText(AppConfiguration.FileName)
    Private ReadOnly mMessages As New List(Of String)

    ''' <summary>
    ''' Restores the file, then copies every public property of a fresh read into App.Configuration.
    ''' The tests change both the file and the in-memory settings, and restoring only the file would
    ''' leave later tests with altered values, such as a changed password.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(AppConfiguration.FileName, mSaved)
        Dim Saved = AppConfiguration.Read()
        For Each P In GetType(AppConfiguration).GetProperties()
            P.SetValue(App.Configuration, P.GetValue(Saved))
        Next
    End Sub

    ''' <summary>Opens Menu > Options with the password and says whether the Options dialog opened.</summary>
    Private Function OpenOptions(Password As String) As Boolean
        Dim Opened = False
        Using Main As New frmMain
            ' The callback enters the password in the password dialog and clicks OK. It records
            ' the Options dialog and cancels it, so nothing is saved. It hands any other form,
            ' such as the invalid-password message, to Dismiss with mMessages. Opened stays False
            ' when Options never appears.
            WithDialogs(Sub(F)
                            If TypeOf F Is frmEnterPassword Then
                                CType(F, frmEnterPassword).txtPassword.Text = Password
                                CType(F, frmEnterPassword).btnOK.PerformClick()
                            ElseIf TypeOf F Is frmOptions Then
                                Opened = True
                                CType(F, frmOptions).btnCancel.PerformClick()
                            Else
                                Dismiss(F, mMessages)
                            End If
                        End Sub, Sub() Main.mnuOptions.PerformClick())
        End Using
        Return Opened
    End Function

    Private Sub WithOptions(Body As Action(Of frmOptions))
        ' Shown without a modal loop so Body can click its controls directly. Any other form
        ' raised meanwhile goes to Dismiss and is collected in mMessages.
        Using Opt As New frmOptions(False)
            Opt.Show()
            WithDialogs(Sub(F) Dismiss(F, mMessages), Sub() Body(Opt))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsMenu_AsksForThePassword()
        ' A wrong password must not open Options and must leave a message starting with Invalid
        ' Password. 2020 is the password the test expects to be in effect at the start.
        Assert.False(OpenOptions("wrong"))
        Assert.Contains(mMessages, Function(m) m.StartsWith("Invalid Password"))
        Assert.True(OpenOptions("2020"))
    End Sub

    <Fact>
    Public Sub ChangePassword_NeedsTheCurrentOneAndAMatchingConfirmation()
        ' InstalledResourceCode is the value the test watches to tell whether the password
        ' changed. It must stay equal after each rejected attempt.
        Dim Before = App.Configuration.InstalledResourceCode
        WithOptions(Sub(Opt)
                        Opt.btnSecurity.PerformClick()
                        Opt.txtCurrentPassword.Text = "wrong"
                        Opt.txtNewPassword1.Text = "4321"
                        Opt.txtNewPassword2.Text = "4321"
                        Opt.btnSetNewPassword.PerformClick()
                        Assert.Equal(Before, App.Configuration.InstalledResourceCode)

                        ' The current password is now correct, but the confirmation (4322) differs
                        ' from the new password (4321), so this attempt must also be rejected.
                        Opt.txtCurrentPassword.Text = "2020"
                        Opt.txtNewPassword2.Text = "4322"
                        Opt.btnSetNewPassword.PerformClick()
                        Assert.Equal(Before, App.Configuration.InstalledResourceCode)

                        ' Only this third attempt, with the right current password and matching
                        ' new ones, is expected to take effect, as the later OpenOptions calls
                        ' show.
                        Opt.txtNewPassword2.Text = "4321"
                        Opt.btnSetNewPassword.PerformClick()
                    End Sub)
        ' One message per rejected attempt, in order: the wrong current password first, then the
        ' mismatch. The successful change adds none.
        Assert.Equal(2, mMessages.Count)
        Assert.Contains("incorrect", mMessages(0))
        Assert.Contains("does not match", mMessages(1))
        ' Dispose puts the file and settings back afterwards, so the new password 4321 does not
        ' carry over to other tests.
        Assert.False(OpenOptions("2020"))
        Assert.True(OpenOptions("4321"))
    End Sub

    <Fact>
    Public Sub OK_SavesTheSettings_AndABlankCoreEndpointKeepsTheDialogOpen()
        WithOptions(Sub(Opt)
                        ' A blank endpoint must leave DialogResult at None, so the dialog stays
                        ' open. Its message is checked only after the body returns.
                        Opt.txtCoreEndPointName.Text = ""
                        Opt.btnOK.PerformClick()
                        Assert.Equal(DialogResult.None, Opt.DialogResult)

                        Opt.txtCoreEndPointName.Text = "127.0.0.1:8021"
                        Opt.txtRFIDIPAddr.Text = "127.0.0.2"
                        ' Toggled from the current value so there is a real change to save. The
                        ' final assert then needs the in-memory value and the re-read file value
                        ' to agree.
                        Opt.ckAnt2Enabled.Checked = Not App.Configuration.Ant2Enabled
                        Opt.btnOK.PerformClick()
                        Assert.Equal(DialogResult.OK, Opt.DialogResult)
                    End Sub)
        Assert.Contains(mMessages, Function(m) m.Contains("The Core Endpoint Name can not be blank"))
        ' Reading the file afresh checks what a restart would see, not only the in-memory
        ' configuration.
        Dim Restarted = AppConfiguration.Read()
        Assert.Equal("127.0.0.2", Restarted.Impinj_Reader_Address)
        Assert.Equal("127.0.0.1:8021", Restarted.CoreEndPointName)
        Assert.Equal(App.Configuration.Ant2Enabled, Restarted.Ant2Enabled)
    End Sub

    <Fact>
    Public Sub Cancel_KeepsTheSettings()
        Dim Address = App.Configuration.Impinj_Reader_Address
        WithOptions(Sub(Opt)
                        Opt.txtRFIDIPAddr.Text = "127.0.0.3"
                        Opt.btnCancel.PerformClick()
                    End Sub)
        ' Cancel must leave both the in-memory value and the saved file unchanged.
        Assert.Equal(Address, App.Configuration.Impinj_Reader_Address)
        Assert.Equal(Address, AppConfiguration.Read().Impinj_Reader_Address)
    End Sub

    <Fact>
    Public Sub MenuButtons_SwitchPages_AndTheKeyboardTypesIntoTheFieldInFocus()
        WithOptions(Sub(Opt)
                        Opt.btnSecurity.PerformClick()
                        Assert.Same(Opt.tabSecurity, Opt.tbcPanels.SelectedTab)
                        Opt.btnComponets.PerformClick()
                        Assert.Same(Opt.tabComponets, Opt.tbcPanels.SelectedTab)
                        Assert.Equal("Components Options", Opt.lblOptionName.Text)

                        Opt.txtCoreEndPointName.Text = ""
                        Opt.txtCoreEndPointName.Focus()
                        ' Lets the focus change be processed before the keyboard button is
                        ' clicked, because the typed key is expected to go to the field in focus.
                        Application.DoEvents()
                        ' The keyboard button is found by control name inside oskbOptions, and the
                        ' keyboard form by name in Application.OpenForms. key7 then types one
                        ' character into the emptied field, giving exactly "7".
                        CType(Opt.oskbOptions.Controls("btnKeyboard"), Button).PerformClick()
                        Dim Keyboard = Application.OpenForms("OnScreenKeyboard")
                        CType(Keyboard.Controls("key7"), Button).PerformClick()
                        Assert.Equal("7", Opt.txtCoreEndPointName.Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub Log_HoldsWarningsAtWarningLevel_AndClearLogEmptiesIt()
        ' A file logger at Warning level is added, so the Info line is expected to be filtered
        ' out. ClearLog first empties any earlier text.
        RenleTro.Logger.AppLogger.Add(New RenleTro.Logger.FileLogger(RenleTro.Logger.LogLevel.Warning))
        GlobalsFunctions.ClearLog()
        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Info, "an info line")
        RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Warning, "a warning line")
        Dim Text = File.ReadAllText(RenleTro.Logger.FileLogger.FileName)
        Assert.Contains("a warning line", Text)
        Assert.DoesNotContain("an info line", Text)
        GlobalsFunctions.ClearLog()
        ' After ClearLog the file must still be readable and empty, not deleted.
        Assert.Equal("", File.ReadAllText(RenleTro.Logger.FileLogger.FileName))
    End Sub

End Class
