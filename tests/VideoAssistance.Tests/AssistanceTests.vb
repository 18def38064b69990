''' <summary>
''' Jobs 27 and 30 to 38: the Assistance tab through frmMain's handlers, on the conference control
''' stand-in. The remote side acts through the remote-party file; what reaches it is read from the
''' stand-in's trace lines on standard output.
''' </summary>
Public Class AssistanceTests
    Implements IDisposable

    ''' <summary>
    ''' The two accounts the tests log on with. LogOn compares the account with the control's
    ''' CurrentUserId to decide whether it must log off and switch accounts first.
    ''' </summary>
    Private Const Tec As String = "tec.martin@localhost", TecPassword As String = "tec2024"
    Private Const Cotech As String = "j.dupont@localhost", CotechPassword As String = "cotech1"
    ''' <summary>
    ''' One main window shared by every test, so each test first brings it to a known state through
    ''' LogOn, LogOff or CallCotech instead of relying on the order tests run in.
    ''' </summary>
    Private ReadOnly w As frmMain = TheProgram.Window()
    Private ReadOnly console0 As TextWriter = Console.Out
    Private ReadOnly traced As New StringWriter
    ''' <summary>
    ''' Dialogs recorded before this test starts. Shown and the failure check in
    ''' DialWithoutIdCancelledAndUnanswered skip this many, so a message left by an earlier test
    ''' cannot satisfy this one.
    ''' </summary>
    Private ReadOnly dialogsBefore As Integer = Ui.Dialogs.Count

    Public Sub New()
        ' The synchronized wrapper puts writes from any thread through one lock into traced.
        Console.SetOut(TextWriter.Synchronized(traced))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The Finally restores the real console and replays the trace even when EndCall's
        ' assertion fails.
        Try
            EndCall()
            Ui.Run(Sub() w.TabMode.SelectedTab = w.TabModeLocal)
        Finally
            Console.SetOut(console0)
            console0.Write(traced.ToString())
        End Try
    End Sub

    <Fact>
    Public Sub Job27_SelectingTheTabAsksAccountAndPasswordThenLogsOn()
        ' LogOff first, so selecting the tab starts a fresh logon rather than finding a session
        ' already open.
        LogOff()
        Ui.Run(Sub()
                   w.cfgLogonByCertificate = 0
                   w.cfgIsTechliner = 0
                   w.cfgIPN = ""
               End Sub)
        ' Both answers are queued before the click, for the account and password prompts that this
        ' configuration (no certificate, cfgIPN empty) is expected to raise.
        Ui.Answer(Cotech, CotechPassword)
        Ui.Raise(w.lblTabModeAssistance, "OnClick")
        Assert.True(Ui.WaitFor(Function() InState(1)))
        Assert.True(Shown(w.RMStrings.GetString("frmWizard1.lblPassword.Text")))
        Ui.Run(Sub()
                   Assert.Same(w.TabModeAssistance, w.TabMode.SelectedTab)
                   ' The typed account is stored in cfgIPN, and cfgIsTechliner stays 0.
                   Assert.Equal(Cotech, w.cfgIPN)
                   Assert.Equal(0, w.cfgIsTechliner)
                   Assert.Contains("Jean Dupont", w.stpConnectionStatus.Text)
                   Assert.True(w.btnUseCamera.Visible)
                   Assert.False(w.comboCallId.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub Job30_EnterDialsThenDialHangsUp()
        LogOn(Tec, TecPassword)
        Ui.Run(Sub()
                   Dial("j.dupont")
                   Assert.True(InState(frmMain.VidConfState_DialingOut))
                   Assert.Equal(w.RMStrings.GetString("msgStDialing"), w.stpFileInfo.Text)
               End Sub)
        ' Waits for state bit 4 and for the status line to contain " kbps - ".
        Assert.True(Ui.WaitFor(Function() InState(4) AndAlso w.stpFileInfo.Text.Contains(" kbps - ")))
        Ui.Run(Sub()
                   Assert.Equal(Cotech, w.AxMasterVidConf.RemoteUserId)
                   Assert.Equal("COT:Jean Dupont", w.lblRemoteID.Text)
                   ' The traced call command names the full account, although only "j.dupont" was
                   ' typed.
                   Assert.True(Sent("call " & Cotech))
               End Sub)
        Ui.Raise(w.btnDial, "OnClick")
        ' Pressing btnDial during the call hangs up. The wait needs the traced hangup, the chrono
        ' timer stopped, bit 4 cleared and the call-id combo visible again.
        Assert.True(Ui.WaitFor(Function() Sent("hangup") AndAlso Not w.tmrChrono.Enabled AndAlso Not InState(4) AndAlso w.comboCallId.Visible))
    End Sub

    <Fact>
    Public Sub Job31_IncomingCallIsAcceptedAtOnceAndEndsWhenThePeerHangsUp()
        LogOn(Cotech, CotechPassword)
        Remote("call " & Tec)
        Assert.True(Ui.WaitFor(Function() InState(4) AndAlso w.lblRemoteID.Text = "TEC:Paul Martin"))
        Ui.Run(Sub() Assert.False(w.AxMasterVidConf.AutoAccept))
        ' A second call during this one is refused.
        Remote("call s.bernard@localhost")
        ' The second call is refused with the traced reason, and the current remote user does not
        ' change.
        Assert.True(Ui.WaitFor(Function() Sent("reject Already in Call")))
        Ui.Run(Sub() Assert.Equal(Tec, w.AxMasterVidConf.RemoteUserId))
        Remote("hangup")
        ' AutoAccept, off during the call, is on again once the peer hangs up.
        Assert.True(Ui.WaitFor(Function() Not InState(4) AndAlso w.AxMasterVidConf.AutoAccept))
        Ui.Run(Sub() Assert.Same(w.TabModeAssistance, w.TabMode.SelectedTab))
    End Sub

    <Fact>
    Public Sub Job33_RemotePhotoIsAJpegNamedAfterTheVehicleId()
        CallCotech()
        Dim dir = TheProgram.MediaDir()
        Dim photos() As String = {}
        ' With the vehicle id empty, the queued answer "rp33" supplies one. The saved name carries
        ' it upper-cased after two digit groups, for example 20240102-030405-RP33.jpg.
        Ui.Run(Sub() w.comboIdCar.Text = "")
        Ui.Answer("rp33")
        Ui.Raise(w.btnRecordRemotePhoto, "OnClick")
        Try
            ' The lambda assigns photos, so the Finally can delete whatever was found even if a
            ' later assertion fails.
            Assert.True(Ui.WaitFor(Function()
                                       photos = Directory.GetFiles(dir, "*-RP33.jpg")
                                       Return photos.Length = 1
                                   End Function))
            Assert.Matches("^\d{8}-\d{6}-RP33\.jpg$", Path.GetFileName(photos(0)))
            Using photo = Image.FromFile(photos(0))
                ' Comparing the RawFormat GUID checks the file's content is JPEG, not just its
                ' extension.
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, photo.RawFormat.Guid)
            End Using
        Finally
            ' Also removes any "*-temp~.bmp" files left in the media folder.
            For Each f In photos.Concat(Directory.GetFiles(dir, "*-temp~.bmp"))
                File.Delete(f)
            Next
            Ui.Run(Sub() w.comboIdCar.Text = "")
        End Try
    End Sub

    <Fact>
    Public Sub Job34_CameraControlsGoOverTheDataChannelAndReceivedOnesApply()
        ' Manual focus on this side first: the local autofocus timer (on by default, or left on by the
        ' VisioClip tests) would write this side's own lens position into the remote focus slider.
        Ui.Run(Sub() w.cfgAutoFocus = True)
        ' cfgAutoFocus is forced to True first, so the btnFocus click starts from a known setting.
        Ui.Raise(w.btnFocus, "OnClick")
        CallCotech()
        ' Each string becomes one remote action: plugged camera, autofocus off, brightness 80,
        ' focus 30000, transmit bandwidth 300.
        Remote("data cfgRemoteVisioClipCameraDevicePlugged=1", "data cfgAutoFocus=0", "data cfgRemoteBrightness=80",
               "data cfgFocusPosition=30000", "data cfgRemoteTransmitBandwidth=300")
        Assert.True(Ui.WaitFor(Function() w.tbrBrigthnessRemote.Value = 80 AndAlso w.tbrFocusRemote.Value = 30000 AndAlso w.AxMasterVidConf.BandwidthTransmit = 300))
        Ui.Run(Sub()
                   ' Focus position 30000 is shown as "20 cm", and "MF" reflects the peer's
                   ' cfgAutoFocus=0.
                   Assert.Equal("20 cm", w.lblFocusDistance.Text)
                   Assert.Equal("MF", w.btnFocusRemote.Text)
                   Assert.True(w.tbrFocusRemote.Visible)
               End Sub)
        ' The Techliner drives the Cotech's camera: light, infinity, autofocus, bandwidth, quality.
        Dim release As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        ' Remote brightness, infinity and autofocus buttons; the wait below checks the data
        ' messages they send (brightness 0, autofocus 1).
        Ui.Raise(w.btnBrightnessRemote, "OnClick")
        Ui.Raise(w.btnInfinityRemote, "OnClick")
        Ui.Raise(w.btnFocusRemote, "OnClick")
        Ui.Run(Sub() w.tbrTransmitBandwidth.Value = 400)
        ' The slider changes are only acted on at mouse-up, so the test sets Value and then raises
        ' OnMouseUp with a left-button release.
        Ui.Raise(w.tbrTransmitBandwidth, "OnMouseUp", release)
        Ui.Run(Sub() w.tbrQuality.Value = 100)
        Ui.Raise(w.tbrQuality, "OnMouseUp", release)
        Assert.True(Ui.WaitFor(Function() Sent("data cfgRemoteBrightness=0") AndAlso Sent("data cfgAutoFocus=1") AndAlso Sent("data cfgRemoteTransmitBandwidth=400")))
        Ui.Run(Sub()
                   ' After the infinity click the remote focus slider reads 0 and the button "AF".
                   ' The 400 sent to the peer becomes this side's BandwidthReceive, and quality
                   ' 100 becomes Smoothness.
                   Assert.Equal(0, w.tbrFocusRemote.Value)
                   Assert.Equal("AF", w.btnFocusRemote.Text)
                   Assert.Equal(400, w.AxMasterVidConf.BandwidthReceive)
                   Assert.Equal(100, w.AxMasterVidConf.Smoothness)
               End Sub)
    End Sub

    <Fact>
    Public Sub Job35_SendsTheSelectedMediaFileAndOffersAReceivedOne()
        CallCotech()
        Dim dir = TheProgram.MediaDir()
        ' Both names follow the digits-digits-ID.jpg pattern. The received one's ID part, FTRECV,
        ' is expected to end up as the vehicle id.
        Dim outgoing = Path.Combine(dir, "20240102-030405-FTSEND.jpg")
        ' The file to receive sits in the temp folder; received is where it should land, under the
        ' same name in the media folder.
        Dim source = Path.Combine(Path.GetTempPath(), "20240102-030406-FTRECV.jpg")
        Dim received = Path.Combine(dir, Path.GetFileName(source))
        SavePicture(outgoing)
        SavePicture(source)
        Try
            ' The Local tab and a refreshed image list make the outgoing file appear in ListView1.
            ' First throws if it is missing.
            Ui.Run(Sub()
                       w.comboIdCar.Text = ""
                       w.TabMode.SelectedTab = w.TabModeLocal
                       w.UpdateImageList()
                       w.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = Path.GetFileName(outgoing)).Selected = True
                   End Sub)
            Ui.Raise(w.btnFileSend, "OnClick")
            ' The send counts as done once "file " is traced, FileTransfer_FileName holds the
            ' outgoing name and the transferring bit is cleared.
            Assert.True(Ui.WaitFor(Function() Sent("file ") AndAlso w.FileTransfer_FileName = Path.GetFileName(outgoing) AndAlso Not InState(frmMain.VidConfState_TransferingFile)))
            Ui.Run(Sub() Assert.False(w.AxMasterVidConf.MuteOutgoingVideo))
            ' Queued for the dialog raised when the remote file arrives; after it the received
            ' file should be the single selected item.
            Ui.Answer("Yes")
            Remote("file " & source)
            Assert.True(Ui.WaitFor(Function() w.ListView1.SelectedItems.Count = 1 AndAlso w.ListView1.SelectedItems(0).Text = Path.GetFileName(source)))
            Assert.True(Shown(w.RMStrings.GetString("msgShowFileReceived")))
            Assert.True(File.Exists(received))
            Ui.Run(Sub()
                       Assert.Same(w.TabModeLocal, w.TabMode.SelectedTab)
                       Assert.Equal("FTRECV", w.comboIdCar.Text)
                   End Sub)
        Finally
            File.Delete(outgoing)
            File.Delete(source)
            File.Delete(received)
            Ui.Run(Sub() w.comboIdCar.Text = "")
        End Try
    End Sub

    <Fact>
    Public Sub Job36_SharingBarStartsStopsAndThePeersDesktopShowsAndHides()
        ' Logged on as Cotech and called by the Tec account, so the share button appears.
        LogOn(Cotech, CotechPassword)
        Remote("call " & Tec)
        Assert.True(Ui.WaitFor(Function() w.btnShareDesktop.Visible))
        Ui.Raise(w.btnShareDesktop, "OnClick")
        Dim bar = Ui.OpenForm(Of frmDesktopSharing)()
        Assert.NotNull(bar)
        ' Starting to share traces the share command and SharingDesktop=1 to the peer, and mutes
        ' outgoing video. The bar's btnSendVideo then unmutes it.
        Assert.True(Ui.WaitFor(Function() Sent("share Desktop on") AndAlso Sent("data SharingDesktop=1") AndAlso w.AxMasterVidConf.MuteOutgoingVideo))
        Ui.Raise(bar.btnSendVideo, "OnClick")
        Ui.Run(Sub() Assert.False(w.AxMasterVidConf.MuteOutgoingVideo))
        Remote("control " & Tec)
        ' A remote request for control is answered with a traced acceptance.
        Assert.True(Ui.WaitFor(Function() Sent("control " & Tec & " accepted")))
        Ui.Raise(bar.btnStopDesktopSharing, "OnClick")
        ' Stop traces share off and SharingDesktop=0, and hides the bar. State bit 32 is then
        ' clear and the share button is back.
        Assert.True(Ui.WaitFor(Function() Sent("share Desktop off") AndAlso Sent("data SharingDesktop=0") AndAlso Not bar.Visible))
        Ui.Run(Sub()
                   Assert.False(InState(32))
                   Assert.True(w.btnShareDesktop.Visible)
               End Sub)
        ' Without the sharing interface the bar shares nothing, and Stop still closes it.
        Dim sharing = Ui.Run(Function() w.appSharingIF)
        ' The Finally puts the sharing interface back for later tests.
        Try
            Ui.Run(Sub() w.appSharingIF = Nothing)
            Ui.Raise(w.btnShareDesktop, "OnClick")
            Dim idle = Ui.OpenForm(Of frmDesktopSharing)()
            Ui.Raise(idle.btnStopDesktopSharing, "OnClick")
            Assert.True(Ui.WaitFor(Function() Not idle.Visible AndAlso w.btnShareDesktop.Visible))
        Finally
            Ui.Run(Sub() w.appSharingIF = sharing)
        End Try
        ' On the Techliner's side the peer's shared desktop shows while it is shared.
        CallCotech()
        ' The peer's data messages show and hide the window that PeerDesktopShown finds by its
        ' title.
        Remote("data SharingDesktop=1")
        Assert.True(Ui.WaitFor(Function() PeerDesktopShown()))
        Remote("data SharingDesktop=0")
        Assert.True(Ui.WaitFor(Function() Not PeerDesktopShown()))
    End Sub

    <Fact>
    Public Sub Job37_SwapFullScreenAndCameraButton()
        CallCotech()
        ' After the swap, AxMasterVidConf is the control used as RemoteVideo and takes the full
        ' InterfaceWidth.
        Ui.Raise(w.btnVideoPermutation, "OnClick")
        Ui.Run(Sub()
                   Assert.Same(w.AxMasterVidConf, w.RemoteVideo)
                   Assert.Equal(w.InterfaceWidth, w.AxMasterVidConf.Width)
               End Sub)
        Ui.Raise(w.btnFullScreenRemote, "OnClick")
        Ui.Run(Sub()
                   Assert.True(w.RemoteVideo.DisplayVideoAsFullScreen)
                   ' Full screen is switched off again, so later steps see the normal layout.
                   w.RemoteVideo.DisplayVideoAsFullScreen = False
               End Sub)
        ' After the call the own picture is large again, swapped or not.
        Remote("hangup")
        Assert.True(Ui.WaitFor(Function() Not InState(4)))
        Ui.Run(Sub()
                   ' Hanging up clears VideoDisplayPermutation and puts the own control back at
                   ' full width with Left 327.
                   Assert.False(w.VideoDisplayPermutation)
                   Assert.Equal(w.InterfaceWidth, w.AxMasterVidConf.Width)
                   Assert.Equal(327, w.AxMasterVidConf.Left)
               End Sub)
        ' Each btnUseCamera click toggles state bit 2 and the caption: first off with the
        ' start-preview text, then on with the hide text.
        Ui.Raise(w.btnUseCamera, "OnClick")
        Ui.Run(Sub()
                   Assert.False(InState(2))
                   Assert.Equal(w.RMStrings.GetString("frmMain.btnStartPreview.Text"), w.btnUseCamera.Text)
               End Sub)
        Ui.Raise(w.btnUseCamera, "OnClick")
        Ui.Run(Sub()
                   Assert.True(InState(2))
                   Assert.Equal(w.RMStrings.GetString("btnShowPreview_Hide"), w.btnUseCamera.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Job38_LeavingTheTabStopsTheCameraAndCancelsALogonUnderWay()
        LogOn(Tec, TecPassword)
        Ui.Raise(w.lblTabModeLocal, "OnClick")
        ' After leaving the tab, VideoGrabberState holds bit 1, while the conference state keeps
        ' bit 1 and loses bit 2.
        Assert.True(Ui.WaitFor(Function() CBool(IsState(w.VideoGrabberState, 1))))
        Ui.Run(Sub()
                   Assert.False(InState(2))
                   Assert.True(InState(1))
               End Sub)
        LogOff()
        ' Both tab clicks run in one UI call, so the Local click arrives while bit 8 is still set
        ' from the logon just begun.
        Ui.Run(Sub()
                   Ui.Raise(w.lblTabModeAssistance, "OnClick")
                   Assert.True(InState(8))
                   Ui.Raise(w.lblTabModeLocal, "OnClick")
               End Sub)
        ' WaitFor must return False: bit 1 never appears within the wait, showing the logon was
        ' dropped.
        Assert.False(Ui.WaitFor(Function() InState(1), 2))
    End Sub

    <Fact>
    Public Sub LogonFailuresAreReportedAndOpenTheSettings()
        ' Each attempt holds the account, the password and the resource key of the expected
        ' failure message.
        For Each attempt In {({Cotech, "wrong", "msgStConnexionFailed_WrongPassword"}), ({"nobody@localhost", "x", "msgStConnexionFailed_WrongUserID"})}
            LogOff()
            SetAccount(attempt(0), attempt(1))
            ' "OK" closes the failure message. The settings window then opened must be closed,
            ' leaving the Local tab selected and VidConfState 0.
            Ui.Answer("OK")
            Ui.Raise(w.lblTabModeAssistance, "OnClick")
            Assert.True(Shown(w.RMStrings.GetString(attempt(2))))
            CloseSettings()
            Ui.Run(Sub()
                       Assert.Same(w.TabModeLocal, w.TabMode.SelectedTab)
                       Assert.Equal(0, w.VidConfState)
                   End Sub)
        Next
        ' Without a server the settings open on a new server entry.
        Dim server = Ui.Run(Function() w.cfgCommunicationServer)
        Try
            Ui.Run(Sub() w.cfgCommunicationServer = "")
            ' Answers for two dialogs: one mentioning the communication server, then the
            ' msgAskServerName prompt.
            Ui.Answer("OK", "Cancel")
            Ui.Raise(w.lblTabModeAssistance, "OnClick")
            Assert.True(Shown("serveur de communication"))
            Assert.True(Shown(w.RMStrings.GetString("msgAskServerName")))
            CloseSettings()
            Ui.Run(Sub() Assert.False(InState(1)))
        Finally
            Ui.Run(Sub() w.cfgCommunicationServer = server)
        End Try
    End Sub

    <Fact>
    Public Sub DialWithoutIdCancelledAndUnanswered()
        LogOn(Tec, TecPassword)
        Dim failed = w.RMStrings.GetString("msgStConnexionFailed_CallFailed")
        Ui.Run(Sub() w.comboCallId.Text = "")
        Ui.Answer("OK")
        Ui.Raise(w.btnDial, "OnClick")
        Assert.True(Shown(w.RMStrings.GetString("msgEnterIDToCall")))
        ' Cancelled while ringing: hung up, no failure message.
        Ui.Run(Sub()
                   Dial("j.dupont")
                   Ui.Raise(w.btnDial, "OnClick")
               End Sub)
        Assert.True(Ui.WaitFor(Function() Sent("hangup") AndAlso w.comboCallId.Text.EndsWith("...")))
        ' No dialog since the test began may carry the call-failed text.
        Assert.DoesNotContain(Ui.Dialogs.Skip(dialogsBefore), Function(d) d.Contains(failed))
        ' An offline user does not answer.
        Ui.Answer("OK")
        Ui.Run(Sub() Dial("l.petit"))
        Assert.True(Shown(failed))
        ' After the unanswered call, neither the dialing-out bit nor bit 4 may remain.
        Assert.True(Ui.WaitFor(Function() Not InState(frmMain.VidConfState_DialingOut, 4)))
    End Sub

    ' Job 32, the control's side: members shown as they join, switched, and after one leaves.
    <Fact>
    Public Sub IncomingConferenceCallShowsMembersAsTheyJoinAndLeave()
        LogOn(Tec, TecPassword)
        ' In a VB string "\n" is two plain characters, so the whole conference call stays on one
        ' line of the remote file; the two join lines follow it.
        Remote("call conf-" & Tec & " " & Cotech & "\n" & Tec & "\ns.bernard@localhost", "join " & Cotech, "join s.bernard@localhost")
        Assert.True(Ui.WaitFor(Function() InState(frmMain.VidConfState_InConference) AndAlso w.RemoteVideo.RemoteUserId = Cotech AndAlso w.AxMasterVidConf.ConferenceMemberCount = 3))
        ' The first three participant slots list the two other members and then an empty entry;
        ' the local account is not among them.
        Ui.Run(Sub() Assert.Equal({Cotech, "s.bernard@localhost", ""}, w.ConferenceParticipants.Take(3).ToArray()))
        Ui.Raise(w.btnAddUser2, "OnClick")
        ' btnAddUser2 switches the remote view to the second participant. When that member leaves,
        ' the view returns to the first and btnDialUser2 shows.
        Ui.Run(Sub() Assert.Equal("s.bernard@localhost", w.RemoteVideo.RemoteUserId))
        Remote("leave s.bernard@localhost")
        Assert.True(Ui.WaitFor(Function() w.RemoteVideo.RemoteUserId = Cotech AndAlso w.btnDialUser2.Visible))
    End Sub

#Region "Helpers"
    ' One action of the remote side per line of the remote-party file.
    Private Shared Sub Remote(ParamArray lines() As String)
        ' VA_STUB_REMOTE overrides the file; otherwise va-remote.txt in the temp folder is used.
        ' Lines are joined and ended with LF and appended, never overwritten.
        Dim file = If(Environment.GetEnvironmentVariable("VA_STUB_REMOTE"), Path.Combine(Path.GetTempPath(), "va-remote.txt"))
        IO.File.AppendAllText(file, String.Join(vbLf, lines) & vbLf)
    End Sub

    ' True once the stand-in traced the action as sent to the remote side during this test.
    Private Function Sent(action As String) As Boolean
        ' Contains matches any trace line that merely holds the action text, so Sent("file ")
        ' accepts any file send. The check runs on the UI thread through Ui.Run.
        Return Ui.Run(Function() traced.ToString().Contains("[VidConf stand-in] " & action))
    End Function

    ' True once a dialog with the words showed during this test.
    Private Function Shown(words As String) As Boolean
        ' Waits with 8 as WaitFor's second argument, rather than the default used elsewhere.
        Return Ui.WaitFor(Function() Ui.Dialogs.Skip(dialogsBefore).Any(Function(d) d.Contains(words)), 8)
    End Function

    Private Function InState(ParamArray bits() As Integer) As Boolean
        ' True when any one of the given bits is set, so InState(4, VidConfState_InConference)
        ' holds for either state.
        Return Ui.Run(Function() bits.Any(Function(b) CBool(IsState(w.VidConfState, b))))
    End Function

    ' The password logon the settings choose when no certificate is used.
    Private Sub SetAccount(account As String, password As String)
        Ui.Run(Sub()
                   w.cfgLogonByCertificate = 0
                   ' cfgIsTechliner is set to 1 for every account passed in, Cotech included.
                   w.cfgIsTechliner = 1
                   w.cfgIPN = account
                   w.cfgPassword = password
               End Sub)
    End Sub

    ' Logged on with the account, on the Assistance tab, out of any call.
    Private Sub LogOn(account As String, password As String)
        ' The account is switched only when a different user is logged on, so consecutive tests
        ' with the same account keep the session.
        EndCall()
        If Ui.Run(Function() w.AxMasterVidConf.CurrentUserId <> account) Then
            LogOff()
            SetAccount(account, password)
        End If
        Ui.Raise(w.lblTabModeAssistance, "OnClick")
        ' Selecting the tab must end with bit 1 set and the expected user current.
        Assert.True(Ui.WaitFor(Function() InState(1) AndAlso w.AxMasterVidConf.CurrentUserId = account))
    End Sub

    Private Sub LogOff()
        EndCall()
        Ui.Run(Sub()
                   ' The Local tab is selected before the control's Logoff.
                   w.TabMode.SelectedTab = w.TabModeLocal
                   w.AxMasterVidConf.Logoff()
               End Sub)
    End Sub

    ' The Techliner types the callee and presses Enter (before the search starts).
    Private Sub Dial(callee As String)
        w.comboCallId.Text = callee
        ' tmrSearchUser is disabled so the user search cannot fire before the Enter key is
        ' handled. Callers run Dial on the UI thread.
        w.tmrSearchUser.Enabled = False
        Ui.Raise(w.comboCallId, "OnKeyUp", New KeyEventArgs(Keys.Return))
    End Sub

    ' A two-party call from the Techliner to the Cotech, data channel and data conference ready.
    Private Sub CallCotech()
        LogOn(Tec, TecPassword)
        Ui.Run(Sub() Dial("j.dupont"))
        ' Ready means state bit 4, both psIF and ftIF created, and the initial data message
        ' traced.
        Assert.True(Ui.WaitFor(Function() InState(4) AndAlso w.psIF IsNot Nothing AndAlso w.ftIF IsNot Nothing AndAlso Sent("data InitcfgRemoteBrightness")))
    End Sub

    ' A dial-out is cancelled with btnDial, a call is hung up by the remote side.
    Private Sub EndCall()
        ' A dial-out is cancelled locally and a call is hung up remotely. The wait then needs no
        ' members and none of the call bits, and fails the test otherwise.
        If InState(frmMain.VidConfState_DialingOut) Then Ui.Raise(w.btnDial, "OnClick")
        If InState(4, frmMain.VidConfState_InConference) Then Remote("hangup")
        Assert.True(Ui.WaitFor(Function() w.AxMasterVidConf.ConferenceMemberCount = 0 AndAlso Not InState(4, frmMain.VidConfState_InConference, frmMain.VidConfState_DialingOut)))
    End Sub

    Private Shared Sub CloseSettings()
        ' Fails the test unless a frmConfig window is open.
        Dim settings = Ui.OpenForm(Of frmConfig)()
        Assert.NotNull(settings)
        Ui.Run(Sub() settings.Close())
    End Sub

    Private Shared Function PeerDesktopShown() As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso f.Text = "Shared desktop")
    End Function

    Private Shared Sub SavePicture(fileName As String)
        ' A blank 64 by 48 bitmap saved as JPEG gives a real, readable image file.
        Using picture As New Bitmap(64, 48), stream = File.Create(fileName)
            picture.Save(stream, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub
#End Region
End Class
