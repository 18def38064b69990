Imports System.Diagnostics
Imports vidgrab_NET

''' <summary>
''' Jobs 2 to 11 and 16: the Local tab of frmMain, driven as the user drives it (job 10, the
''' free-hand drawing, is checked through a photo's pixels in HousekeepingTests).
''' </summary>
Public Class LocalModeTests
    Implements IDisposable

    ' Vehicle IDs whose media the running test makes.
    Private Shared ReadOnly Used As New Collections.Generic.List(Of String)

    ''' <summary>After each test: nothing played, recorded or drawn, the camera off, no vehicle ID, the test's media deleted.</summary>
    Friend Shared Sub Finish()
        ' The tab is reset first, so nothing is playing or recording while files are deleted.
        Local(camera:=False)
        ' Loops over a copy of Used; Clean does not add these IDs again because they are already
        ' listed.
        For Each id In Used.ToArray()
            Clean(id)
        Next
        ' Used is shared by all instances, so it is emptied here and the next test deletes only
        ' its own IDs.
        Used.Clear()
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's instance, which makes Finish run after every test in this class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
    End Sub

    ''' <summary>The Local tab, nothing played, recorded or drawn, no rotation, the camera on or off and the vehicle ID typed.</summary>
    Friend Shared Function Local(camera As Boolean, Optional id As String = "") As frmMain
        Dim w = TheProgram.Window()
        Ui.Run(Sub()
                   ' The tab is switched only when another one is selected.
                   If w.TabMode.SelectedTab IsNot w.TabModeLocal Then w.TabMode.SelectedTab = w.TabModeLocal
                   w.AxVideoGrabberNET1.Display_FullScreen = False
               End Sub)
        ' While VideoGrabberState carries flag 4 or 8, Stop is clicked before the preview is
        ' touched, because recording disables btnStartPreview (see RecordButtonFilmsUntilStop).
        If Ui.Run(Function() CBool(VBTools.IsState(w.VideoGrabberState, 4, 8))) Then Ui.Raise(w.btnStopMedia, "OnClick")
        ' CurrentState 3 is what playing a selected video shows; one preview click is made before
        ' the camera check.
        If Ui.Run(Function() w.AxVideoGrabberNET1.CurrentState = 3) Then Ui.Raise(w.btnStartPreview, "OnClick")
        ' Each preview click toggles the camera (PreviewButtonTurnsTheCameraOnAndOff), so one
        ' click is made only when flag 1 differs from the wanted camera state.
        If Ui.Run(Function() CBool(VBTools.IsState(w.VideoGrabberState, 1)) <> camera) Then Ui.Raise(w.btnStartPreview, "OnClick")
        If Ui.Run(Function() w.cfgFreeHandEnabled) Then Ui.Raise(w.btnFreeHandDraw, "OnClick")
        ' Each click turns a quarter and four clicks come back to none, so this loop ends within
        ' three clicks.
        While Ui.Run(Function() w.cfgRotate <> 0)
            Ui.Raise(w.btnFlipVertical, "OnClick")
        End While
        ' The ID is typed last. Typing goes through the same rules as a user's typing, with upper
        ' case and refused characters (see VehicleIdRulesForTypingRecordingAndAnEmptyAnswer).
        Ui.Run(Sub() w.comboIdCar.Text = id)
        Return w
    End Function

    ''' <summary>The media of a vehicle in the program's media folder (photos, videos and thumbnails with ext ".*").</summary>
    Friend Shared Function Media(id As String, ext As String) As String()
        ' Media("PH3", ".jpg") searches for *-PH3.jpg. With ".*" the pattern *-BAD5.* also takes
        ' thumbnails such as …-BAD5.wmv.thb.
        Return Directory.GetFiles(TheProgram.MediaDir(), "*-" & id & ext)
    End Function

    ''' <summary>Deletes a vehicle's media, after the list refresh a photo or a recording started (a test must not end in it).</summary>
    Friend Shared Sub Clean(id As String)
        ' The ID is recorded before deleting, so Finish deletes whatever the test makes later
        ' under it.
        If Not Used.Contains(id) Then Used.Add(id)
        ' The list refresh is awaited first, as the summary requires, so a test never ends during
        ' one.
        Settle(TheProgram.Window())
        For Each f In Media(id, ".*")
            File.Delete(f)
        Next
    End Sub

    ''' <summary>No list refresh pending or running (it lets events in), and the list painted (slow on Mono: 8-bit thumbnails).</summary>
    Private Shared Sub Settle(w As frmMain)
        ' Both must hold at the same moment: the refresh timer stopped and no thumbnail being
        ' made.
        Assert.True(Ui.WaitFor(Function() Not w.tmrRefreshFileList.Enabled AndAlso Not w.CreatingThumbnail))
        ' Control.Refresh paints the list at once instead of leaving it to a later paint message.
        Ui.Run(Sub() w.ListView1.Refresh())
    End Sub

    ''' <summary>Films until the frame counter shows the given second, then stops; the video of the vehicle.</summary>
    Private Shared Function Record(w As frmMain, id As String, seconds As Integer) As String
        Ui.Raise(w.btnRecordVideo, "OnClick")
        ' The counter shows the preview's time until the first recorded frame.
        Ui.Run(Sub() w.edtFrameCount.Text = "")
        ' The counter is fixed-width and zero-padded, so an ordinal comparison orders times
        ' correctly; seconds = 2 waits for "00:00:02:01" or later. Clearing it first makes "" sort
        ' below any target, so a leftover preview time cannot pass.
        Assert.True(Ui.WaitFor(Function() String.CompareOrdinal(w.edtFrameCount.Text, String.Format("00:00:{0:00}:01", seconds)) >= 0),
                    "the recording counter did not run")
        Ui.Raise(w.btnStopMedia, "OnClick")
        ' Recording must have produced exactly one video of the vehicle.
        Return Assert.Single(Media(id, ".wmv"))
    End Function

    ''' <summary>The list filtered on the vehicle ID, as chkFilterFile and Enter in comboIdCar give it.</summary>
    Private Shared Function Listed(w As frmMain, id As String) As String()
        Settle(w)
        Ui.Run(Sub()
                   w.comboIdCar.Text = id
                   w.chkFilterFile.Checked = True
               End Sub)
        ' Character 13 is Enter, the key that applies the filter in comboIdCar.
        Ui.Raise(w.comboIdCar, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        ' A second wait, so the list is read only after the refresh that Enter started.
        Settle(w)
        Return Ui.Run(Function() w.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
    End Function

    Private Shared Sub SelectItem(w As frmMain, name As String)
        ' Single throws when the name is not listed or is listed twice.
        Ui.Run(Sub() w.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name).Selected = True)
    End Sub

    Friend Shared Sub SavePicture(file As String, colour As Color)
        ' Both the bitmap and its Graphics are disposed at the end of the Using.
        Using picture As New Bitmap(64, 48), g = Graphics.FromImage(picture)
            g.Clear(colour)
            picture.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewButtonTurnsTheCameraOnAndOff()
        Dim w = Local(camera:=False)
        Dim grabber = w.AxVideoGrabberNET1
        Ui.Run(Sub()
                   ' Before the preview: grabber state 0, logo shown, no photo button.
                   Assert.Equal(0, grabber.CurrentState)
                   Assert.True(grabber.LogoDisplayed)
                   Assert.False(w.btnRecordPhoto.Visible)
               End Sub)
        Ui.Raise(w.btnStartPreview, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal(1, grabber.CurrentState)
                   Assert.False(grabber.LogoDisplayed)
                   Assert.Equal(w.RMStrings.GetString("btnShowPreview_Hide"), w.btnStartPreview.Text)
                   Assert.True(w.btnRecordPhoto.Visible AndAlso w.btnRecordVideo.Visible)
               End Sub)
        Ui.Raise(w.btnStartPreview, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal(0, grabber.CurrentState)
                   Assert.Equal(w.RMStrings.GetString("frmMain.btnStartPreview.Text"), w.btnStartPreview.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PhotoAsksTheVehicleIdRefusingHyphensThenSpaceAndClickTakeMore()
        Dim w = Local(camera:=True)
        Clean("PH3")
        Ui.ClearDialogs()
        ' "ph-3" is refused (hyphens separate the parts of the file name), OK closes the message,
        ' and "ph3" is accepted and shows as PH3.
        Ui.Answer("ph-3", "OK", "ph3")
        Ui.Raise(w.btnRecordPhoto, "OnClick")
        Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgInvalidCharactersForFileName")))
        Dim photo = Assert.Single(Media("PH3", ".jpg"))
        Assert.Matches("^\d{8}-\d{6}-PH3\.jpg$", Path.GetFileName(photo))
        ' Nothing with temp~ in its name may stay once the photo is named.
        Assert.Empty(Directory.GetFiles(TheProgram.MediaDir(), "*temp~*"))
        Ui.Run(Sub() Assert.Equal("PH3", w.comboIdCar.Text))

        File.Delete(photo)
        ' Space on the video takes a photo; the file is deleted each time, so every Assert.Single
        ' counts only one shot.
        Ui.Raise(w.AxVideoGrabberNET1, "OnKeyDown", New KeyEventArgs(Keys.Space))
        File.Delete(Assert.Single(Media("PH3", ".jpg")))
        Ui.Raise(w.AxVideoGrabberNET1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
        Assert.Single(Media("PH3", ".jpg"))
    End Sub

    <Fact>
    Public Sub VehicleIdRulesForTypingRecordingAndAnEmptyAnswer()
        Dim w = Local(camera:=True)
        ' Typed: upper case, a refused character is taken out after a message.
        Ui.ClearDialogs()
        Ui.Answer("OK")
        Ui.Run(Sub() w.comboIdCar.Text = "ab,c")
        Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgInvalidCharactersForFileName")))
        ' The comma is removed and the rest is upper-cased, so "ab,c" becomes "ABC".
        Ui.Run(Sub() Assert.Equal("ABC", w.comboIdCar.Text))

        ' Record with no ID only asks for it.
        Ui.Run(Sub() w.comboIdCar.Text = "")
        Ui.Answer("Cancel")
        Ui.Raise(w.btnRecordVideo, "OnClick")
        ' State 1 (preview) rather than 2 (recording, as RecordButtonFilmsUntilStop shows): Cancel
        ' starts nothing.
        Ui.Run(Sub() Assert.Equal(1, w.AxVideoGrabberNET1.CurrentState))

        ' A photo whose ID prompt gets no answer is not kept, under a name or as its temp~ file.
        Ui.ClearDialogs()
        ' Cancel to the ID prompt, then OK to the empty-ID message.
        Ui.Answer("Cancel", "OK")
        Ui.Raise(w.btnRecordPhoto, "OnClick")
        Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgVehiculeIDCannotBeEmpty")))
        ' "*-.jpg" would be a photo saved under an empty ID.
        Assert.Empty(Directory.GetFiles(TheProgram.MediaDir(), "*-.jpg"))
        Assert.Empty(Directory.GetFiles(TheProgram.MediaDir(), "*-temp~.jpg"))
    End Sub

    <Fact>
    Public Sub RecordButtonFilmsUntilStop()
        Dim w = Local(camera:=True, id:="VID4")
        Clean("VID4")
        Ui.Raise(w.btnRecordVideo, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal(2, w.AxVideoGrabberNET1.CurrentState)
                   Assert.True(w.btnStopMedia.Visible AndAlso w.edtFrameCount.Visible)
                   Assert.False(w.btnStartPreview.Enabled)
               End Sub)
        ' The video file already exists while filming.
        Dim video = Assert.Single(Media("VID4", ".wmv"))
        Assert.Matches("^\d{8}-\d{6}-VID4\.wmv$", Path.GetFileName(video))
        Ui.Raise(w.btnStopMedia, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal(1, w.AxVideoGrabberNET1.CurrentState)
                   Assert.Equal(1, w.VideoGrabberState)
                   Assert.True(w.btnStartPreview.Enabled)
               End Sub)
        ' After Stop the video holds data, and the grabber is back to preview (state 1).
        Assert.True(New FileInfo(video).Length > 0)
    End Sub

    <Fact>
    Public Sub MediaListShowsPhotosAndVideoThumbnailsOfTheVehicle()
        Dim w = Local(camera:=True, id:="LISTA")
        Clean("LISTA") : Clean("LISTB")
        ' LISTB gets a photo made outside the program, with a dated name.
        SavePicture(TheProgram.MediaDir() & "20250101-100000-LISTB.jpg", Color.Blue)
        Ui.Raise(w.btnRecordPhoto, "OnClick")
        Dim photo = Path.GetFileName(Assert.Single(Media("LISTA", ".jpg")))
        ' With 0 seconds, the wait lasts until the counter reaches 00:00:00:01.
        Dim video = Record(w, "LISTA", 0)

        Dim names = Listed(w, "LISTA")
        ' Only the photo and the video are listed; the thumbnail is not listed as an item of its
        ' own but sits next to the video.
        Assert.Equal({photo, Path.GetFileName(video)}.OrderBy(Function(n) n), names.OrderBy(Function(n) n))
        Assert.True(File.Exists(video & ".thb"))
        Ui.Run(Sub()
                   Assert.Contains("LISTA", w.comboIdCar.Items.Cast(Of String)())
                   ' The ID list includes LISTB, which was found only through its file name in the
                   ' folder.
                   Assert.Contains("LISTB", w.comboIdCar.Items.Cast(Of String)())
               End Sub)
        ' Without the filter every vehicle's media are listed.
        Ui.Raise(w.chkFilterFile, "OnClick")
        Ui.Run(Sub() Assert.Contains(w.ListView1.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "20250101-100000-LISTB.jpg"))
        Ui.Raise(w.chkFilterFile, "OnClick")
    End Sub

    <Fact>
    Public Sub MediaListDeletesOrphanThumbnailsAndUnreadablePhotos()
        Dim w = Local(camera:=False)
        Clean("BAD5")
        Dim dir = TheProgram.MediaDir()
        ' A .jpg that is not a picture, and a thumbnail with no video, are both deleted by the
        ' listing, leaving nothing for BAD5.
        File.WriteAllText(dir & "20250101-100000-BAD5.jpg", "not a picture")
        SavePicture(dir & "20250101-100001-BAD5.wmv.thb", Color.Red)
        Dim names = Listed(w, "BAD5")
        Assert.Empty(names)
        Assert.Empty(Media("BAD5", ".*"))
    End Sub

    <Fact>
    Public Sub SelectingAVideoPlaysItWithPauseSeekStopAndFrameCounter()
        Dim w = Local(camera:=True, id:="PLAY6")
        Clean("PLAY6")
        ' Filming up to the second second gives the duration " (00:02)" checked below.
        Dim video = Path.GetFileName(Record(w, "PLAY6", 2))
        Assert.Contains(video, Listed(w, "PLAY6"))
        SelectItem(w, video)
        Ui.Run(Sub()
                   ' Selecting a video plays it: VideoGrabberState 4 and grabber state 3.
                   Assert.Equal(4, w.VideoGrabberState)
                   Assert.Equal(3, w.AxVideoGrabberNET1.CurrentState)
                   Assert.True(w.tbrMediaPlayer.Visible AndAlso w.btnShowMedia.Visible AndAlso w.btnStopMedia.Visible)
               End Sub)
        Assert.True(Ui.WaitFor(Function() w.stpFileInfo.Text.EndsWith(" (00:02)")), "no duration: " & w.stpFileInfo.Text)

        ' Paused, the slider seeks and the counter shows the time of the frame shown.
        Ui.Raise(w.btnShowMedia, "OnClick")
        Ui.Run(Sub() Assert.True(CBool(VBTools.IsState(w.VideoGrabberState, 16))))
        ' End seeks to the last frame, past 2 s; Home brings the counter back to 00:00:00:00.
        Ui.Raise(w.tbrMediaPlayer, "OnKeyDown", New KeyEventArgs(Keys.End))
        Ui.Run(Sub() Assert.Matches("^00:00:02:\d\d$", w.edtFrameCount.Text))
        Ui.Raise(w.tbrMediaPlayer, "OnKeyDown", New KeyEventArgs(Keys.Home))
        Ui.Run(Sub() Assert.Equal("00:00:00:00", w.edtFrameCount.Text))
        Ui.Raise(w.btnShowMedia, "OnClick")
        ' The frame position rises again once the second click resumes playing.
        Assert.True(Ui.WaitFor(Function() w.AxVideoGrabberNET1.PlayerFramePosition > 0), "playing did not resume")

        Ui.Raise(w.btnStopMedia, "OnClick")
        Ui.Run(Sub()
                   ' Stop leaves both states at 0, even though the camera was on before the video
                   ' was chosen.
                   Assert.Equal(0, w.VideoGrabberState)
                   Assert.Equal(0, w.AxVideoGrabberNET1.CurrentState)
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAsksAndKeepsOnNoRemovesOnYes()
        Dim w = Local(camera:=False)
        Clean("DEL7")
        Dim photo = TheProgram.MediaDir() & "20250101-100000-DEL7.jpg"
        SavePicture(photo, Color.Green)
        Listed(w, "DEL7")
        SelectItem(w, Path.GetFileName(photo))
        Ui.ClearDialogs()
        Ui.Answer("No")
        ' The first No comes through the button; the Yes comes through the Delete key on the list.
        Ui.Raise(w.btnDeleteFile, "OnClick")
        Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgDeleteFileConfirmation")))
        Assert.True(File.Exists(photo))
        Ui.Answer("Yes")
        Ui.Raise(w.ListView1, "OnKeyUp", New KeyEventArgs(Keys.Delete))
        Assert.False(File.Exists(photo))
        Ui.Run(Sub() Assert.Equal(0, w.ListView1.Items.Count))
    End Sub

    ' Explorer runs as a process of its own, found by its command line.
    Private Shared Function IsExplorerOn(p As Process, folder As String) As Boolean
        Try
            ' /proc/<id>/cmdline separates arguments with NUL; a process that exits between the
            ' listing and this read lands in the Catch and counts as not found.
            Dim args = File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0))
            Return args.Any(Function(a) a.EndsWith("Explorer.exe")) AndAlso args.Contains(folder)
        Catch ex As Exception
            Return False
        End Try
    End Function

    <Fact>
    Public Sub FolderButtonOpensTheMediaFolderInExplorer()
        Dim w = Local(camera:=False)
        ' The trailing "/" is trimmed because the argument is compared whole.
        Dim folder = TheProgram.MediaDir().TrimEnd("/"c)
        ' Process IDs are noted first, so an Explorer already running cannot pass the test.
        Dim before = Process.GetProcesses().Select(Function(p) p.Id).ToArray()
        Ui.Raise(w.btnExploreDirectory, "OnClick")
        Dim opened As Process = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   opened = Process.GetProcesses().FirstOrDefault(Function(p) Not before.Contains(p.Id) AndAlso IsExplorerOn(p, folder))
                                   Return opened IsNot Nothing
                               End Function), "Explorer did not start on the media folder")
        ' The Explorer that was started is ended, so it does not outlast the test.
        opened.Kill()
    End Sub

    <Fact>
    Public Sub RotateStepsByQuarterTurnsAndTurnsThePhoto()
        Dim w = Local(camera:=True, id:="ROT9")
        Clean("ROT9")
        Dim grabber = w.AxVideoGrabberNET1
        ' Four clicks give left, 180 degrees, right, and back to none.
        For Each expected In {TxVideoRotation.vr90DegLeft, TxVideoRotation.vr180Deg, TxVideoRotation.vr90DegRight, TxVideoRotation.vrNone}
            Ui.Raise(w.btnFlipVertical, "OnClick")
            Ui.Run(Sub() Assert.Equal(expected, grabber.VideoProcessing_Rotation))
        Next
        ' One more click gives 90 degrees left, so the photo comes out taller than wide.
        Ui.Raise(w.btnFlipVertical, "OnClick")
        Ui.Raise(w.btnRecordPhoto, "OnClick")
        Using photo = Image.FromFile(Assert.Single(Media("ROT9", ".jpg")))
            Assert.True(photo.Height > photo.Width, "the photo is not turned")
        End Using
    End Sub

    ''' <summary>The borderless window covering the screen that full screen opens.</summary>
    Private Shared Function FullScreenWindow() As Form
        ' Returns Nothing when no such window is open and throws when two are.
        Return Ui.Run(Function() Application.OpenForms.Cast(Of Form)().SingleOrDefault(
            Function(f) f.Visible AndAlso f.FormBorderStyle = FormBorderStyle.None AndAlso f.Bounds = Screen.FromControl(f).Bounds))
    End Function

    <Fact>
    Public Sub FullScreenTakesItsKeysAndEscOrDoubleClickLeaves()
        Dim w = Local(camera:=True, id:="FULL11")
        Clean("FULL11")
        Dim grabber = w.AxVideoGrabberNET1
        Ui.Raise(w.btnFullScreen, "OnClick")
        Dim full = FullScreenWindow()
        Assert.NotNull(full)

        ' In full screen, P toggles flag 16 (the pause that btnShowMedia sets), D toggles
        ' free-hand drawing, Space takes a photo and F1 shows the help.
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.P))
        Ui.Run(Sub() Assert.True(CBool(VBTools.IsState(w.VideoGrabberState, 16))))
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.P))
        Ui.Run(Sub() Assert.False(CBool(VBTools.IsState(w.VideoGrabberState, 16))))
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.D))
        Ui.Run(Sub() Assert.True(w.cfgFreeHandEnabled))
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.D))
        Ui.Run(Sub() Assert.False(w.cfgFreeHandEnabled))
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.Space))
        Assert.Single(Media("FULL11", ".jpg"))
        Ui.ClearDialogs()
        Ui.Answer("OK")
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.F1))
        Assert.True(Ui.DialogShown("Fullscreen Mode Help"))
        ' Esc leaves full screen and its window closes.
        Ui.Raise(full, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Ui.Run(Sub() Assert.False(grabber.Display_FullScreen))
        Assert.Null(FullScreenWindow())

        ' A double click on the video enters full screen, and one on the full-screen window leaves
        ' it.
        Ui.Raise(grabber, "OnDoubleClick")
        Ui.Run(Sub() Assert.True(grabber.Display_FullScreen))
        Ui.Raise(FullScreenWindow(), "OnDoubleClick")
        Ui.Run(Sub() Assert.False(grabber.Display_FullScreen))
    End Sub

    <Fact>
    Public Sub SpeakerAndMicrophoneButtonsMuteAndSlidersSetTheLevels()
        Dim w = TheProgram.Window()
        Dim grabber = w.AxVideoGrabberNET1, conference = w.AxMasterVidConf
        ' Any mute is undone first, so the clicks below start from sound on.
        If Ui.Run(Function() conference.MuteIncomingAudio) Then Ui.Raise(w.btnSpeaker, "OnClick")
        If Ui.Run(Function() conference.MuteOutgoingAudio) Then Ui.Raise(w.btnMicrophone, "OnClick")

        Ui.Raise(w.btnSpeaker, "OnClick")
        Ui.Raise(w.btnMicrophone, "OnClick")
        Ui.Run(Sub()
                   Assert.True(conference.MuteIncomingAudio AndAlso conference.MuteOutgoingAudio)
                   Assert.Equal(0, grabber.SpeakerVolume)
                   Assert.Equal(0, grabber.AudioInputLevel)
               End Sub)
        Ui.Raise(w.btnSpeaker, "OnClick")
        Ui.Raise(w.btnMicrophone, "OnClick")
        Ui.Run(Sub()
                   Assert.False(conference.MuteIncomingAudio OrElse conference.MuteOutgoingAudio)
                   ' At level 50 the grabber's volume is 50 × 655 = 32750; at 100 below it is
                   ' 65500.
                   Assert.Equal(50 * 655, grabber.SpeakerVolume)
                   Assert.Equal(50, conference.MicLevel)
               End Sub)

        Ui.Raise(w.tbrSpeaker, "OnKeyDown", New KeyEventArgs(Keys.End))
        ' End takes the speaker slider to 100, and one PageUp takes the microphone from 50 to 60.
        Ui.Raise(w.tbrMicrophone, "OnKeyDown", New KeyEventArgs(Keys.PageUp))
        Ui.Run(Sub()
                   Assert.Equal(100, conference.Volume)
                   Assert.Equal(100 * 655, grabber.SpeakerVolume)
                   Assert.Equal(60, conference.MicLevel)
                   Assert.Equal(60 * 655, grabber.AudioInputLevel)
               End Sub)
        ' Two speaker clicks and one PageDown on the microphone slider end the test.
        Ui.Raise(w.btnSpeaker, "OnClick")
        Ui.Raise(w.btnSpeaker, "OnClick")
        Ui.Raise(w.tbrMicrophone, "OnKeyDown", New KeyEventArgs(Keys.PageDown))
    End Sub
End Class
