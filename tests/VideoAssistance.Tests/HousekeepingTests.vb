''' <summary>
''' Job 14 (Print Screen hook), job 15 (start-up housekeeping of the media folder, low disk space)
''' and job 10 (free-hand strokes, seen in a captured photo).
''' </summary>
Public Class HousekeepingTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes one instance of this class per test and disposes it afterwards. So after every
    ''' test here, the Local tab is reset, the camera is turned off, and the media of each vehicle
    ''' ID passed to Clean is deleted, exactly as LocalModeTests does after its own tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        LocalModeTests.Finish()
    End Sub

    ''' <summary>
    ''' Standard Windows low-level keyboard hook values: the Print Screen virtual-key code, the
    ''' key-down and key-up messages, and the flag bit a key release sets in the hook structure's
    ''' flags.
    ''' </summary>
    Private Const VK_SNAPSHOT As Integer = &H2C, WM_KEYDOWN As Integer = &H100, WM_KEYUP As Integer = &H101, LLKHF_UP As Integer = &H80

    ''' <summary>The program's keyboard hook called as Windows calls it for a Print Screen key press and release.</summary>
    Private Shared Sub PressPrintScreen(picture As Bitmap)
        Ui.Run(Sub()
                   ' The picture goes on the clipboard with copy set to True before the key press,
                   ' so the hook finds a picture there as it would after a real screenshot.
                   Clipboard.SetDataObject(New DataObject(picture), True)
                   ' The hook handler is called directly with code 0 and a press of Print Screen,
                   ' the same arguments Windows would pass it.
                   VBTools.KeyboardCallback(0, WM_KEYDOWN, New VBTools.KBDLLHOOKSTRUCT With {.vkCode = VK_SNAPSHOT})
               End Sub)
        ' One key stroke is acted on once, at its release: the press leaves the clipboard as it is.
        Assert.True(ClipboardHasPicture())
        ' The release carries both WM_KEYUP and LLKHF_UP in flags, matching what Windows sends;
        ' the picture is expected to be saved at this point.
        Ui.Run(Sub() VBTools.KeyboardCallback(0, WM_KEYUP, New VBTools.KBDLLHOOKSTRUCT With {.vkCode = VK_SNAPSHOT, .flags = LLKHF_UP}))
    End Sub

    ''' <summary>
    ''' Reports whether the clipboard still offers a Bitmap. The tests use it after the release to
    ''' show that the program emptied the clipboard once it had dealt with the picture.
    ''' </summary>
    Private Shared Function ClipboardHasPicture() As Boolean
        Return Ui.Run(Function()
                          Dim data = Clipboard.GetDataObject()
                          Return data IsNot Nothing AndAlso data.GetDataPresent(GetType(Bitmap))
                      End Function)
    End Function

    <Fact>
    Public Sub PrintScreenSavesTheClipboardPictureNamedAfterTheVehicle()
        Dim w = LocalModeTests.Local(camera:=False, id:="PRT14")
        ' Clean deletes any earlier PRT14 media and records the ID, so the files this test makes
        ' are deleted by Dispose.
        LocalModeTests.Clean("PRT14")
        ' A 64 by 48 picture of a single known colour lets the saved JPEG be matched back to it
        ' despite lossy compression: the centre pixel (32, 24) must stay above 200 in green and
        ' below 60 in red.
        Using picture As New Bitmap(64, 48)
            Using g = Graphics.FromImage(picture)
                g.Clear(Color.Lime)
            End Using
            PressPrintScreen(picture)
        End Using
        ' Assert.Single fails on zero files as well as on two, so one key stroke must give exactly
        ' one photo.
        Dim saved = Assert.Single(LocalModeTests.Media("PRT14", ".jpg"))
        ' Eight digits, a hyphen, six digits, then the vehicle ID, as in
        ' 20250101-100000-PRT14.jpg.
        Assert.Matches("^\d{8}-\d{6}-PRT14\.jpg$", Path.GetFileName(saved))
        Using photo As New Bitmap(saved)
            Assert.Equal(New Size(64, 48), photo.Size)
            Assert.True(photo.GetPixel(32, 24).G > 200 AndAlso photo.GetPixel(32, 24).R < 60)
        End Using
        ' The emptied clipboard means the same picture cannot be saved again by a later press.
        Assert.False(ClipboardHasPicture())
        ' The new file must end up in the media list under its own file name.
        Assert.True(Ui.WaitFor(Function() w.ListView1.Items.Cast(Of ListViewItem)().Any(Function(i) i.Text = Path.GetFileName(saved))))
    End Sub

    <Fact>
    Public Sub PrintScreenWithoutVehicleIdAsksForItAndKeepsNoPicture()
        ' No vehicle ID is typed, so the Print Screen path has to ask for one.
        Dim w = LocalModeTests.Local(camera:=False)
        LocalModeTests.Clean("PRT2")
        Ui.ClearDialogs()
        ' The reply is lower case, so the check that comboIdCar then holds PRT2 shows that the ID
        ' is upper-cased.
        Ui.Answer("prt2")
        Using picture As New Bitmap(64, 48)
            PressPrintScreen(picture)
        End Using
        Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgEnterVehiculeID")))
        Ui.Run(Sub() Assert.Equal("PRT2", w.comboIdCar.Text))
        ' Even though an ID now exists, this stroke keeps no picture, and the clipboard is still
        ' emptied.
        Assert.Empty(LocalModeTests.Media("PRT2", ".jpg"))
        Assert.False(ClipboardHasPicture())
    End Sub

    <Fact>
    Public Sub StartUpHousekeepingDropsTempPhotosArchivesOldMediaAndTrimsArchives()
        Dim w = TheProgram.Window()
        Dim folder = Path.Combine(Path.GetTempPath(), "va-housekeeping-" & System.Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' For d from 1 to 5 this gives 20250101-100000-ARC.jpg, then …02…wmv, …03…jpg, …04…wmv and
        ' …05…jpg: odd days are photos and even days are videos.
        Dim names = Enumerable.Range(1, 5).Select(Function(d) String.Format("2025010{0}-100000-ARC.{1}", d, If(d Mod 2 = 0, "wmv", "jpg"))).ToArray()
        For d = 0 To 4
            ' New Byte(999) holds 1000 bytes, so every media file weighs 1000 bytes.
            File.WriteAllBytes(Path.Combine(folder, names(d)), New Byte(999) {})
            ' names(d) gets 2 + d January as its write time, so age follows the array index:
            ' names(0) is the oldest and names(4) the newest.
            File.SetLastWriteTime(Path.Combine(folder, names(d)), New DateTime(2025, 1, 2 + d))
        Next
        ' A temp~ photo of 10 bytes, older than all the others; housekeeping must delete it
        ' outright rather than archive it.
        Dim temp = Path.Combine(folder, "20250101-100000-temp~.jpg")
        File.WriteAllBytes(temp, New Byte(9) {})
        File.SetLastWriteTime(temp, New DateTime(2025, 1, 1))
        ' These five settings are read before the test and written back in Finally, so later tests
        ' find the window's folder and limits unchanged even when an assert fails.
        Dim saved = Ui.Run(Function() {w.CurMediaDir, w.cfgMaxNbMediaFile, w.cfgMaxNbMediaFileToKeep, w.cfgMaxDiskUsageForCotech, w.cfgIsTechliner})
        Try
            Ui.Run(Sub()
                       w.CurMediaDir = folder & "\"
                       ' Five media files against a limit of 4 means archiving is due; keeping 2
                       ' leaves names(3) and names(4) in the folder.
                       w.cfgMaxNbMediaFile = 4
                       w.cfgMaxNbMediaFileToKeep = 2
                       w.cfgMaxDiskUsageForCotech = 2500
                       w.cfgIsTechliner = 0
                   End Sub)
            Ui.ClearDialogs()
            ' One Yes for each of the two prompts asserted below: the excessive-media question and
            ' the too-many-archives question.
            Ui.Answer("Yes", "Yes")
            Ui.Run(Sub() w.ArchiveMediaFile())
            Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgArchiveExcessiveMediaFile")))
            Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgTooManyArchivedFile")))
            Assert.False(File.Exists(temp))
            ' The two newest stay; the three others are archived, and the oldest of them goes to keep the archives under 2500 bytes.
            Assert.Equal({names(3), names(4)}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
            ' Three files are moved to Archives, 3000 bytes in all, which is over the 2500-byte
            ' limit. Dropping the oldest, names(0), leaves 2000 bytes. Sorting by name makes the
            ' comparison independent of listing order.
            Assert.Equal({names(1), names(2)}, Directory.GetFiles(Path.Combine(folder, "Archives")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        Finally
            Ui.Run(Sub()
                       w.CurMediaDir = CStr(saved(0))
                       w.cfgMaxNbMediaFile = CInt(saved(1))
                       w.cfgMaxNbMediaFileToKeep = CInt(saved(2))
                       w.cfgMaxDiskUsageForCotech = CInt(saved(3))
                       w.cfgIsTechliner = CInt(saved(4))
                   End Sub)
            ' Recursive, so the Archives subfolder goes too.
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub LowDiskSpaceWarnsAndTakesTheRecordButtonsAway()
        Dim w = LocalModeTests.Local(camera:=True)
        ' The original minimum is kept here so that Finally can restore it.
        Dim minimum = Ui.Run(Function() w.cfgMinFreeDisk)
        Try
            ' Integer.MaxValue as the minimum puts any disk's free space below it, whatever unit
            ' the setting uses.
            Ui.Run(Sub() w.cfgMinFreeDisk = Integer.MaxValue)
            Ui.ClearDialogs()
            Ui.Answer("No")
            Ui.Run(Sub() w.CheckAvailableDiskSpace())
            Assert.True(Ui.DialogShown(w.RMStrings.GetString("msgNotEnoughDiskSpace_Title")))
            Ui.Run(Sub()
                       ' After the No reply, recording is disallowed and both record buttons are
                       ' hidden.
                       Assert.False(w.cfgAllowRecord)
                       Assert.False(w.btnRecordPhoto.Visible OrElse w.btnRecordVideo.Visible)
                   End Sub)
            ' Yes opens the settings' folder browser, past the Advanced tab's password prompt:
            ' Cancel there changes no folder, so no second warning comes.
            Ui.ClearDialogs()
            Ui.Answer("Yes", "Cancel", "Cancel")
            Ui.Run(Sub() w.CheckAvailableDiskSpace())
            ' The Yes path leaves the settings form open; Single fails unless exactly one is open.
            Ui.Run(Sub() Application.OpenForms.OfType(Of frmConfig)().Single().Close())
            ' The title appears in only one dialog, so the Cancel in the folder browser did not
            ' start a second check.
            Assert.Single(Ui.Dialogs, Function(d) d.Contains(w.RMStrings.GetString("msgNotEnoughDiskSpace_Title")))
        Finally
            Ui.Run(Sub()
                       w.cfgMinFreeDisk = minimum
                       ' The check is re-run with the restored minimum and the controls are
                       ' refreshed, so recording comes back for later tests; the assert after
                       ' Finally confirms it.
                       w.CheckAvailableDiskSpace()
                       w.UpdateControlsState()
                   End Sub)
        End Try
        Ui.Run(Sub() Assert.True(w.cfgAllowRecord AndAlso w.btnRecordPhoto.Visible))
    End Sub

    ''' <summary>True when a photo taken now has a red pixel near (x, y), given as fractions of the picture.</summary>
    Private Shared Function PhotoIsRedAt(w As frmMain, x As Double, y As Double) As Boolean
        ' Earlier DRAW10 photos are deleted first, so Assert.Single below can only find the photo
        ' just taken.
        Array.ForEach(LocalModeTests.Media("DRAW10", ".jpg"), AddressOf File.Delete)
        Ui.Raise(w.btnRecordPhoto, "OnClick")
        Using photo As New Bitmap(Assert.Single(LocalModeTests.Media("DRAW10", ".jpg")))
            ' Fractions become pixels: in a 640 by 480 photo, x = 1/3 and y = 1/4 give (213, 120).
            Dim cx = CInt(photo.Width * x), cy = CInt(photo.Height * y)
            ' Three pixels in a vertical run are checked, which tolerates a stroke a pixel off and
            ' JPEG blur.
            For dy = -1 To 1
                Dim c = photo.GetPixel(cx, cy + dy)
                If c.R > 180 AndAlso c.G < 100 AndAlso c.B < 100 Then Return True
            Next
        End Using
        Return False
    End Function

    <Fact>
    Public Sub FreeHandStrokeIsDrawnInRedOnTheVideoUntilErased()
        Dim w = LocalModeTests.Local(camera:=True, id:="DRAW10")
        LocalModeTests.Clean("DRAW10")
        Dim grabber = w.AxVideoGrabberNET1
        Dim size = Ui.Run(Function() grabber.ClientSize)
        Ui.Raise(w.btnFreeHandDraw, "OnClick")
        ' A stroke a quarter down the picture, from a sixth to a half of its width, over the cyan bar.
        Ui.Raise(grabber, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, size.Width \ 6, size.Height \ 4, 0))
        Ui.Raise(grabber, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, size.Width \ 2, size.Height \ 4, 0))
        Ui.Raise(grabber, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, size.Width \ 2, size.Height \ 4, 0))
        ' The photo is taken again on each try until a red pixel shows at a third of the width and
        ' a quarter of the height.
        Assert.True(Ui.WaitFor(Function() PhotoIsRedAt(w, 1 / 3, 1 / 4)), "no red stroke in the photo")
        ' An eighth of the height is off the stroke, so the red must come from the stroke and not
        ' from the whole picture.
        Assert.False(PhotoIsRedAt(w, 1 / 3, 1 / 8))
        ' Drawing off erases the strokes.
        Ui.Raise(w.btnFreeHandDraw, "OnClick")
        ' After the second click, photos keep being taken until the spot is no longer red.
        Assert.True(Ui.WaitFor(Function() Not PhotoIsRedAt(w, 1 / 3, 1 / 4)), "the stroke stayed")
    End Sub
End Class
