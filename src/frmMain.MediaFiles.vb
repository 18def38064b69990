#Region " Imports "

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports VideoAssistance.VBTools
Imports VideoAssistance.APP
Imports SHAREDINTERFACELib
Imports vidgrab_NET

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Status messages"
    ' In fact, the VidConfWrap is deprecated but since nothing similar has been
    ' created in Eyeball Controls *not* labelled "deprecated", we keep this one
    ' See StateMachine.jpg to understand the different application states and the possible transitions


#Region "New stuff"

    'Video states

    'configuration values

    'Media Explorer

#End Region
#End Region

#Region "Misc functions"

    Private Sub UpdateStatusMessageAndToolTips()
        ' This function checks the system status and displays it on the VA application
        ' Messages are filled by using the Resource files with VS.Net localisation technique
        ' both on the status bar and tooltips on buttons that changes their behaviour depending
        ' on their current state.
        ' Please have a lok to the UserGuidForVA.doc document for details on the messages and
        ' tooltips that are displayed in any possible situation

        ' connection state
        If IsState(Me.VidConfState, VidConfState_LoggedOn) Then
            ' When the fourth character is a colon, the first four characters are dropped from the
            ' displayed name, so "abc:name" shows as "name".
            If AxMasterVidConf.LocalDisplayName.IndexOf(":") = 3 Then
                Me.stpConnectionStatus.Text = RMStrings.GetString("msgStConnected") & " (" & Me.AxMasterVidConf.LocalDisplayName.Substring(4) & ")"
            Else
                Me.stpConnectionStatus.Text = RMStrings.GetString("msgStConnected") & " (" & AxMasterVidConf.LocalDisplayName & ")"
            End If

        Else
            Me.stpConnectionStatus.Text = RMStrings.GetString("msgStNotConnected")     ' specific system (QNX ? Proxim ?)
        End If

        'if the user has modified the current tabmode (i.e. picture preview while not recording), everything is known
        If TabMode.SelectedTab Is TabModeLocal And (Not (IsState(Me.VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference))) Then
            If IsState(VideoGrabberState, VideoGrabberState_ShowPicture) Then
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStPictureDisplay")             ' Displaying archived picture
            ElseIf IsState(VideoGrabberState, VideoGrabberState_ShowVideo) And Not IsState(VideoGrabberState, VideoGrabberState_Paused) Then
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStPlayerRunning")
                Me.ToolTip1.SetToolTip(btnShowMedia, "Faire un arrêt sur image")
            ElseIf IsState(VideoGrabberState, VideoGrabberState_RecordVideo) Then
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStRecorderRunning")            ' audio/video recording in progress
                Me.stpFileInfo.Text = RMStrings.GetString("msgStClickStop")
            ElseIf IsState(VideoGrabberState, VideoGrabberState_ShowVideo) And IsState(VideoGrabberState, VideoGrabberState_Paused) Then
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStPlayerPaused")
                Me.ToolTip1.SetToolTip(btnShowMedia, RMStrings.GetString("ToolTipResumePlayer"))
                Me.stpFileInfo.Text = RMStrings.GetString("msgStPressEnter")
            ElseIf IsState(VideoGrabberState, VideoGrabberState_ShowCamera) And Not IsState(VideoGrabberState, VideoGrabberState_Paused) Then
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStCameraPreview")
                Me.stpFileInfo.Text = ""
                Me.ToolTip1.SetToolTip(btnShowMedia, RMStrings.GetString("ToolTipStillPicture"))
            ElseIf IsState(VideoGrabberState, VideoGrabberState_ShowCamera) And IsState(VideoGrabberState, VideoGrabberState_Paused) Then
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStCameraPreviewPaused")
                Me.stpFileInfo.Text = RMStrings.GetString("msgStPressEnter")
                Me.ToolTip1.SetToolTip(btnShowMedia, RMStrings.GetString("ToolTipResumeCameraDisplay"))
            Else
                Me.stpFileInfo.Text = ""
                Me.stpVideoStatus.Text = RMStrings.GetString("msgStLocalModeNoVideo")
            End If


        ElseIf IsState(VidConfState, VidConfState_LoggedOn) And (Not (IsState(Me.VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference))) Then
            Me.stpVideoStatus.Text = RMStrings.GetString("msgStVidConfCameraPreview")         ' specific system (MS/Wildfire/Netmeeting/Proxim ?)
        ElseIf IsState(VidConfState, VidConfState_LoggedOn) And (Not (IsState(Me.VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference))) Then
            ' this is a specific system
            Me.stpVideoStatus.Text = RMStrings.GetString("msgStVidConfNoPreview")             ' specific system (MS/Wildfire/Netmeeting/Proxim ?)
        ElseIf IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then
            Me.stpVideoStatus.Text = RMStrings.GetString("msgStVidConfCommunication")             ' specific system (MS/Wildfire/Netmeeting/Proxim ?)
        Else
            Me.stpFileInfo.Text = ""
            Me.stpVideoStatus.Text = RMStrings.GetString("msgStLocalModeNoVideo")
        End If

        Me.stpVideoStatus.Text = "  " & Me.stpVideoStatus.Text
    End Sub

    Private Sub ShowMedia()
        Dim videoFullPath As String

        SelectedMediaFile = ""

        AxVideoGrabberNET1.LogoDisplayed = False

        If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
            ' The camera brightness is saved only while previewing, so the reset to 50 for
            ' playback does not overwrite the camera setting.
            cfgCameraBrightness = tbrBrightness.Value
        End If
        tbrBrightness.Value = 50
        ' The scroll handler is called with Nothing arguments to apply the new value, so it must
        ' not use its sender or event args.
        tbrBrightness_Scroll(Nothing, Nothing)

        If cfgFreeHandEnabled Then
            btnFreeHandDraw_Click(Nothing, Nothing)
        End If

        cfgRotate = 0
        AxVideoGrabberNET1.VideoProcessing_Rotation = TxVideoRotation.vrNone
        ' The state stays 0 when no existing file is selected, and UpdateControlsState then sees
        ' no media.
        VideoGrabberState = 0


        ' If the Listview is displayed or if the currently selected tab is the local one
        ' update the videoFullPath
        If ListView1.Visible And ListView1.SelectedItems.Count > 0 Then
            If (ListView1.SelectedItems(0).Text <> "") Then

                SelectedMediaFile = ListView1.SelectedItems(0).Text
            End If

        End If
        ' then display file contained in the VideoFullPath variable
        videoFullPath = AxVideoGrabberNET1.StoragePath & SelectedMediaFile
        ' SelectedMediaFile is a bare file name appended to StoragePath, so StoragePath must end
        ' with a separator.
        If (SelectedMediaFile <> "" And IO.File.Exists(videoFullPath)) Then

            ' Update file info on DetailTip
            Dim FileSize As Integer = CInt(FileLen(videoFullPath))
            ' The threshold is 1,000,000 bytes but the divisors are 1024-based: 1,500,000 bytes
            ' shows as 1.4 Mo and 900,000 bytes as 879 Ko.
            If FileSize > 1000000 Then
                ' Size in Mbytes if Size > 1 Mb
                stpFileInfo.Text = RMStrings.GetString("msgStSize") & " " & CStr(Math.Round(FileSize / 1024 / 1024, 1)) & " Mo"
            Else
                ' Size in Kbytes if Size < 1 Mb
                stpFileInfo.Text = RMStrings.GetString("msgStSize") & " " & CStr(Math.Round(FileSize / 1024, 0)) & " Ko"
            End If
            ' Plays the file contained in the ListView
            AxVideoGrabberNET1.PlayerFileName = videoFullPath

            ' Pending UI messages are processed here, before the player opens, so other handlers
            ' can run in between.
            Application.DoEvents()

            AxVideoGrabberNET1.OpenPlayer()
            ' The media type comes only from the extension. JPG gives state 2 and WMV gives state
            ' 4; any other file leaves the state at 0.
            If SelectedMediaFile.ToUpper.EndsWith("JPG") Then
                VideoGrabberState = VideoGrabberState_ShowPicture
            ElseIf SelectedMediaFile.ToUpper.EndsWith("WMV") Then
                VideoDurationInitialized = False
                VideoGrabberState = VideoGrabberState_ShowVideo
                ' During a conference a video is opened paused (state 4 plus 16), so playback does
                ' not start on its own.
                If IsState(VidConfState, VidConfState_InP2PCommunication) Then
                    AxVideoGrabberNET1.PausePlayer()
                    SetState(VideoGrabberState, VideoGrabberState_Paused)
                End If
            End If
        End If
        UpdateControlsState()

    End Sub
    Public Sub RefreshPictureDisplay()
        ' PREfix Refresh : apparently, some dev naming convention or legacies
        ' used by Project teams.

        Dim dblCurrentFramePosition As Double
        Debug.Assert(Not (AxVideoGrabberNET1 Is Nothing))

        AxVideoGrabberNET1.LogoDisplayed = False

        ' Only 0, 90, 180 and 270 are mapped; any other value leaves the current rotation in
        ' place.
        Select Case Me.cfgRotate
            Case 0 : AxVideoGrabberNET1.VideoProcessing_Rotation = TxVideoRotation.vrNone
            Case 90 : AxVideoGrabberNET1.VideoProcessing_Rotation = TxVideoRotation.vr90DegLeft
            Case 180 : AxVideoGrabberNET1.VideoProcessing_Rotation = TxVideoRotation.vr180Deg
            Case 270 : AxVideoGrabberNET1.VideoProcessing_Rotation = TxVideoRotation.vr90DegRight
        End Select

        ' reload the iamge and save the rotation in the player (and grabber )
        ' if the media is an image only

        If IsState(VideoGrabberState, VideoGrabberState_ShowPicture) Then
            ' A still picture is reopened so the new rotation is applied to it.
            AxVideoGrabberNET1.OpenPlayer()
        End If

        ' this is the code inherited from v 2.1 to handle rotation of WMVs
        ' on SlowDownVideo(). It has to be put in relation with the implementation
        ' of ResumePAUSE() at control bar level
        If IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then
            ' A video is reopened at its current frame, so the rotation applies without restarting
            ' from the beginning.
            dblCurrentFramePosition = AxVideoGrabberNET1.PlayerFramePosition
            AxVideoGrabberNET1.OpenPlayerAtFramePositions(dblCurrentFramePosition, -1, True, True)
        End If

    End Sub
    Public Sub UpdateImageList()
        Dim fs As FileStream
        Dim lCounter As Integer
        Dim fili As FileInfo
        Dim Arr() As FileInfo
        Dim il As ImageList = New ImageList()
        Dim VideoFileName As String

        ' The DoEvents calls in the loops below let UI events run mid-way; this flag makes a
        ' nested call do nothing instead of rebuilding the list again.
        If Not CreatingThumbnail Then

            ' Avoid reentrance as thumbnail creation, loading and comboboc filling
            ' This function takes about ten seconds to execute.

            Me.chkFilterFile.Enabled = False
            Me.comboIdCar.Enabled = False
            ' Later file paths are built from StoragePath, so it must point at the displayed
            ' directory before the scan starts.
            AxVideoGrabberNET1.StoragePath = CurMediaDir

            If Directory.Exists(AxVideoGrabberNET1.StoragePath) = True Then

                ' Delete the *.THB files that doesn't have .JPG equivalent
                ' Create thumbnails that don't yet have .THB equivqlent

                lCounter = 0

                ' it is interesting to note that the folder can be outside of the vidgrab
                ' control
                Dim dirInfo As DirectoryInfo = New DirectoryInfo(AxVideoGrabberNET1.StoragePath)

                CreatingThumbnail = True

                ' Rebuilding the combo list from the directory can change its text, so the typed
                ' vehicle ID is saved here and restored right after.
                Dim stListIdCar As String = Me.comboIdCar.Text
                CreateCarIdListFromDirectoryContent(CurMediaDir)
                Me.comboIdCar.Text = stListIdCar

                ' The following line display the picture component indicating the application
                ' is connecting. usefull only for Techliner
                ShowConnectingPicture()

                ' re-create the thumb nail image has they may be deleted externally
                CreateThumbNailsFromVideoFiles(AxVideoGrabberNET1.StoragePath, 1)

                'Now reload the image media from the newly JPG creatied files
                If cfgFilterFiles Then
                    ' With an empty vehicle ID the pattern becomes "**.*", which lists every file.
                    stListIdCar = "*" & Me.comboIdCar.Text & "*.*"
                Else
                    stListIdCar = "*.*"
                End If

                Arr = dirInfo.GetFiles(stListIdCar)

                ' Temporarily shows the thumbnail with big images
                ListView1.View = View.LargeIcon

                stpFileInfo.Text = RMStrings.GetString("msgStShowingThumbnails")
                ListView1.Items.Clear()

                ' Suppress flickering
                il.ImageSize = New Size(thumbWidth, thumbHeight)
                ListView1.LargeImageList = il
                ListView1.SmallImageList = il

                ListView1.BeginUpdate()

                For Each fili In Arr
                    If UCase(fili.Extension) = ".JPG" Or UCase(fili.Extension) = ".THB" Then
                        ' Dropping the last four characters turns "clip.wmv.thb" into "clip.wmv".
                        ' The result is only used for .THB entries.
                        VideoFileName = fili.FullName.Remove(fili.FullName.Length - 4, 4)
                        ' A thumbnail whose video is gone is deleted. The Try below then fails to
                        ' open it and, since the file no longer exists, the Catch neither deletes
                        ' nor logs anything.
                        If UCase(fili.Extension) = ".THB" And Not File.Exists(VideoFileName) Then
                            Try
                                File.Delete(fili.FullName)
                            Catch
                            End Try
                        End If
                        ' Fill the pictures in to the listview
                        Try
                            fs = New FileStream(fili.FullName, FileMode.Open, FileAccess.Read)
                            il.Images.Add(Image.FromStream(fs))
                            fs.Close()

                            ' insertion of a new picture to the ListView
                            Dim t As ListViewItem = New ListViewItem()
                            t.Text = fili.Name
                            If UCase(fili.Extension) = ".THB" Then
                                ' A thumbnail item carries the video's name, so selecting it makes
                                ' ShowMedia play the .wmv file and not the .thb.
                                t.Text = t.Text.Substring(0, t.Text.Length - 4)
                            End If

                            ' An item is added only after its image was added, so the last image
                            ' index always matches the item. Unreadable files add neither.
                            t.ImageIndex = il.Images.Count - 1
                            ListView1.Items.Add(t)

                        Catch ex As Exception
                            ' This exception can occur when a .jpg file exists
                            ' but containing corrupted data
                            ' Note that in any case this file is unusuable
                            If Not fs Is Nothing Then fs.Close()
                            Try
                                If File.Exists(fili.FullName) Then
                                    File.Delete(fili.FullName)
                                    AddLog("[VIDGRAB] File " & fili.FullName & " is corrupted and has been deleted")
                                End If
                            Catch
                            End Try
                        End Try

                    End If
                    lCounter += 1

                    ' Progress is files visited over files found, e.g. 3 of 12 shows 25%. The loop
                    ' body only runs when Arr.Length is at least 1.
                    stpFileInfo.Text = RMStrings.GetString("msgStShowingThumbnails") & " " & (CStr(CInt(lCounter / Arr.Length * 100))) & "%"
                    Application.DoEvents()
                Next

                ListView1.EndUpdate()

            End If

            If ListView1.Items.Count > 0 Then ListView1.EnsureVisible(0)
            stpFileInfo.Text = ""

            ' Hide the Connecting... picture added to patch the unfunctional
            ' Techliner
            If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) And AxVideoGrabberNET1.CurrentState <> TxCurrentState.CameraState_EXCLUSIF And isCameraPresent() Then
                AxVideoGrabberNET1.StartPreview()
                UpdateControlsTabModeLocal()
            End If

            HideConnectingPicture()
            CreatingThumbnail = False
            chkFilterFile.Enabled = True
            comboIdCar.Enabled = True


        End If

    End Sub
    Public Sub CheckAvailableDiskSpace()
        Dim lFreeSpace As Integer
        Try
            lFreeSpace = FreeDiskSpace(CurMediaDir)
            ' Recording is allowed only when free space is strictly greater than the minimum. If
            ' FreeDiskSpace throws, cfgAllowRecord keeps its previous value.
            cfgAllowRecord = (lFreeSpace > cfgMinFreeDisk)
            If Not cfgAllowRecord Then
                ' if not sufficient space for recording, 
                Dim Result As MsgBoxResult = MsgBox(RMStrings.GetString("msgNotEnoughDiskSpace"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, RMStrings.GetString("msgNotEnoughDiskSpace_Title"))
                ' ShowConfig prevents a second configuration form from being opened while one is
                ' already shown.
                If Result = MsgBoxResult.Yes And Not ShowConfig Then
                    Dim f As frmConfig = New frmConfig()
                    f.Show()
                    ' The tab is selected after Show, then the directory browser opens directly.
                    f.tabConfig.SelectedIndex = 1
                    f.btnBrowseDir_Click_1(Nothing, Nothing)
                End If
                UpdateControlsTabModeLocal()
            End If
        Catch ex As Exception
            ' Libraries related to disk management may be unavailable
        End Try
    End Sub

    Public Sub ArchiveMediaFile()
        Dim stDateArray() As Object
        Dim stNameArray() As Object
        Dim lSizeArray() As Object
        Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(CurMediaDir)
        Dim fileInfo As System.IO.FileInfo
        Dim arrInfo() As System.IO.FileInfo = dirInfo.GetFiles()
        Dim i As Integer = 0
        Dim Response As MsgBoxResult
        Dim iTotalDiskUsage As Long = 0
        Dim iSize As Long
        Dim j As Integer = 0

        'Erase undeleted temp~ file
        For Each fileInfo In arrInfo
            ' Only .JPG and .WMV count as media; hidden .thb thumbnails and other files are
            ' ignored.
            If UCase(fileInfo.Extension) = ".JPG" Or UCase(fileInfo.Extension) = ".WMV" Then
                i += 1
            End If
            If fileInfo.FullName.IndexOf("temp~.") > -1 Then
                ' An exception here is not caught, so it leaves ArchiveMediaFile before any
                ' archiving or deletion happens.
                IO.File.Delete(fileInfo.FullName) 'Keep this line out of try/catch as Testing
            End If
        Next


        ' If there is an excessive number of media file...
        If i > cfgMaxNbMediaFile Then
            Response = MsgBox(RMStrings.GetString("msgArchiveExcessiveMediaFile") & "(" & CStr(i - cfgMaxNbMediaFileToKeep) & ")", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Nothing)
            If Response = MsgBoxResult.Yes Then
                ' if user agree, and if the archiving folder doesn't exist, create it
                If Not Directory.Exists(CurMediaDir & cfgArchivingDirectory) Then
                    Try
                        Directory.CreateDirectory(CurMediaDir & cfgArchivingDirectory)
                        AddLog("[VA] Archiving Directory created : " & CurMediaDir & cfgArchivingDirectory)
                    Catch ex As Exception
                        ' if an error occurs (blank name, no permission or whatever...
                    End Try
                End If

                ' Both arrays are sized from the count above and filled from the same arrInfo
                ' snapshot with the same extension test, so j ends exactly at i.
                ReDim stNameArray(i - 1)
                ReDim stDateArray(i - 1)
                For Each fileInfo In arrInfo
                    If UCase(fileInfo.Extension) = ".JPG" Or UCase(fileInfo.Extension) = ".WMV" Then
                        stDateArray(j) = fileInfo.LastWriteTime
                        stNameArray(j) = fileInfo.Name
                        j += 1
                    End If
                Next

                ' Sort the array from the oldest to the newest
                Array.Sort(stDateArray, stNameArray)

                ' Archive the oldest, starting time from those newer than the cfgMaxNbMediaFileToKeep setting
                For j = 0 To i - cfgMaxNbMediaFileToKeep - 1
                    Try
                        ' CurMediaDir and cfgArchivingDirectory are joined by plain concatenation,
                        ' so both must end with a path separator. A failed move leaves the file
                        ' where it was.
                        System.IO.File.Move(CurMediaDir & stNameArray(j), (CurMediaDir & cfgArchivingDirectory) & stNameArray(j))
                        AddLog("[VA] File archived : " & stNameArray(j))
                    Catch
                    End Try
                Next
            End If
        End If

        ' Then deleted "over archived" media files
        Try
            ' This pass runs on every call, whatever the answer to the archiving question was.
            dirInfo = New System.IO.DirectoryInfo(CurMediaDir & cfgArchivingDirectory)
            If Directory.Exists(CurMediaDir & cfgArchivingDirectory) Then
                arrInfo = dirInfo.GetFiles()
                i = 0
                iTotalDiskUsage = 0
                j = 0

                ' Calculate the disk usage
                For Each fileInfo In arrInfo
                    If UCase(fileInfo.Extension) = ".JPG" Or UCase(fileInfo.Extension) = ".WMV" Then
                        iTotalDiskUsage += fileInfo.Length
                        i += 1
                    End If
                Next

                ' Zero selects the Cotech limit and any other value selects the Techliner limit.
                If cfgIsTechliner = 0 Then
                    iSize = cfgMaxDiskUsageForCotech
                Else
                    iSize = cfgMaxDiskUsageForTechliner
                End If

                ' iTotalDiskUsage sums FileInfo.Length, so the configured limit is compared as a
                ' number of bytes.
                If iTotalDiskUsage > iSize Then
                    Response = MsgBox(RMStrings.GetString("msgTooManyArchivedFile"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, Nothing)
                    If Response = MsgBoxResult.Yes Then          ' then delete the older archive file
                        ReDim stNameArray(i - 1)
                        ReDim stDateArray(i - 1)
                        ReDim lSizeArray(i - 1)
                        For Each fileInfo In arrInfo
                            If UCase(fileInfo.Extension) = ".JPG" Or UCase(fileInfo.Extension) = ".WMV" Then
                                stDateArray(j) = fileInfo.LastWriteTime
                                stNameArray(j) = fileInfo.Name
                                lSizeArray(j) = fileInfo.Length
                                j += 1
                            End If
                        Next

                        ' Sort the arrays from the oldest to the newest
                        Dim stDateArrayCopy() As Object = CType(stDateArray.Clone(), Object())
                        Array.Sort(stDateArray, stNameArray)
                        Array.Sort(stDateArrayCopy, lSizeArray)

                        ' Delete the older archived file
                        j = 0
                        ' Deletion stops once usage is within the limit or every archived file has
                        ' been tried. A failed delete still advances j but leaves iTotalDiskUsage
                        ' unchanged, so the loop moves on to the next oldest file.
                        Do Until iTotalDiskUsage <= iSize Or j > stNameArray.GetUpperBound(0)
                            Try
                                System.IO.File.Delete((CurMediaDir & cfgArchivingDirectory) & stNameArray(j))
                                iTotalDiskUsage -= lSizeArray(j)
                                AddLog("[VA] File deleted : " & stNameArray(j))
                            Catch
                                ' If file should be deleted, but permission denied
                            End Try
                            j += 1
                        Loop
                    End If
                End If
            End If
        Catch
            ' Filesystem can be corrupted
        End Try

    End Sub

    Private Sub CreateThumbNailsFromVideoFiles(ByVal Path As String, ByVal StartPosition As Integer)

        'Fast profiling (00:50:20) : 2.55 seconds to create 14 thumbnails, since we initialize the component with StartRecording = False

        Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(Path)
        Dim arrInfo() As System.IO.FileInfo
        Dim fileInfo As System.IO.FileInfo
        Dim strFilter As String
        Dim i As Integer
        Dim Bmp As Bitmap

        If cfgFilterFiles Then
            strFilter = "*" & comboIdCar.Text & "*.wmv"
        Else
            strFilter = "*.wmv"
        End If

        arrInfo = dirInfo.GetFiles(strFilter)

        i = 0
        Bmp = Image.FromStream(APP.GetResource("record2.png"))

        stpFileInfo.Text = RMStrings.GetString("msgStBuildingThumbnails")

        ' Puts a small language independant red circle on the top left corner of the picture
        ' during the time the thumbnail are created.
        AxVideoGrabberNET1.SetImageOverlayAttributes(10, 10, 64, 64, True, False, 0, False, 200)
        AxVideoGrabberNET1.SetImageOverlayFromHBitmap(Bmp.GetHbitmap().ToInt32)
        AxVideoGrabberNET1.ImageOverlayEnabled = True

        For Each fileInfo In arrInfo
            ' Thumbnails are named after the full video name, e.g. "clip.wmv" gives
            ' "clip.wmv.thb". Existing ones are skipped, so only missing thumbnails are rebuilt.
            If Not System.IO.File.Exists(fileInfo.FullName & ".thb") Then
                Try
                    AxVideoGrabberNET1.ClosePlayer()            ' redundant code but necessary
                    AxVideoGrabberNET1.PlayerFileName = fileInfo.FullName

                    ' Take a picture from the video
                    If AxVideoGrabberNET1.OpenPlayerAtTimePositions((StartPosition * 10000000), 0, False, False) Then
                        ' The frame is written under StoragePath, not Path. The caller must set
                        ' StoragePath to the same directory, ending with a separator, as
                        ' UpdateImageList does.
                        If AxVideoGrabberNET1.CaptureFrameSyncTo(TxFrameCaptureDest.cfdPlayerFile, AxVideoGrabberNET1.StoragePath & fileInfo.Name & ".jpg") Then

                            ' Renames the jpg file to thumbnail 
                            System.IO.File.Move(AxVideoGrabberNET1.StoragePath & fileInfo.Name & ".jpg", AxVideoGrabberNET1.StoragePath & fileInfo.Name & ".thb")

                            ' Set the file to hidden mode, to avoid Windows file manager confusion
                            System.IO.File.SetAttributes(AxVideoGrabberNET1.StoragePath & fileInfo.Name & ".thb", System.IO.FileAttributes.Hidden)


                        End If
                    End If
                    'Normally, we should not close the player, for performance reasons since we don't display the thumbnail with a player
                    AxVideoGrabberNET1.ClosePlayer()
                Catch ex As Exception
                End Try
            End If

            i += 1
            ' Same percentage as the listing, e.g. 7 of 14 videos shows 50%.
            stpFileInfo.Text = RMStrings.GetString("msgStBuildingThumbnails") & " " & (CStr(CInt(i / arrInfo.Length * 100))) & "%"
            Application.DoEvents()
        Next

        ' Clear the red circle indicating the thumbnails are created
        AxVideoGrabberNET1.ImageOverlayEnabled = False
        Application.DoEvents()

    End Sub

    ' When the system is not active (no change in grab and media taking for a certain time)
    ' the AxVideoGrabberNET1 control displays the logo and color defined at design time
    ' With the BluePaw gradient as displayed on some monitors and/or in with only blue colors
    ' the background looks quite annoying. That's why, we added this function to display a black
    ' background when the apllicatioon is in the redy state.
    '
    ' This code could be reused, adapted or improved
    Private Sub ShowInactivityPicture()

        ' State 0 together with the logo marks the idle display.
        VideoGrabberState = 0
        AxVideoGrabberNET1.LogoDisplayed = True
        Application.DoEvents()

    End Sub

    Public Sub ShowConnectingPicture()

        ' Only the picture for the current tab is shown. HideConnectingPicture hides both, so
        ' switching tabs in between leaves neither visible.
        If TabMode.SelectedTab Is TabModeLocal Then
            picConnectingLocal.Show()
        Else
            picConnectingAssistance.Show()
        End If

    End Sub
    Public Sub HideConnectingPicture()

        picConnectingLocal.Hide()
        picConnectingAssistance.Hide()

    End Sub

    Public Function EnterVehiculeID() As String
        Me.ShowEnterVehiculeID = True
        EnterVehiculeID = InputBox(RMStrings.GetString("msgEnterVehiculeID"), , cfgIdCar).ToUpper
        Me.ShowEnterVehiculeID = False

        ' Check for valid value
        While IsFileNameValid(EnterVehiculeID) <> " "
            MsgBox(RMStrings.GetString("msgInvalidCharactersForFileName") + vbCrLf + """" + IsFileNameValid(EnterVehiculeID) + """", MsgBoxStyle.Critical)
            EnterVehiculeID = InputBox(RMStrings.GetString("msgEnterVehiculeID"), , cfgIdCar).ToUpper
        End While

        If comboIdCar.Text <> EnterVehiculeID.ToUpper Then
            comboIdCar.Text = EnterVehiculeID.ToUpper
            ' Empty IDs are never added. A new ID goes to the top of the list and triggers a
            ' rescan, while an ID already in the list only changes the text.
            If Not comboIdCar.Items.Contains(Me.comboIdCar.Text) And Me.comboIdCar.Text <> "" Then
                Me.comboIdCar.Items.Insert(0, Me.comboIdCar.Text)
                UpdateImageList()
            End If
        End If

    End Function

#End Region

End Class
