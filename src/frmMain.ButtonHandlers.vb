' Gives each button and label on the main form its behaviour, in two layers. MouseDown and MouseUp
' handlers swap button pictures read from VideoAssistance.APP.GetResource, so a button looks
' pressed while held. Click handlers drive the local video grabber (AxVideoGrabberNET1) through
' the VideoGrabberState value and the video conference controls (AxMasterVidConf and the slave
' controls) through VidConfState. Both are tested with IsState and changed with SetState,
' UnSetState or direct assignment. Several handlers share form fields such as SelectedMediaFile,
' the cfg* settings and the VisioClip proxy. Many Click paths end with UpdateControlsState so the
' controls match the new state.
#Region "Imports Statements"

Imports System
Imports System.IO
Imports System.Resources
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

#End Region

#Region "frmMain Class Definition"

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Form Events Handlers"

#Region "Form Design Events Handlers"

    Private Sub btnFlipVertical_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFlipVertical.MouseUp

        ' A new Image is decoded from the resource stream on every press and release; the previous
        ' picture is simply replaced on the button.
        btnFlipVertical.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_flipvertical.png"))

    End Sub

    Private Sub btnFlipVertical_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFlipVertical.MouseDown

        ' The pressed picture is shown for any mouse button; only the right button has an extra
        ' effect below.
        btnFlipVertical.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_flipvertical_pressed.png"))

        If e.Button = MouseButtons.Right Then

            ' A right-button press stores 270 in cfgRotate; a left-button press leaves cfgRotate
            ' as it was.
            cfgRotate = 270

        End If

    End Sub

    ''' <summary>
    ''' Toggles free-hand drawing. The flag, the button picture and the grabber's video cursor are
    ''' switched together so the three stay in step.
    ''' </summary>
    Private Sub btnFreeHandDraw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFreeHandDraw.Click

        If cfgFreeHandEnabled = False Then

            btnFreeHandDraw.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_freehanddraw_pressed.png"))
            cfgFreeHandEnabled = True
            AxVideoGrabberNET1.VideoCursor = VidGrab_NET.TxCursors.tcFreeHand

        Else

            btnFreeHandDraw.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_freehanddraw.png"))
            cfgFreeHandEnabled = False
            AxVideoGrabberNET1.VideoCursor = VidGrab_NET.TxCursors.tcCursor
            ' The drawing counter is cleared only when the mode is switched off; switching it on
            ' leaves the counter untouched.
            iFreeHandMouseDrawing = 0

        End If


    End Sub

    ''' <summary>
    ''' WinForms raises Click before MouseUp, so this reads the state after btnShowMedia_Click has
    ''' changed it. The picture shows the action the next click will take: play while paused, pause
    ''' otherwise.
    ''' </summary>
    Private Sub btnShowMedia_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowMedia.MouseUp

        If IsState(VideoGrabberState, VideoGrabberState_Paused) Then

            btnShowMedia.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_play.png"))

        Else

            btnShowMedia.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_pause.png"))

        End If

    End Sub

    ''' <summary>
    ''' Uses the same test as MouseUp but runs before Click, so the pressed picture reflects the
    ''' state as it was before the click.
    ''' </summary>
    Private Sub btnShowMedia_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowMedia.MouseDown

        If IsState(VideoGrabberState, VideoGrabberState_Paused) Then

            btnShowMedia.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_play_pressed.png"))

        Else

            btnShowMedia.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_pause_pressed.png"))

        End If

    End Sub

    ''' <summary>
    ''' While a video or the camera is shown, each click toggles pause. For example, with ShowVideo
    ''' set and Paused clear, PausePlayer runs and Paused is set; the next click calls RunPlayer and
    ''' clears Paused. When neither is shown, ShowMedia starts media instead.
    ''' </summary>
    Private Sub btnShowMedia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowMedia.Click

        If (IsState(VideoGrabberState, VideoGrabberState_ShowVideo)) Or (IsState(VideoGrabberState, VideoGrabberState_ShowCamera)) Then

            If Not (IsState(VideoGrabberState, VideoGrabberState_Paused)) Then

                ' The video and camera checks are separate Ifs, so if both flags were set, both
                ' the player and the preview would be paused.
                If IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then
                    AxVideoGrabberNET1.PausePlayer()
                End If

                If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
                    AxVideoGrabberNET1.PausePreview()
                End If

                SetState(VideoGrabberState, VideoGrabberState_Paused)

            Else

                If IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then
                    AxVideoGrabberNET1.RunPlayer()
                End If

                If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
                    AxVideoGrabberNET1.ResumePreview()
                End If

                UnSetState(VideoGrabberState, VideoGrabberState_Paused)

            End If

        Else

            ShowMedia()

        End If

        ' Runs on every path, including the ShowMedia branch, so the buttons match whatever state
        ' resulted.
        UpdateControlsState()

    End Sub

    ''' <summary>
    ''' Stops whichever activity is running. Recording takes priority over playback when both tests
    ''' could match.
    ''' </summary>
    Private Sub btnStopMedia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStopMedia.Click

        If IsState(VideoGrabberState, VideoGrabberState_RecordVideo) Then

            ' Direct assignment replaces the whole state with ShowCamera and drops any other flag,
            ' such as Paused. The preview keeps running after recording stops.
            VideoGrabberState = VideoGrabberState_ShowCamera
            AxVideoGrabberNET1.StopRecording()

            ' The new recording is not listed immediately; the file list refresh is handed to
            ' tmrRefreshFileList.
            tmrRefreshFileList.Enabled = True

            'File Recording Start Shows a Connecting Video
            HideConnectingPicture()

        ElseIf IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then

            ' Clearing the state to 0 drops every flag before the player is closed.
            VideoGrabberState = 0
            AxVideoGrabberNET1.ClosePlayer()
            ' Returns focus to the media list so the user can pick another file.
            ListView1.Focus()


        End If

        UpdateControlsState()

    End Sub

    Private Sub btnStopMedia_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStopMedia.MouseUp

        btnStopMedia.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_stop.png"))

    End Sub

    Private Sub btnStopMedia_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStopMedia.MouseDown

        btnStopMedia.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_stop_pressed.png"))

    End Sub

    ''' <summary>
    ''' Toggles the live camera preview, but only when a camera is detected. Without one, only the
    ''' control refresh and the picture hiding below take place.
    ''' </summary>
    Private Sub btnStartPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartPreview.Click

        'Si caméra présente
        If isCameraPresent() Then

            If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then

                ' The slider value is saved before the preview stops, so the next start can
                ' restore the same brightness.
                cfgCameraBrightness = tbrBrightness.Value

                ShowInactivityPicture()

                AxVideoGrabberNET1.StopPreview()
                VideoGrabberState = 0

            Else

                ' Clears the list selection so no media file stays selected while the camera is
                ' shown.
                ListView1.SelectedItems.Clear()

                ' Assignment rather than SetState, so any previous flags are replaced by
                ' ShowCamera alone.
                VideoGrabberState = VideoGrabberState_ShowCamera

                cfgCameraBusyInVideoGrabber = True

                AxVideoGrabberNET1.StartPreview()

                ' Lets pending messages run after the preview starts and before the slider is
                ' restored and applied to it.
                System.Windows.Forms.Application.DoEvents()

                tbrBrightness.Value = cfgCameraBrightness

                ' Calls the slider's Scroll handler directly with Nothing arguments to push the
                ' restored value to the camera, because setting Value alone does not run that
                ' handler.
                tbrBrightness_Scroll(Nothing, Nothing)

            End If

        End If

        ' This handler can run before the form has finished loading; UpdateControlsState is called
        ' only once FormLoaded is True.
        If FormLoaded = True Then UpdateControlsState()

        'Dans tous les cas : supprimer le picture si il était visible ...
        HideConnectingPicture()

    End Sub

    Private Sub btnStartPreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStartPreview.MouseUp

        btnStartPreview.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))

    End Sub

    Private Sub btnStartPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStartPreview.MouseDown

        btnStartPreview.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32_pressed.png"))

    End Sub

    ''' <summary>
    ''' Opens the configuration window. When ShowConfig is False a new frmConfig is created on the
    ''' first tab; otherwise the existing window is restored and brought to the front.
    ''' </summary>
    Private Sub btnConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfig.Click

        If ShowConfig = False Then

            ConfigForm = New frmConfig
            ConfigForm.tabConfig.SelectedIndex = 0
            ConfigForm.Show()

        Else

            If Not (ConfigForm Is Nothing) Then

                ' TopMost is set and then cleared around Show, which raises the window above
                ' others without leaving it pinned on top.
                ConfigForm.TopMost = True
                ConfigForm.WindowState = FormWindowState.Normal
                ConfigForm.Show()
                ConfigForm.TopMost = False

            End If
        End If

        ' Other handlers call this method with a String sender to open the window at a given field
        ' or tab. Unknown strings and ordinary control senders skip every branch below.
        If TypeOf sender Is String Then

            If sender = "cfgIPN" Then
                ConfigForm.tabConfig.SelectedIndex = 0
                ' Focuses the field and selects its whole text, so typing replaces the current
                ' value.
                ConfigForm.txtIPN.Select()
                ConfigForm.txtIPN.SelectAll()
            End If

            If sender = "cfgPassword" Then
                ConfigForm.tabConfig.SelectedIndex = 0
                ConfigForm.txtPassword.Select()
                ConfigForm.txtPassword.SelectAll()
            End If

            If sender = "tabAssistance" Then
                ConfigForm.tabConfig.SelectedTab = ConfigForm.tabBasicConfig
            End If

            If sender = "tabStats" Then
                ConfigForm.tabConfig.SelectedTab = ConfigForm.tabStats
            End If

        End If

    End Sub

    Private Sub lblTabModeAssistance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTabModeAssistance.Click

        ' Clicking the label switches TabMode to the assistance page.
        TabMode.SelectedTab = TabModeAssistance

    End Sub

    Private Sub lblTabModeAssistance_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTabModeAssistance.MouseHover

        ' Hover and leave rebuild the same Verdana 11.25 pt font, so only the weight and colour
        ' change between the two states.
        lblTabModeAssistance.ForeColor = System.Drawing.Color.Navy
        lblTabModeAssistance.Font = New Font("Verdana", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

    End Sub

    Private Sub lblTabModeAssistance_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTabModeAssistance.MouseLeave

        lblTabModeAssistance.ForeColor = System.Drawing.Color.Black
        lblTabModeAssistance.Font = New Font("Verdana", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

    End Sub

    Private Sub btnConfig_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnConfig.MouseDown

        btnConfig.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32_pressed.png"))

    End Sub

    Private Sub btnConfig_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnConfig.MouseUp

        btnConfig.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))

    End Sub

    ''' <summary>
    ''' Sends the selected media file: the full path is StoragePath followed by SelectedMediaFile,
    ''' passed with an empty first argument to ftIF.SendFile.
    ''' </summary>
    Private Sub btnFileSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFileSend.Click

        Dim FileTransferID As String

        FileTransferID = Me.ftIF.SendFile("", AxVideoGrabberNET1.StoragePath & SelectedMediaFile)

        ' An empty or Nothing transfer ID counts as failure and is only logged; the button stays
        ' enabled so the user can try again.
        If String.Compare(FileTransferID, "") = 0 Or FileTransferID Is Nothing Then
            AddLog("[VIDCONF_FILE_TRANSFER] WARN: Could not send file. File path not available.")
        Else
            ' On success the button is disabled so the same click cannot start a second transfer.
            btnFileSend.Enabled = False
            AddLog("[VIDCONF_FILE_TRANSFER] SendFile: file " & AxVideoGrabberNET1.StoragePath & SelectedMediaFile & " send. FileTransferID is " & FileTransferID)
        End If

    End Sub

    Private Sub btnFileSend_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFileSend.MouseUp

        btnFileSend.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_sendfile.png"))

    End Sub

    Private Sub btnFileSend_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFileSend.MouseDown

        btnFileSend.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_sendfile_pressed.png"))

    End Sub

    Private Sub btnExploreDirectory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExploreDirectory.Click

        ' Call Explorer for CurMediaDir
        Process.Start("Explorer.exe", CurMediaDir.TrimEnd("\"c))

    End Sub

    ''' <summary>
    ''' Deletes the first selected media file after confirmation, then refreshes the list and resets
    ''' the media state.
    ''' </summary>
    Private Sub btnDeleteFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteFile.Click

        Dim MediaFileToDelete As String = ""

        ' With nothing selected, SelectedItems(0) throws; the empty Catch leaves MediaFileToDelete
        ' empty, so the rest of the handler does nothing.
        Try
            If Not ListView1.SelectedItems(0) Is Nothing Then
                MediaFileToDelete = AxVideoGrabberNET1.StoragePath & ListView1.SelectedItems(0).Text
            End If
        Catch
        End Try

        If MediaFileToDelete <> "" Then

            ' The inactivity picture is shown and the player closed before the prompt, so the
            ' player is no longer using the file when it is deleted.
            ShowInactivityPicture()
            AxVideoGrabberNET1.ClosePlayer()

            Try
                Dim msgRet As MsgBoxResult = MsgBox(RMStrings.GetString("msgDeleteFileConfirmation") & ControlChars.CrLf & MediaFileToDelete, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)

                If msgRet = MsgBoxResult.Yes Then
                    ' A file that vanished since it was listed is skipped silently, and the list
                    ' is not refreshed in that case.
                    If System.IO.File.Exists(MediaFileToDelete) Then

                        System.IO.File.Delete(MediaFileToDelete)
                        ' DoEvents calls let the UI update between the delete, the sound and the
                        ' list rebuild.
                        Application.DoEvents()

                        Sound.PlayWaveResource("bonk.wav", True)
                        Application.DoEvents()

                        Call UpdateImageList()

                        ' The selection and the grabber state are cleared because the deleted file
                        ' can no longer be played.
                        SelectedMediaFile = ""
                        VideoGrabberState = 0
                        UpdateControlsState()

                    End If
                End If

            Catch ex As IOException
                ' Only IOException is caught here; any other exception raised by the delete
                ' propagates out of the handler.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

        End If

    End Sub

    Private Sub btnExploreDirectory_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnExploreDirectory.MouseDown

        btnExploreDirectory.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_folder_pressed.png"))

    End Sub

    Private Sub btnExploreDirectory_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnExploreDirectory.MouseUp

        btnExploreDirectory.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_folder.png"))

    End Sub

    Private Sub btnDeleteFile_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDeleteFile.MouseDown

        btnDeleteFile.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_delete_pressed.png"))

    End Sub

    Private Sub btnDeleteFile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDeleteFile.MouseUp

        btnDeleteFile.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_delete.png"))

    End Sub

    ''' <summary>
    ''' With the VisioClip proxy open and the camera shown, each click flips the light between its
    ''' extremes. If VisioClipMinLightThreshold were 10, a slider at 10 or below goes to full (65535
    ''' and slider maximum), and anything above goes to 0 and slider minimum.
    ''' </summary>
    Private Sub btnBrightness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrightness.Click

        'Si VisioClip est connecté .
        If IsVisioClipProxyOpen() And IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then

            'Si l'image est presque noire.
            If tbrBrightness.Value <= VisioClipMinLightThreshold Then
                'Mettre l'image très lumineuse
                cfgVisioClipCameraBrightness = 65535
                tbrBrightness.Value = tbrBrightness.Maximum
            Else
                'Mettre l'image presque noire
                cfgVisioClipCameraBrightness = 0
                tbrBrightness.Value = tbrBrightness.Minimum
            End If

            'Mettre à jour le VisioClip.
            SetVisioClipCameraLightIntensity(cfgVisioClipCameraBrightness)

            ' Moves focus onto the video control after the light change, away from the button.
            Me.AxVideoGrabberNET1.Focus()

            ' Updates the button to match the new slider position.
            Call RefreshBtnBrightness()

        Else

            ' Without the proxy, or when the camera is not shown, the slider is reset to the
            ' midpoint 50 and applied through its Scroll handler.
            tbrBrightness.Value = 50
            tbrBrightness_Scroll(Nothing, Nothing)

        End If

    End Sub

    Private Sub btnBrightnessRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrightnessRemote.Click

        'Si le Master TechLiner courant est un TechLiner Assistance
        If IsState(VidConfState, VidConfState_InP2PCommunication) And cfgIsTechliner = 1 Then

            If cfgRemoteVisioClipCameraDevicePlugged = True Then

                ' The test here is strict (>), so a slider exactly at the threshold goes to
                ' maximum, the same outcome as the local <= test.
                If tbrBrigthnessRemote.Value > VisioClipMinLightThreshold Then
                    tbrBrigthnessRemote.Value = tbrBrigthnessRemote.Minimum
                Else
                    tbrBrigthnessRemote.Value = tbrBrigthnessRemote.Maximum
                End If

            Else
                'Mettre une intensité Moyenne sans activer la camera Distante
                tbrBrigthnessRemote.Value = 50
            End If

            ' The new value goes to the remote side as a text pair, e.g. "cfgRemoteBrightness=50"
            ' on cfgDataChannelID.
            VidConfSendData(cfgDataChannelID, "cfgRemoteBrightness=" & tbrBrigthnessRemote.Value)

            Call RefreshBtnBrightnessRemote()

        Else

            'Si VisioClip est connecté .
            If IsVisioClipProxyOpen() Then

                If tbrBrigthnessRemote.Value > VisioClipMinLightThreshold Then
                    tbrBrigthnessRemote.Value = tbrBrigthnessRemote.Minimum
                Else
                    tbrBrigthnessRemote.Value = tbrBrigthnessRemote.Maximum
                End If

            Else
                'Mettre un Moyenne sans visioClip
                tbrBrigthnessRemote.Value = 50

            End If

            Call RefreshBtnBrightnessRemote()
            ' In this branch the local VisioClip light is matched to the remote slider value
            ' instead of sending anything.
            Call MatchVisioClipLightWithTbrRemoteBrightnessValue()

        End If

    End Sub

    ''' <summary>
    ''' Captures the remote video to a temporary BMP and re-saves it as JPEG under a name that
    ''' includes a vehicle ID the user supplies.
    ''' </summary>
    Private Sub btnRecordRemotePhoto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecordRemotePhoto.Click

        If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then

            ' The time is read once, so the temporary BMP and the final JPEG share the same
            ' yyyyMMdd-HHmmss prefix.
            Dim curDate As DateTime = DateTime.Now
            Dim RemoteSnapshotResult As Integer = 1
            Dim imgPhotoFileName As String
            Dim RemoteSnaphotFileName As String
            Dim fs As FileStream
            Dim img As Image

            ' Temporary name pattern: StoragePath, then the timestamp, then "-temp~.bmp".
            RemoteSnaphotFileName = AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", curDate) & "-temp~.bmp"


            If VideoDisplayPermutation Then

                'Prendre une photo 2 fois si la séquence d'affichage est permutée.
                RemoteSnapshotResult = Me.RemoteVideo.Snapshot(RemoteSnaphotFileName, True)
                ' Both branches take the snapshot twice and differ only in the Boolean passed; the
                ' second call's result overwrites the first and alone decides success.
                RemoteSnapshotResult = Me.RemoteVideo.Snapshot(RemoteSnaphotFileName, True)

            Else

                RemoteSnapshotResult = Me.RemoteVideo.Snapshot(RemoteSnaphotFileName, False)
                RemoteSnapshotResult = Me.RemoteVideo.Snapshot(RemoteSnaphotFileName, False)

            End If

            Application.DoEvents()

            ' A result of 0 is treated as success; any other value skips the file handling and
            ' only shows a status message.
            If RemoteSnapshotResult = 0 Then

                'Préparer un objet fileStreamPour la photo sauvegardé par le composant RemoteVideo
                fs = New FileStream(RemoteSnaphotFileName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)

                ' The stream is opened before the vehicle ID prompt with ReadWrite sharing, and it
                ' stays open until the Close call at the end of this branch.
                Call AddLog("[VIDCONF] Remote snapshot : " & RemoteSnaphotFileName & " / Result : " & RemoteSnapshotResult)

                'Jouer le son Snapshot.wav . Son déjà présent !
                Sound.PlayWaveResource("snapshot.wav", True)

                '**************************************************************************************************
                ' ENTER VEHICULE ID
                ' ********************************************************************************************

                cfgIdCar = comboIdCar.Text

                EnterVehiculeID()

                'Si l'IDcar a été entrée, sauvegarder la photo distante sur le disque dur.
                If comboIdCar.Text <> "" Then

                    ' Final name pattern: StoragePath, the timestamp, "-", the vehicle ID, then
                    ' ".jpg".
                    imgPhotoFileName = AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", curDate) & "-" & comboIdCar.Text & ".jpg"

                    Try

                        'Sauvegarder l'image.
                        img = Image.FromStream(fs)
                        ' The BMP stream is decoded and re-encoded as JPEG. Backslashes are
                        ' replaced with the platform's directory separator, which on Windows is
                        ' also a backslash.
                        img.Save(imgPhotoFileName.Replace("\", System.IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Jpeg)
                        img.Dispose()

                    Catch ex As Exception

                        ' A failed decode or save is logged only; the user is not warned and the
                        ' refresh timer is still enabled.
                        Call AddLog("[VIDCONF][ERROR] Unable to save snapshot : " & RemoteSnaphotFileName & " / Exception : " & ex.Message)

                    End Try

                    'Lancer un rafraichissement des fichiers de ffileList.
                    tmrRefreshFileList.Enabled = True


                Else

                    '******************************************************
                    ' VEHICULE ID CANNOT BE EMPTY
                    '***********************************************************

                    'Réinit la combobox
                    comboIdCar.Text = cfgIdCar

                    'Jouer un bonk pour prévenir le TL de la non sauvegarde
                    Sound.PlayWaveResource("bonk.wav", True)

                    'Affichier le popup prévenant que l'idCar ne peux pas être vide !
                    MsgBox((RMStrings.GetString("msgVehiculeIDCannotBeEmpty")), MsgBoxStyle.Exclamation)

                End If
                ' Runs after both the save and the empty-ID paths, so the temporary stream is
                ' closed in either case.
                fs.Close()

            Else

                ' The status text is fixed English, unlike the resource strings used elsewhere in
                ' this handler.
                stpFileInfo.Text = "Problem with remote photo ! Please Try again."

            End If

        End If

    End Sub

    Private Sub btnFullScreenRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScreenRemote.Click

        ' The keyboard hook is installed together with full-screen mode.
        RemoteVideo.DisplayVideoAsFullScreen = True
        HookKeyboard()

    End Sub

    Private Sub lblTabModeLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTabModeLocal.Click

        TabMode.SelectedTab = TabModeLocal

    End Sub

    ''' <summary>
    ''' One button with four roles, checked in this order: hang up an active call, start a pending
    ''' conference, cancel an outgoing dial, or place a new call.
    ''' </summary>
    Private Sub btnDial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDial.Click

        'Raccrocher
        Dim HandOffID As String

        If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then

            'Finir la conference en raccrochant
            AddLog("[VIDCONF] Appel Terminé avec " & AxMasterVidConf.RemoteDisplayName)

            ' Both call flags are cleared before HangUp, so the state no longer shows a call even
            ' if hanging up raises events.
            UnSetState(VidConfState, VidConfState_InP2PCommunication)
            UnSetState(VidConfState, VidConfState_InConference)

            AxMasterVidConf.HangUp("")

        Else


            'Créer une conférence avec deux interlocuteur si AddUser
            If IsState(VidConfState, VidConfState_CreatingConference) And comboCallId2.Text <> "" And comboCallId2.Text.IndexOf("...") = -1 Then

                StartConference()

            Else

                'Invoquer
                If IsState(VidConfState, VidConfState_DialingOut) Then

                    'Annuler la demande d'appel
                    UnSetState(VidConfState, VidConfState_DialingOut)
                    Call HideConnectingPicture()
                    Call AxMasterVidConf.HangUp("")

                ElseIf comboCallId.Text <> "" Then

                    'Lancer un appel

                    ShowConnectingPicture()

                    'S'assurer que l'adresse est bien formé
                    If ConferenceParticipants(0) <> "" Then
                        ' A participant already stored in ConferenceParticipants(0) takes priority
                        ' over the typed ID.
                        HandOffID = ConferenceParticipants(0)
                    Else
                        HandOffID = comboCallId.Text
                    End If

                    ' An ID without "@" gets cfgDefaultDomainForUsers appended as is, with nothing
                    ' inserted between; an ID such as "user1" becomes "user1" followed by that
                    ' value.
                    If HandOffID.IndexOf("@") < 0 Then
                        'Ajouter la domain dans son participant...
                        HandOffID = HandOffID & Me.cfgDefaultDomainForUsers
                    End If

                    ' Bandwidth limits are set before Call, so they apply to this call.
                    Me.AxMasterVidConf.BandwidthReceive = cfgReceiveBandwidth
                    Me.AxMasterVidConf.BandwidthTransmit = cfgTransmitBandwidth

                    AxMasterVidConf.Call(HandOffID, 0, "", "")

                    ' The called ID is kept so another user can be added to the same call later.
                    CurrentlyShowedParticipant = HandOffID                      'Affecte la currentlyShowedParticipant pour pouvoir ajouter un utilisateur plus tard.

                    'Mettre l'appli dans l'état de communication 
                    SetState(VidConfState, VidConfState_DialingOut)

                    'Mettre une interface Calling à l'aplication , car l'état VidConfState_DialingOut est ON
                    Call UpdateControlsTabModeAssistance()

                    ' The status bar shows the localized dialing text while the call is set up.
                    stpFileInfo.Text = RMStrings.GetString("msgStDialing")

                Else

                    'Message d'invite :
                    MsgBox(RMStrings.GetString("msgEnterIDToCall"))
                    comboCallId.Focus()

                End If

                ' The registry settings are saved after any of the three non-conference paths,
                ' including the empty-ID prompt.
                Call SaveRegistryConfig()

            End If

        End If

    End Sub

    Private Sub btnDial_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDial.MouseDown

        ' The hang-up picture is shown while a P2P call or an outgoing dial is active; the dial
        ' picture is shown otherwise.
        If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_DialingOut) Then

            btnDial.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_hangup_pressed.png"))

        Else

            btnDial.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_dial_pressed.png"))

        End If

    End Sub

    Private Sub btnDial_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDial.MouseUp

        If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_DialingOut) Then

            btnDial.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_hangup.png"))

        Else

            btnDial.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))

        End If

    End Sub

    Private Sub btnUseCamera_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUseCamera.MouseDown

        btnUseCamera.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32_pressed.png"))

    End Sub

    Private Sub btnUseCamera_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUseCamera.MouseUp

        btnUseCamera.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))

    End Sub

    Private Sub btnSendFileRemote_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSendFileRemote.MouseDown

        btnSendFileRemote.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_sendfile_pressed.png"))

    End Sub

    Private Sub btnSendFileRemote_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSendFileRemote.MouseUp

        btnSendFileRemote.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_sendfile.png"))

    End Sub

    Private Sub btnSendFileRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFileRemote.Click

        'Afficher le tab Local pour envoyer un fichier
        TabMode.SelectedTab = TabModeLocal

    End Sub

    Private Sub btnConfigAssistance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfigAssistance.Click

        ' During a call or conference the config window opens on statistics; otherwise it opens on
        ' the basic settings. The tab is chosen through the String sender convention of
        ' btnConfig_Click.
        If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then

            'Ouvrir la config sur le tab Stats.
            Call btnConfig_Click("tabStats", Nothing)

        Else

            Call btnConfig_Click("tabAssistance", Nothing)

        End If

    End Sub

    Private Sub btnRecordRemotePhoto_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRecordRemotePhoto.MouseDown

        btnRecordRemotePhoto.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_photo_pressed.png"))

    End Sub

    Private Sub btnRecordRemotePhoto_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRecordRemotePhoto.MouseUp

        btnRecordRemotePhoto.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_photo.png"))

    End Sub

    Private Sub btnConfigAssistance_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnConfigAssistance.MouseDown

        btnConfigAssistance.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32_pressed.png"))

    End Sub

    Private Sub btnConfigAssistance_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnConfigAssistance.MouseUp

        btnConfigAssistance.Image = Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))

    End Sub

    ''' <summary>
    ''' Applied on MouseUp rather than while dragging, so the controls are updated once, when the
    ''' slider is released.
    ''' </summary>
    Private Sub tbrQuality_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbrQuality.MouseUp

        lblQualityValue.Text = tbrQuality.Value & "%"

        ' The master control and all four slave controls receive the same smoothness value.
        AxMasterVidConf.Smoothness = tbrQuality.Value
        AxSlaveVidConf1.Smoothness = tbrQuality.Value
        AxSlaveVidConf2.Smoothness = tbrQuality.Value
        AxSlaveVidConf3.Smoothness = tbrQuality.Value
        AxSlaveVidConf4.Smoothness = tbrQuality.Value

        'Haute résolution si qualité 100%
        If tbrQuality.Value = 100 Then
            AxMasterVidConf.SetMaxRxFrameSize(640, 480)
            AxSlaveVidConf1.SetMaxRxFrameSize(640, 480)
            AxSlaveVidConf2.SetMaxRxFrameSize(640, 480)
            AxSlaveVidConf3.SetMaxRxFrameSize(640, 480)
            AxSlaveVidConf4.SetMaxRxFrameSize(640, 480)
        Else
            AxMasterVidConf.SetMaxRxFrameSize(352, 288)
            AxSlaveVidConf1.SetMaxRxFrameSize(352, 288)
            AxSlaveVidConf2.SetMaxRxFrameSize(352, 288)
            AxSlaveVidConf3.SetMaxRxFrameSize(352, 288)
            AxSlaveVidConf4.SetMaxRxFrameSize(352, 288)
        End If

        ' Moves keyboard focus off the slider onto txtFake.
        txtFake.Focus()

    End Sub

    Private Sub lblTabModeLocal_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTabModeLocal.MouseHover

        lblTabModeLocal.ForeColor = System.Drawing.Color.Navy
        lblTabModeLocal.Font = New Font("Verdana", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

    End Sub

    Private Sub lblTabModeLocal_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTabModeLocal.MouseLeave

        lblTabModeLocal.ForeColor = System.Drawing.Color.Black
        lblTabModeLocal.Font = New Font("Verdana", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

    End Sub

    ''' <summary>
    ''' Enters desktop sharing only when the master conference control reports it is available;
    ''' otherwise nothing happens.
    ''' </summary>
    Private Sub btnShareDesktop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShareDesktop.Click

        If AxMasterVidConf.IsAvailable = True Then

            'Minimiser la VideoAssitance.
            DefInstance.WindowState = FormWindowState.Minimized

            'Afficher le dsForm.
            dsForm = New frmDesktopSharing
            ' The sharing bar is a fixed 432x72 window pinned at the top edge of the screen.
            dsForm.Top = 0
            dsForm.Height = 72
            dsForm.Width = 432

            ' Centred horizontally on the primary screen: a 1920-pixel-wide screen gives (1920 -
            ' 432) / 2 = 744.
            dsForm.Left = CInt((Screen.PrimaryScreen.Bounds.Width - dsForm.Width) / 2)
            dsForm.TopMost = True
            dsForm.Show()

            'Set DesktopSharing
            SetState(VidConfState, VidConfState_DeskSharing)

            'Masquer le boutton afin de ne pas pouvoir réafficher une autre instance de dsForm.
            btnShareDesktop.Visible = False

        End If

    End Sub

    Private Sub btnExploreDirectoryRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExploreDirectoryRemote.Click

        ' Call Explorer for CurMediaDir
        Process.Start("Explorer.exe", CurMediaDir.TrimEnd("\"c))

    End Sub

    ''' <summary>
    ''' Polls the VisioClip focus position on each tick while the proxy is open and mirrors it onto
    ''' the slider of the visible mode.
    ''' </summary>
    Private Sub tmrAutoFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoFocus.Tick

        If IsVisioClipProxyOpen() Then
            ' A failed read is ignored, so cfgFocusPosition keeps its last value and the slider
            ' stays where it is.
            Try
                cfgFocusPosition = nvsi.FocusPosition
            Catch
            End Try

            ' The local slider is used only on the local tab; any other tab updates the remote
            ' slider.
            If TabMode.SelectedTab Is TabModeLocal Then
                ' Actualisation du focus de la webcam, si mode local TabModeLocal
                If Me.tbrFocus.Value <> cfgFocusPosition Then
                    Me.tbrFocus.Value = cfgFocusPosition
                End If
            Else
                ' Actualisation du focus de la webcam, si mode remote
                If Me.tbrFocusRemote.Value <> cfgFocusPosition Then
                    Me.tbrFocusRemote.Value = cfgFocusPosition
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Writes the slider position to the VisioClip focus and records it in cfgFocusPosition.
    ''' </summary>
    Private Sub tbrFocus_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrFocus.Scroll

        If IsVisioClipProxyOpen() Then
            'Pour ne pas lever d'exception lors de changement soudain du focus dû aux mouvements tremblement des tablettes iOS
            If Me.tbrFocus.Value > 65000 Then
                ' Values above 65000 are clamped before use, e.g. 65535 becomes 65000, and the
                ' slider is moved to match.
                Me.tbrFocus.Value = 65000
            End If

            nvsi.FocusPosition = Me.tbrFocus.Value
            ' The same value goes to the device and to cfgFocusPosition, so the next timer tick
            ' finds no difference from the slider.
            cfgFocusPosition = Me.tbrFocus.Value

        End If

    End Sub

#End Region

#End Region


End Class
#End Region
