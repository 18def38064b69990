Imports Microsoft.Win32

''' <summary>
''' Jobs 17 to 26: the configuration window, opened from the main window as the user opens it,
''' then the rules those jobs rest on.
''' </summary>
Public Class ConfigTests

    ''' <summary>Opens frmConfig with the Settings button of the Local tab.</summary>
    Private Shared Function OpenConfig() As frmConfig
        Dim w = TheProgram.Window()
        ' Waits until no configuration window is open, so a window left by an earlier test cannot
        ' be taken for the new one; the message names the failure if that window never closes.
        Assert.True(Ui.WaitFor(Function() Not w.ShowConfig), "a configuration window is still open")
        Ui.Raise(w.btnConfig, "OnClick")
        ' OpenForm looks for the frmConfig the click opened; a Nothing result fails the NotNull
        ' check here rather than at a later member access.
        Dim f = Ui.OpenForm(Of frmConfig)()
        Assert.NotNull(f)
        Return f
    End Function

    Private Shared Sub CloseConfig(f As frmConfig)
        ' Guarded by IsDisposed so every Finally block can call it, even after the window has
        ' already closed itself, as in the Close button test.
        Ui.Run(Sub() If Not f.IsDisposed Then f.Close())
    End Sub

    ''' <summary>True once a dialog with the words is seen after the first <paramref name="seen"/> dialogs of the run.</summary>
    Private Shared Function DialogAfter(seen As Integer, words As String) As Boolean
        ' Skipping the first seen dialogs stops earlier messages with the same words from
        ' satisfying the check; 8 is the wait limit handed to WaitFor.
        Return Ui.WaitFor(Function() Ui.Dialogs.Skip(seen).Any(Function(d) d.Contains(words)), 8)
    End Function

    ''' <summary>
    ''' Reads a value straight from the program's key under the current user's registry hive, so
    ''' tests check what Apply and Close persisted and not only the in-memory fields; it returns
    ''' Object, hence the CStr at each call.
    ''' </summary>
    Private Shared Function Stored(name As String) As Object
        Using k = Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance")
            Return k.GetValue(name)
        End Using
    End Function

    ' Job 17
    <Fact>
    Public Sub SettingsOpensItsFiveTabsFilledFromTheSettings()
        Dim w = TheProgram.Window()
        Dim f = OpenConfig()
        Try
            Ui.Run(Sub()
                       ' ShowConfig is true while the form is up, and it is checked false again
                       ' once the form closes.
                       Assert.True(w.ShowConfig)
                       ' The tabs must be these five in this order, and the Local tab's Settings
                       ' button opens the Basic one.
                       Assert.Equal(New TabPage() {f.tabBasicConfig, f.tabAdvancedConfig, f.tabLogs, f.tabStats, f.tabAbout}, f.tabConfig.TabPages.Cast(Of TabPage)())
                       Assert.Same(f.tabBasicConfig, f.tabConfig.SelectedTab)
                       Assert.Equal(w.CurMediaDir, f.comboLastDirs.Text)
                       ' 23 language entries; the selection is the stored setting, while the label
                       ' shows the language in effect, which can differ after Auto is chosen, as
                       ' the language test shows.
                       Assert.Equal(23, f.cboLangage.Items.Count)
                       Assert.Equal(w.cfgLangageConfig, CStr(f.cboLangage.SelectedItem))
                       Assert.Equal(w.CurrentLangage, f.lblCurrentLangage.Text)
                       Assert.Equal(w.cfgIPN, f.txtIPN.Text)
                       ' Flags are kept as integers, and only the value 1 shows as checked.
                       Assert.Equal(w.cfgLogonByCertificate = 1, f.chkLogonByCertificate.Checked)
                       Assert.Equal(w.cfgIntranetConnexion = 1, f.chkIntranetConnexion.Checked)
                       Assert.Equal(CStr(w.cfgReceiveBandwidth), f.lblBandwidthReceive.Text)
                       Assert.Equal(w.cfgVolumePlay, CInt(f.tbrVolumePlay.Value))
                       ' The camera list matches the main window's video combo item for item, and
                       ' its selection is the grabber's current device index.
                       Assert.Equal(w.comboVideo.Items.Cast(Of Object)(), f.cboVideoDevices.Items.Cast(Of Object)())
                       Assert.Equal(w.AxVideoGrabberNET1.VideoDevice, f.cboVideoDevices.SelectedIndex)
                       ' The server box shows the first of the recent communication servers.
                       Assert.Equal(w.LastCommunicationServers(0), f.comboServers.Text)
                       Assert.Contains("VideoAssistance version : " & w.cfgVARelease, f.lblAbout.Text)
                       Assert.Equal(w.stLog.Text, f.mmoLog.Text)
                   End Sub)
        Finally
            CloseConfig(f)
        End Try
        ' Closing must clear ShowConfig, or the next OpenConfig would wait out its limit.
        Assert.False(Ui.Run(Function() w.ShowConfig))
        ' The Assistance tab's Settings button opens it on the Basic tab outside a call.
        Ui.Raise(w.btnConfigAssistance, "OnClick")
        f = Ui.OpenForm(Of frmConfig)()
        Try
            ' Compare with the stats test, where the same button opens on the Stats tab during a
            ' call.
            Ui.Run(Sub() Assert.Same(f.tabBasicConfig, f.tabConfig.SelectedTab))
        Finally
            CloseConfig(f)
        End Try
    End Sub

    ' Job 18
    <Fact>
    Public Sub PickingARecentFolderShowsItsMediaAndVehicleIds()
        Dim w = TheProgram.Window()
        ' A unique temporary folder whose path ends in a forward slash; CurMediaDir and the combo
        ' are compared with it as exact strings, so they must keep that form.
        Dim dir = Path.Combine(Path.GetTempPath(), "va-config-media-" & System.Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(dir)
        Using b As New Bitmap(64, 48)
            ' One small JPEG whose name ends in CFG77; once the folder is picked, that id must
            ' appear both in the vehicle-id list and in the media list view.
            b.Save(dir & "20240102-030405-CFG77.jpg", Imaging.ImageFormat.Jpeg)
        End Using
        ' The current folder and the whole recent list are saved so the Finally block can put them
        ' back.
        Dim current = Ui.Run(Function() w.CurMediaDir)
        Dim recent = Ui.Run(Function() w.LastMediaDirs.ToArray())
        Ui.Run(Sub()
                   ' Slot 0 holds the current folder and slot 1 the test folder, so index 1 in the
                   ' combo is the test folder.
                   w.LastMediaDirs(0) = current
                   w.LastMediaDirs(1) = dir
               End Sub)
        Dim f = OpenConfig()
        Try
            ' Picking index 1 makes that folder current and moves it to the top, and the combo
            ' then lists exactly {dir, current}.
            Ui.Run(Sub() f.comboLastDirs.SelectedIndex = 1)
            Ui.Run(Sub()
                       Assert.Equal(dir, w.CurMediaDir)
                       Assert.Equal({dir, current}, f.comboLastDirs.Items.Cast(Of String)())
                       Assert.Contains("CFG77", w.comboIdCar.Items.Cast(Of String)())
                       Assert.Contains(w.ListView1.Items.Cast(Of ListViewItem)(), Function(i) i.Text.Contains("CFG77"))
                   End Sub)
            ' Back to the folder used before, now second in the list.
            Ui.Run(Sub() f.comboLastDirs.SelectedIndex = 1)
            ' After the switch back, CFG77 is gone from the vehicle ids, so the ids shown follow
            ' only the current folder.
            Ui.Run(Sub()
                       Assert.Equal(current, w.CurMediaDir)
                       Assert.DoesNotContain("CFG77", w.comboIdCar.Items.Cast(Of String)())
                   End Sub)
        Finally
            CloseConfig(f)
            ' Copies the saved entries back over the live array in place, then deletes the test
            ' folder with its contents.
            Ui.Run(Sub() Array.Copy(recent, w.LastMediaDirs, recent.Length))
            Directory.Delete(dir, True)
        End Try
    End Sub

    ' Job 19
    <Fact>
    Public Sub NewServerIsAddedFirstAndARecentOneCanBePickedBack()
        Dim w = TheProgram.Window()
        Dim server = Ui.Run(Function() w.cfgCommunicationServer)
        Dim f = OpenConfig()
        Try
            ' The answer is queued before the click so that it fills the server-name prompt the
            ' click opens.
            Ui.Answer("conf.garage.example")
            Ui.Raise(f.btnNewServer, "OnClick")
            Ui.Run(Sub()
                       Assert.Equal("conf.garage.example", CStr(f.comboServers.Items(0)))
                       Assert.Equal("conf.garage.example", w.cfgCommunicationServer)
                       ' Picking the earlier server makes it current and moves it back to the top,
                       ' so [new, old, ...] becomes [old, new, ...].
                       f.comboServers.SelectedIndex = f.comboServers.Items.IndexOf(server)
                       Assert.Equal(server, w.cfgCommunicationServer)
                       Assert.Equal(New String() {server, "conf.garage.example"}, f.comboServers.Items.Cast(Of String)().Take(2))
                       Assert.Equal(server, f.comboServers.Text)
                   End Sub)
        Finally
            CloseConfig(f)
            Ui.Run(Sub() w.cfgCommunicationServer = server)
        End Try
    End Sub

    <Fact>
    Public Sub ServerNamesNeedADotAndTheListKeepsTenWithoutDuplicates()
        Dim w = TheProgram.Window()
        Dim server = Ui.Run(Function() w.cfgCommunicationServer)
        Dim f = OpenConfig()
        Try
            ' A name with no dot and one that only starts with a dot are both refused with a
            ' message and kept out of the list; the second answer, OK, dismisses that message.
            For Each bad In {"nodot", ".example"}
                Dim seen = Ui.Dialogs.Count
                Ui.Answer(bad, "OK")
                Ui.Raise(f.btnNewServer, "OnClick")
                Assert.True(DialogAfter(seen, "must contain a dot"))
                Ui.Run(Sub() Assert.DoesNotContain(bad, f.comboServers.Items.Cast(Of String)()))
            Next
            ' Eleven valid names, s1 to s11, each go to the top; once ten are held the oldest
            ' falls off, so s1 and every server from before the test are gone.
            For i = 1 To 11
                Ui.Answer("s" & i & ".example")
                Ui.Raise(f.btnNewServer, "OnClick")
            Next
            ' Re-adding s5 moves it to the top instead of listing it twice, which leaves ten: s5,
            ' s11 down to s6, then s4, s3, s2.
            Ui.Answer("s5.example")
            Ui.Raise(f.btnNewServer, "OnClick")
            Ui.Run(Sub()
                       Assert.Equal({"s5.example", "s11.example", "s10.example", "s9.example", "s8.example", "s7.example", "s6.example", "s4.example", "s3.example", "s2.example"},
                                    f.comboServers.Items.Cast(Of String)())
                       Assert.Equal("s5.example", w.cfgCommunicationServer)
                   End Sub)
        Finally
            CloseConfig(f)
            Ui.Run(Sub() w.cfgCommunicationServer = server)
        End Try
    End Sub

    ' Job 20
    <Fact>
    Public Sub ApplyAndCloseSaveAccountProxyAndFlags()
        Dim w = TheProgram.Window()
        ' Seven account and flag fields are saved as Object and put back one by one in Finally.
        Dim saved = Ui.Run(Function() New Object() {w.cfgIPN, w.cfgPassword, w.cfgProxyIPN, w.cfgProxyPassword, w.cfgIntranetConnexion, w.cfgIsTechliner, w.cfgLogonByCertificate})
        Dim f = OpenConfig()
        Try
            Ui.Run(Sub()
                       ' Certificate logon is turned off and intranet toggled off then on; the
                       ' proxy account box stays hidden until the intranet box is checked.
                       f.chkLogonByCertificate.Checked = False
                       f.chkIntranetConnexion.Checked = False
                       Assert.False(f.txtProxyIPN.Visible)
                       f.chkIntranetConnexion.Checked = True
                       Assert.True(f.txtProxyIPN.Visible)
                       f.txtIPN.Text = "j.dupont"
                       f.txtPassword.Text = "cotech1"
                       f.txtProxyIPN.Text = "garage\proxyuser"
                       f.txtProxyPassword.Text = "proxypw"
                       f.chkIsTechliner.Checked = True
                   End Sub)
            ' Apply copies the form into the main window's fields, writes them to the registry and
            ' passes the proxy account to the conference control.
            Ui.Raise(f.btnApply, "OnClick")
            Ui.Run(Sub()
                       ' An account typed without a domain comes back with a domain suffix
                       ' appended.
                       Assert.Equal("j.dupont@jalberex.com", w.cfgIPN)
                       Assert.Equal("cotech1", w.cfgPassword)
                       Assert.Equal(1, w.cfgIsTechliner)
                       Assert.Equal(0, w.cfgLogonByCertificate)
                       Assert.Equal(1, w.cfgIntranetConnexion)
                       Assert.Equal("garage\proxyuser", w.AxMasterVidConf.HttpsProxyCredentialsAccount)
                   End Sub)
            Assert.Equal("j.dupont@jalberex.com", CStr(Stored("cfgIPN")))
            ' Passwords are stored in their SimpleCrypt form, while account names are stored as
            ' typed.
            Assert.Equal(VBTools.SimpleCrypt("cotech1"), CStr(Stored("cfgPassword")))
            Assert.Equal("garage\proxyuser", CStr(Stored("cfgProxyIPN")))
            Assert.Equal(VBTools.SimpleCrypt("proxypw"), CStr(Stored("cfgProxyPassword")))
            ' Flags are written as strings, e.g. "1" for a checked intranet box.
            Assert.Equal("1", CStr(Stored("cfgIntranetConnexion")))
            ' Close applies too; an account with its domain is kept as typed.
            Ui.Run(Sub() f.txtIPN.Text = "j.dupont@localhost")
            Ui.Raise(f.btnClose, "OnClick")
            ' Close applies and then closes: the form is disposed, ShowConfig is cleared and the
            ' registry holds the new account.
            Assert.True(Ui.Run(Function() f.IsDisposed AndAlso Not w.ShowConfig))
            Assert.Equal("j.dupont@localhost", CStr(Stored("cfgIPN")))
        Finally
            CloseConfig(f)
            Ui.Run(Sub()
                       w.cfgIPN = saved(0) : w.cfgPassword = saved(1) : w.cfgProxyIPN = saved(2) : w.cfgProxyPassword = saved(3)
                       w.cfgIntranetConnexion = saved(4) : w.cfgIsTechliner = saved(5) : w.cfgLogonByCertificate = saved(6)
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub DefaultResetsOnlyAfterYes()
        Dim w = TheProgram.Window()
        ' Volumes, folder and camera index are saved because Yes resets them; Finally restores
        ' them through the combo, CurMediaDir and SetAudioVolume.
        Dim volumes = Ui.Run(Function() {w.cfgVolumePlay, w.cfgVolumeRecord})
        Dim folder = Ui.Run(Function() w.CurMediaDir)
        Dim f = OpenConfig()
        Dim camera = Ui.Run(Function() f.cboVideoDevices.SelectedIndex)
        Try
            ' The SDSL plus preset sets receive to 300, a value away from the default that a
            ' refused reset must keep.
            Ui.Raise(f.btnSetBWSDSLplus, "OnClick")
            Ui.Run(Sub()
                       f.txtIPN.Text = "someone@localhost"
                       f.tbrVolumePlay.Value = 80
                   End Sub)
            ' With No the edits survive: the account text, the play volume 80 the slider has
            ' already pushed to the main window, and the 300 receive rate.
            Ui.Answer("No")
            Ui.Raise(f.btnDefault, "OnClick")
            Ui.Run(Sub()
                       Assert.Equal("someone@localhost", f.txtIPN.Text)
                       Assert.Equal(80, w.cfgVolumePlay)
                       Assert.Equal("300", f.lblBandwidthReceive.Text)
                   End Sub)
            ' With Yes, each of these returns to the defaults checked below.
            Ui.Answer("Yes")
            Ui.Raise(f.btnDefault, "OnClick")
            ' The default media folder is My Documents with a trailing backslash, compared as an
            ' exact string.
            Dim documents = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\"
            Ui.Run(Sub()
                       Assert.Equal("", f.txtIPN.Text)
                       Assert.Equal(50, w.cfgVolumePlay)
                       Assert.Equal(50, w.cfgVolumeRecord)
                       ' The default bandwidth is 110 in both directions.
                       Assert.Equal("110", f.lblBandwidthReceive.Text)
                       Assert.Equal("110", f.lblBandwidthTransmit.Text)
                       Assert.Equal(documents, w.CurMediaDir)
                       Assert.Equal(documents, f.comboLastDirs.Text)
                   End Sub)
        Finally
            Ui.Run(Sub()
                       f.cboVideoDevices.SelectedIndex = camera
                       w.CurMediaDir = folder
                       VBTools.SetAudioVolume(volumes(0), volumes(1))
                   End Sub)
            CloseConfig(f)
        End Try
    End Sub

    ' Job 21
    <Fact>
    Public Sub BandwidthPresetsAndSlidersReachTheConferenceAndVolumesTheMainWindow()
        Dim w = TheProgram.Window()
        ' Bandwidths and volumes are saved, then restored to both the window fields and the
        ' conference control.
        Dim saved = Ui.Run(Function() {w.cfgReceiveBandwidth, w.cfgTransmitBandwidth, w.cfgVolumePlay, w.cfgVolumeRecord})
        Dim f = OpenConfig()
        Try
            ' The 3G preset sets 60 receive and 30 transmit, moving the slider and labels and
            ' passing both figures to the conference control at once.
            Ui.Raise(f.btnSetBW3G, "OnClick")
            Ui.Run(Sub()
                       Assert.Equal("60", f.lblBandwidthReceive.Text)
                       Assert.Equal("30", f.lblBandwidthTransmit.Text)
                       Assert.Equal(30, CInt(f.tbrBandwidthTransmit.Value))
                       Assert.Equal(60, w.AxMasterVidConf.BandwidthReceive)
                       Assert.Equal(30, w.AxMasterVidConf.BandwidthTransmit)
                       ' Moving a slider by hand updates its label to the same number.
                       f.tbrBandwidthReceive.Value = 200
                       Assert.Equal("200", f.lblBandwidthReceive.Text)
                   End Sub)
            Ui.Run(Sub()
                       ' The volume sliders write through to the main window's settings, its
                       ' speaker and microphone trackbars, and the conference control.
                       f.tbrVolumePlay.Value = 70
                       f.tbrVolumeRecord.Value = 30
                       Assert.Equal(70, w.cfgVolumePlay)
                       Assert.Equal(30, w.cfgVolumeRecord)
                       Assert.Equal(70, CInt(w.tbrSpeaker.Value))
                       Assert.Equal(30, CInt(w.tbrMicrophone.Value))
                       Assert.Equal(70, w.AxMasterVidConf.Volume)
                       ' The grabber takes the volume scaled by 655, so 70 becomes 45850.
                       Assert.Equal(70 * 655, w.AxVideoGrabberNET1.SpeakerVolume)
                   End Sub)
        Finally
            CloseConfig(f)
            Ui.Run(Sub()
                       w.cfgReceiveBandwidth = saved(0) : w.cfgTransmitBandwidth = saved(1)
                       ' Restoring the fields alone would leave the control on the test figures,
                       ' so both are set.
                       w.AxMasterVidConf.BandwidthReceive = saved(0) : w.AxMasterVidConf.BandwidthTransmit = saved(1)
                       VBTools.SetAudioVolume(saved(2), saved(3))
                       VBTools.UpdateAudioTrackbars()
                   End Sub)
        End Try
    End Sub

    ' Job 22
    <Fact>
    Public Sub ChoosingALanguageTranslatesBothWindowsAndAutoWaitsForARestart()
        Dim w = TheProgram.Window()
        Dim f = OpenConfig()
        Try
            ' Choosing French and applying relabels both windows at once and shows the French
            ' culture's display name.
            Ui.Run(Sub() f.cboLangage.SelectedItem = "Français")
            Ui.Raise(f.btnApply, "OnClick")
            Ui.Run(Sub()
                       Assert.Equal("Appliquer", f.btnApply.Text)
                       Assert.Equal("Paramètres", w.btnConfig.Text)
                       Assert.Equal(New Globalization.CultureInfo("fr").DisplayName, f.lblCurrentLangage.Text)
                   End Sub)
            ' The chosen entry is stored under its own list name.
            Assert.Equal("Français", CStr(Stored("cfgLangageConfig")))
            Ui.Run(Sub() f.cboLangage.SelectedItem = "English")
            Ui.Raise(f.btnApply, "OnClick")
            Ui.Run(Sub() Assert.Equal("Apply", f.btnApply.Text))
            ' Auto takes effect at the next start only.
            Dim seen = Ui.Dialogs.Count
            ' OK is queued to dismiss the notice that Apply raises for Auto.
            Ui.Answer("OK")
            Ui.Run(Sub() f.cboLangage.SelectedItem = "Auto")
            Ui.Raise(f.btnApply, "OnClick")
            Assert.True(DialogAfter(seen, "Restart"))
            ' After Auto the labels stay in English, while the registry already holds Auto.
            Ui.Run(Sub() Assert.Equal("Apply", f.btnApply.Text))
            Assert.Equal("Auto", CStr(Stored("cfgLangageConfig")))
        Finally
            CloseConfig(f)
            ' InitFormLabels rebuilds the main window's labels after the language switches.
            Ui.Run(Sub() w.InitFormLabels())
        End Try
    End Sub

    ' Job 23
    <Fact>
    Public Sub AdvancedTabStaysLockedWithoutThePassword()
        Dim w = TheProgram.Window()
        Dim f = OpenConfig()
        Try
            Dim seen = Ui.Dialogs.Count
            ' The first answer fills the password prompt, and the second dismisses the
            ' wrong-password message.
            Ui.Answer("not the password", "OK")
            ' Selecting the Advanced tab raises the prompt; a failed check sends the selection
            ' back to Basic and leaves the unlock flag false.
            Ui.Run(Sub() f.tabConfig.SelectedTab = f.tabAdvancedConfig)
            Assert.True(DialogAfter(seen, "Wrong password"))
            Ui.Run(Sub()
                       Assert.Same(f.tabBasicConfig, f.tabConfig.SelectedTab)
                       Assert.False(w.cfgAdvancedParamUnlocked)
                   End Sub)
            ' A cancelled prompt says nothing and keeps the tab locked; other tabs stay open.
            seen = Ui.Dialogs.Count
            ' Cancel closes the prompt without a password.
            Ui.Answer("Cancel")
            Ui.Run(Sub() f.tabConfig.SelectedTab = f.tabAdvancedConfig)
            Ui.Run(Sub()
                       Assert.Same(f.tabBasicConfig, f.tabConfig.SelectedTab)
                       f.tabConfig.SelectedTab = f.tabLogs
                       Assert.Same(f.tabLogs, f.tabConfig.SelectedTab)
                   End Sub)
            ' Only the dialogs after seen are checked, because the earlier wrong-password message
            ' is still in the list.
            Assert.DoesNotContain(Ui.Dialogs.Skip(seen), Function(d) d.Contains("Wrong password"))
        Finally
            CloseConfig(f)
        End Try
    End Sub

    ' Job 24: Logs
    <Fact>
    Public Sub LogsTabFollowsTheLogAndSavesItToAFile()
        Dim w = TheProgram.Window()
        Dim file = Path.Combine(Path.GetTempPath(), "va-logs-" & System.Guid.NewGuid().ToString("N") & ".txt")
        Dim f = OpenConfig()
        Try
            Ui.Run(Sub()
                       ' The Logs tab is shown before the entry is added, so the memo must pick up
                       ' lines added while it is open.
                       f.tabConfig.SelectedTab = f.tabLogs
                       VBTools.AddLog("[TEST] config log marker")
                   End Sub)
            Assert.True(Ui.WaitFor(Function() f.mmoLog.Text.Contains("[TEST] config log marker")))
            Dim seen = Ui.Dialogs.Count
            ' Posted rather than raised, so the test can go on while the modal save dialog is
            ' open; SaveAs then fills in and confirms that dialog.
            Ui.Post(Sub() Ui.Raise(f.btnSaveLogs, "OnClick"))
            SaveAs(file)
            Assert.True(DialogAfter(seen, "Text saved to"))
            ' OK dismisses the saved message; the wait that follows makes sure no modal window is
            ' left before the file is read.
            Ui.Answer("OK")
            Assert.True(Ui.WaitFor(Function() Not Application.OpenForms.Cast(Of Form)().Any(Function(d) d.Modal AndAlso d.Visible)))
            ' The file is read with the system default encoding.
            Assert.Contains("[TEST] config log marker", IO.File.ReadAllText(file, System.Text.Encoding.Default))
        Finally
            CloseConfig(f)
            IO.File.Delete(file)
        End Try
    End Sub

    ' Job 24: Stats, in a call that the remote side places
    <Fact>
    Public Sub StatsTabShowsTheCallFiguresLive()
        Dim w = TheProgram.Window()
        Dim byCertificate = Ui.Run(Function() w.cfgLogonByCertificate)
        ' Commands for the stub remote side go into this file, named by VA_STUB_REMOTE or a
        ' default in the temp folder; a call line is appended here and a hangup line later.
        Dim remote = If(Environment.GetEnvironmentVariable("VA_STUB_REMOTE"), Path.Combine(Path.GetTempPath(), "va-remote.txt"))
        Dim f As frmConfig = Nothing
        Try
            ' Logged on as a Cotech with an account and password unless already logged on.
            If Not Ui.Run(Function() VBTools.IsState(w.VidConfState, 1)) Then
                ' Switches to account logon with a test account and password, and queues the
                ' account as the answer to the logon prompt.
                Ui.Run(Sub()
                           w.cfgLogonByCertificate = 0 : w.cfgIsTechliner = 0
                           w.cfgIPN = "j.dupont@localhost" : w.cfgPassword = "cotech1"
                       End Sub)
                Ui.Answer("j.dupont@localhost")
            End If
            ' Showing the Assistance tab starts the logon; the wait expects state 2, which its
            ' message treats as logged on.
            Ui.Run(Sub() w.TabMode.SelectedTab = w.TabModeAssistance)
            Assert.True(Ui.WaitFor(Function() VBTools.IsState(w.VidConfState, 2)), "not logged on")
            ' The caller is whichever stub user is not the current one, so the call never comes
            ' from the logged-on account.
            Dim caller = If(Ui.Run(Function() w.AxMasterVidConf.CurrentUserId) = "tec.martin@localhost", "s.bernard@localhost", "tec.martin@localhost")
            IO.File.AppendAllText(remote, "call " & caller & vbLf)
            Assert.True(Ui.WaitFor(Function() VBTools.IsState(w.VidConfState, 4)), "no call")
            Ui.Raise(w.btnConfigAssistance, "OnClick")
            f = Ui.OpenForm(Of frmConfig)()
            ' During a call, the Assistance Settings button opens on the Stats tab.
            Ui.Run(Sub() Assert.Same(f.tabStats, f.tabConfig.SelectedTab))
            ' Packets must first rise above zero and then rise again, which shows the figures
            ' refresh while the tab is open; Val reads the leading number of each label.
            Assert.True(Ui.WaitFor(Function() Val(f.lblRPackets.Text) > 0))
            Dim packets = Ui.Run(Function() Val(f.lblRPackets.Text))
            Assert.True(Ui.WaitFor(Function() Val(f.lblRPackets.Text) > packets))
            Ui.Run(Sub()
                       Assert.True(Val(f.lblRBandwidthCurrent.Text) > 0)
                       Assert.True(Val(f.lblTBandwidthCurrent.Text) > 0)
                       ' Resolution reads as digits x digits, e.g. 640x480.
                       Assert.Matches("^\d+x\d+$", f.lblRResolution.Text)
                   End Sub)
        Finally
            If f IsNot Nothing Then CloseConfig(f)
            ' Hangup is sent even when the test failed early, and the wait after it is not
            ' asserted, so the cleanup goes on regardless.
            IO.File.AppendAllText(remote, "hangup" & vbLf)
            Ui.WaitFor(Function() Not VBTools.IsState(w.VidConfState, 4))
            Ui.Run(Sub()
                       w.TabMode.SelectedTab = w.TabModeLocal
                       w.cfgLogonByCertificate = byCertificate
                   End Sub)
        End Try
    End Sub

    ''' <summary>Types the file name into the open save dialog and presses Save.</summary>
    Private Shared Sub SaveAs(file As String)
        Dim dialog As Form = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   ' The dialog is the last visible modal form with a Save button,
                                   ' matched with the access-key & removed; it is assigned inside
                                   ' the wait so the form found is kept.
                                   dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(d) d.Modal AndAlso d.Visible AndAlso d.Controls.OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Save"))
                                   Return dialog IsNot Nothing
                               End Function))
        Ui.Run(Sub()
                   ' The file name goes into the DropDown combo whose type is exactly ComboBox,
                   ' which skips derived combos, and then Save is clicked.
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = file
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub)
    End Sub

    ' Job 25
    <Fact>
    Public Sub DeviceCombosSwitchTheCameraAndAudioInputAndTheDeviceDialogShowsIt()
        Dim w = TheProgram.Window()
        Dim f = OpenConfig()
        ' The current camera is kept and the other of the first two is picked, so at least two
        ' video devices must exist.
        Dim camera = Ui.Run(Function() f.cboVideoDevices.SelectedIndex)
        Dim other = If(camera = 0, 1, 0)
        Try
            Ui.Run(Sub()
                       f.cboVideoDevices.SelectedIndex = other
                       ' Line In is expected at input index 1, as the asserts below show.
                       f.cboAudioInputs.SelectedIndex = f.cboAudioInputs.Items.IndexOf("Line In")
                       Assert.Equal(other, w.cfgVideoDevice)
                       Assert.Equal(other, w.comboVideo.SelectedIndex)
                       Assert.Equal(other, w.AxVideoGrabberNET1.VideoDevice)
                       Dim vidConfDevice As Integer
                       ' The conference control's own device index is looked up with 3, and that
                       ' device's name plus " (WDM)" must equal the chosen combo entry.
                       w.AxMasterVidConf.GetDeviceIndex(3, vidConfDevice)
                       Assert.Equal(CStr(f.cboVideoDevices.Items(other)), w.AxMasterVidConf.GetDeviceName(3, vidConfDevice) & " (WDM)")
                       Assert.Equal(1, w.cfgAudioInput)
                       Assert.Equal(1, w.AxVideoGrabberNET1.AudioInput)
                   End Sub)
            Dim seen = Ui.Dialogs.Count
            Ui.Answer("OK")
            Ui.Raise(f.btnDeviceDialog, "OnClick")
            ' The device dialog names the chosen camera without the (WDM) suffix.
            Assert.True(DialogAfter(seen, "Device: " & Ui.Run(Function() CStr(f.cboVideoDevices.Items(other))).Replace(" (WDM)", "")))
        Finally
            Ui.Run(Sub()
                       f.cboVideoDevices.SelectedIndex = camera
                       f.cboAudioInputs.SelectedIndex = 0
                   End Sub)
            CloseConfig(f)
        End Try
    End Sub

    ' Job 26
    <Fact>
    Public Sub OptimizationShowsItsProgressUntilDone()
        Dim w = TheProgram.Window()
        Dim f = OpenConfig()
        Try
            ' Cleared so that the finished message can only come from this run.
            Ui.Run(Sub() w.stpFileInfo.Text = "")
            ' Posted so the test goes on while the optimization window is up.
            Ui.Post(Sub() Ui.Raise(f.btnOptimization, "OnClick"))
            Dim opt = Ui.OpenForm(Of frmOptimization)()
            Assert.NotNull(opt)
            ' Progress must pass 5 and the step label must move beyond Step 1.0 before completion.
            Assert.True(Ui.WaitFor(Function() opt.ProgressBar1.Value > 5 AndAlso opt.lblProgress.Text <> "Step 1.0"))
            ' A longer limit of 30 is passed for the finished status.
            Assert.True(Ui.WaitFor(Function() w.stpFileInfo.Text = "Optimization Finished !", 30))
            Ui.Run(Sub()
                       ' When the optimization is done, its window is hidden but is still the one
                       ' the main window holds.
                       Assert.False(opt.Visible)
                       Assert.Same(opt, w.OptimizationForm)
                   End Sub)
        Finally
            CloseConfig(f)
        End Try
    End Sub
End Class
