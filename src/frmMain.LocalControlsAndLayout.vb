' Keeps the local-mode controls of the main form in step with configuration and with the state
' flags held in VideoGrabberState and VidConfState, and lays out the form for the primary screen's
' height. UpdateControlsTabModeLocal first copies the cfg values onto the AxVideoGrabberNET1
' control. It then derives each button's text, visibility and enabled state from flag tests made
' through VBTools.IsState, and uses isCameraPresent to decide on the preview button.
' SelectFormSize picks InterfaceWidth, InterfaceHeight and a background image from the screen
' height and window state. It then positions the controls against the grabber and reparents them
' onto one of two background picture boxes, with AvoidResize raised while it runs.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System
Imports VidConfWrapLib
Imports System.Runtime.InteropServices
Imports SHAREDINTERFACELib
Imports vidgrab_NET
Imports MACTrackBarLib
Imports SmartCardLib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes the grabber match the cfg values, then refreshes every local-tab control from the
    ''' current state. Nothing is cached, so it can be called again whenever a state flag, the
    ''' selected file or a cfg value changes.
    ''' </summary>
    Private Sub UpdateControlsTabModeLocal()
        ' Free-hand mode shows the FLEUR cursor over the video. Leaving it restores the normal
        ' cursor and clears iFreeHandMouseDrawing.
        If cfgFreeHandEnabled = True Then
            AxVideoGrabberNET1.VideoCursor = vidgrab_NET.TxCursors.FLEUR
        Else
            AxVideoGrabberNET1.VideoCursor = vidgrab_NET.TxCursors.NORMAL
            iFreeHandMouseDrawing = 0
        End If


        ' Each grabber property is written only when it differs from its cfg value, so repeated
        ' refreshes do not re-apply unchanged settings to the control.
        If AxVideoGrabberNET1.FrameRate <> cfgPreviewFrameRate Then
            AxVideoGrabberNET1.FrameRate = cfgPreviewFrameRate
        End If

        If AxVideoGrabberNET1.AudioDevice <> cfgAudioDevice Then
            ' The stored audio index is applied only when the combo holds more items than that
            ' index. For example, with 3 items an index of 3 is out of range, so cfgAudioDevice
            ' takes the grabber's current device instead.
            If comboAudioDevices.Items.Count > cfgAudioDevice Then
                AxVideoGrabberNET1.AudioDevice = cfgAudioDevice
            Else
                cfgAudioDevice = AxVideoGrabberNET1.AudioDevice
            End If
        End If

        If AxVideoGrabberNET1.AudioInput <> cfgAudioInput Then
            AxVideoGrabberNET1.AudioInput = cfgAudioInput
            ' Every change of audio input also switches the grabber to mono.
            AxVideoGrabberNET1.AudioInputMono = True
        End If

        If AxVideoGrabberNET1.VideoSource <> cfgVideosource Then
            AxVideoGrabberNET1.VideoSource = cfgVideosource
        End If

        If AxVideoGrabberNET1.VideoDevice <> cfgVideoDevice Then
            AxVideoGrabberNET1.VideoDevice = cfgVideoDevice
        End If

        ' The preview button toggles between its hide text and its start text on the ShowCamera
        ' flag. Both it and the config button are disabled while the RecordVideo flag is set.
        If VBTools.IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
            btnStartPreview.Text = RMStrings.GetString("btnShowPreview_Hide")
        Else
            btnStartPreview.Text = RMStrings.GetString("frmMain.btnStartPreview.Text")
        End If
        btnStartPreview.Enabled = Not (VBTools.IsState(VideoGrabberState, VideoGrabberState_RecordVideo))

        btnConfig.Enabled = Not (VBTools.IsState(VideoGrabberState, VideoGrabberState_RecordVideo))


        ' The file filter can only be used once a vehicle id has been entered in comboIdCar.
        chkFilterFile.Enabled = Not (comboIdCar.Text = "")

        ' The focus button, slider and infinity button share one visibility. They appear only when
        ' the proxy is open and IsState reports neither the conference nor the P2P state.
        btnFocus.Visible = (IsVisioClipProxyOpen() And (Not VBTools.IsState(VidConfState, VidConfState_InConference, VidConfState_InP2PCommunication)))
        tbrFocus.Visible = btnFocus.Visible
        btnInfinity.Visible = btnFocus.Visible
        ' The No cursor marks the manual focus controls as unusable while auto-focus is on.
        If cfgAutoFocus Then
            btnInfinity.Cursor = System.Windows.Forms.Cursors.No
            tbrFocus.Cursor = System.Windows.Forms.Cursors.No
        Else
            btnInfinity.Cursor = System.Windows.Forms.Cursors.Hand
            tbrFocus.Cursor = System.Windows.Forms.Cursors.Hand
        End If
        ' In manual focus (MF) the slider is enabled with a thicker gold track, and both nvsi
        ' auto-focus and tmrAutoFocus are turned off. AF reverses all four settings.
        If IsVisioClipProxyOpen() = True Then
            If cfgAutoFocus = False Then
                btnFocus.Text = "MF"
                tbrFocus.Enabled = True
                tbrFocus.TrackLineHeight = 3
                tbrFocus.TrackerColor = Color.Goldenrod
                nvsi.AutoFocusEnabled = False
                tmrAutoFocus.Enabled = False
            Else
                btnFocus.Text = "AF"
                tbrFocus.Enabled = False
                tbrFocus.TrackLineHeight = 1
                tbrFocus.TrackerColor = Color.Gray
                nvsi.AutoFocusEnabled = True
                tmrAutoFocus.Enabled = True

            End If

            If VBTools.IsState(VideoGrabberState, VideoGrabberState_ShowCamera) = True Then
                ' Maps the stored brightness onto the slider's range: value divided by 654, then
                ' by 100, gives a fraction of the range. For example, 32700 gives 50, then 0.5, so
                ' a 0..100 slider is set to 50. This only happens while the camera is shown.
                tbrBrightness.Value = CInt(Math.Round(tbrBrightness.Minimum + ((cfgVisioClipCameraBrightness / 654) / 100) * (tbrBrightness.Maximum - tbrBrightness.Minimum)))

            End If
        End If

        ' A state of 0 means no flag is set, that is, nothing is shown or recorded, so the idle
        ' picture is displayed.
        If VideoGrabberState = 0 Then
            ShowInactivityPicture()
        End If

        tbrMediaPlayer.Visible = VBTools.IsState(VideoGrabberState, VideoGrabberState_ShowVideo)
        edtFrameCount.Visible = (VBTools.IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Or VBTools.IsState(VideoGrabberState, VideoGrabberState_RecordVideo))

        ' Shows the play icon when paused or idle and the pause icon otherwise. A new image is
        ' loaded from the resource stream on every refresh.
        If (VBTools.IsState(VideoGrabberState, VideoGrabberState_Paused) Or (VideoGrabberState = 0)) Then
            btnShowMedia.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_play.png"))
        Else
            btnShowMedia.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_pause.png"))
        End If
        ' The brightness controls are hidden whenever the grabber reports the stop state.
        btnBrightness.Visible = Not (AxVideoGrabberNET1.CurrentState = vidgrab_NET.TxCurrentState.vsCS_Stop)
        tbrBrightness.Visible = Not (AxVideoGrabberNET1.CurrentState = vidgrab_NET.TxCurrentState.vsCS_Stop)


        btnStopMedia.Visible = VBTools.IsState(VideoGrabberState, VideoGrabberState_ShowVideo, VideoGrabberState_RecordVideo)
        btnFullScreen.Visible = (VideoGrabberState > 0)
        btnFlipVertical.Visible = ((Not VideoGrabberState = 0) And (Not (VBTools.IsState(VideoGrabberState, VideoGrabberState_RecordVideo))))

        ' The preview button needs a camera and must not be in any of the conference states passed
        ' to IsState.
        btnStartPreview.Visible = (isCameraPresent() And (Not VBTools.IsState(VidConfState, VidConfState_InP2PCommunication, 0, VidConfState_InConference)))
        ' Only a selected file ending in .WMV, in any letter case, can be played.
        btnShowMedia.Visible = SelectedMediaFile.ToUpper.EndsWith(".WMV")
        btnDeleteFile.Visible = Not (SelectedMediaFile = "")
        btnExploreDirectory.Visible = Not (CurMediaDir = "")
        ' Recording video requires cfgAllowRecord, a shown camera and no recording already
        ' running. A photo only requires cfgAllowRecord and any non-zero state.
        btnRecordVideo.Visible = (cfgAllowRecord And VBTools.IsState(VideoGrabberState, VideoGrabberState_ShowCamera) And (Not VBTools.IsState(VideoGrabberState, VideoGrabberState_RecordVideo)))
        btnRecordPhoto.Visible = (cfgAllowRecord And (VideoGrabberState > 0))

        btnFreeHandDraw.Visible = (VideoGrabberState > 0)

        ' When the grabber goes idle the free-hand button disappears. Free-hand mode is then
        ' forced off and its icon and cursor are reset, so the mode is not still active when video
        ' returns.
        If btnFreeHandDraw.Visible = False Then
            cfgFreeHandEnabled = False
            btnFreeHandDraw.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_freehanddraw.png"))
            AxVideoGrabberNET1.VideoCursor = vidgrab_NET.TxCursors.NORMAL
            iFreeHandMouseDrawing = 0
        End If



        ' Vehicule
        'FB 81 Sureté des appareils DC - 23/04/2012 - Ajout de l'envoi de documents
        '-- this button should only appear when a tele Expert conference is active
        btnFileSend.Visible = False

        Try
            ' The button is shown only if dcIF2 exists and reports file transfer as available. It
            ' is enabled only when a file is selected and no transfer is in progress. Exceptions
            ' are swallowed, so a failure in IsFileTransferAvailable leaves the button hidden as
            ' set just above.
            If dcIF2 IsNot Nothing Then
                btnFileSend.Visible = dcIF2.IsFileTransferAvailable()
                btnFileSend.Enabled = (Not (SelectedMediaFile = "")) And (Not (VBTools.IsState(VidConfState, VidConfState_TransferingFile)))
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Three cases are ORed: a plugged camera with a proxy device number of 0 or more; a proxy
    ''' number of 0 or more with at least two video devices; or a proxy number of -1 with at least
    ''' one device. For example, proxy number 0, not plugged and one device gives False, while two
    ''' devices give True. VB's And and Or do not short-circuit, so VideoDevicesCount is read in
    ''' every case.
    ''' </summary>
    Private Function isCameraPresent() As Boolean

        Dim blnIsCameraPresent As Boolean = False

        blnIsCameraPresent = cfgVisioClipCameraDevicePlugged And (cfgVisioClipCameraProxyDeviceNumber > -1)

        blnIsCameraPresent = blnIsCameraPresent Or (cfgVisioClipCameraProxyDeviceNumber > -1 And _
                                                    AxVideoGrabberNET1.VideoDevicesCount > 1)

        blnIsCameraPresent = blnIsCameraPresent Or _
                                  (cfgVisioClipCameraProxyDeviceNumber = -1 And _
                                  AxVideoGrabberNET1.VideoDevicesCount > 0)


        Return blnIsCameraPresent
    End Function

    ''' <summary>
    ''' Starts from 1008x700 and chooses the video size by screen-height band: 640x480 for screens
    ''' under 805 or a normal window after load, 752x564 for heights 806 to 864, and 892x669 above
    ''' 864. The last two need a maximized, loaded form. If no band applies, InterfaceWidth and
    ''' InterfaceHeight keep their previous values. A height of exactly 805 matches neither of the
    ''' first two screen tests.
    ''' </summary>
    Private Sub SelectFormSize()

        Dim iResizeAdjustedY As Integer = 0

        ' Stays True for the whole layout pass and is cleared on the last line.
        AvoidResize = True

        Me.Height = 700
        Me.Width = 1008


        If ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < 805) Or (WindowState = FormWindowState.Normal And FormLoaded)) Then

            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < 805 Then
                ' On small screens the window also loses its maximize box.
                MaximizeBox = False
            End If

            AxVideoGrabberNET1.Display_AutoSize = False

            InterfaceHeight = 480
            InterfaceWidth = 640

            picBackGround.Image = System.Drawing.Image.FromStream(APP.GetResource("backgroundUpLeft768.png"))
            picBackGroundAssistance.Image = System.Drawing.Image.FromStream(APP.GetResource("backgroundUpLeft768.png"))

        End If

        If ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height > 805) And (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < 865)) Then

            Me.MaximumSize = New System.Drawing.Size(1120, 800)
            Me.MinimumSize = New System.Drawing.Size(1008, 700)

            If WindowState = FormWindowState.Maximized And FormLoaded Then

                InterfaceHeight = 564
                InterfaceWidth = 752
                ' An extra vertical offset for the rows laid out below the video in this band.
                iResizeAdjustedY = 17

                AxVideoGrabberNET1.Display_AutoSize = False

                picBackGround.Image = System.Drawing.Image.FromStream(APP.GetResource("backgroundUpLeft800.png"))
                picBackGroundAssistance.Image = System.Drawing.Image.FromStream(APP.GetResource("backgroundUpLeft800.png"))

            End If

        End If

        If (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height > 864) Then

            Me.MaximumSize = New System.Drawing.Size(1260, 900)
            Me.MinimumSize = New System.Drawing.Size(1008, 700)

            If WindowState = FormWindowState.Maximized And FormLoaded Then

                InterfaceHeight = 669
                InterfaceWidth = 892
                iResizeAdjustedY = 13

                AxVideoGrabberNET1.Display_AutoSize = False

                picBackGround.Image = System.Drawing.Image.FromStream(APP.GetResource("backgroundUpLeft900.png"))
                picBackGroundAssistance.Image = System.Drawing.Image.FromStream(APP.GetResource("backgroundUpLeft900.png"))



            End If

        End If

        ' Centres the form on the primary screen. The Double result is converted to Integer
        ' implicitly under Option Strict Off. For example, a 1024x768 screen with a 1008x700 form
        ' gives Top 34 and Left 8.
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2

        ' The tab control extends 16 px wider and 64 px taller than the form, and both background
        ' pictures are sized to match it.
        TabMode.Width = Me.Width + 16
        TabMode.Height = Me.Height + 64

        picBackGround.Width = TabMode.Width
        picBackGround.Height = TabMode.Height

        picBackGroundAssistance.Width = TabMode.Width
        picBackGroundAssistance.Height = TabMode.Height

        AxVideoGrabberNET1.Width = InterfaceWidth
        AxVideoGrabberNET1.Height = InterfaceHeight

        ListView1.Width = 228
        ' The file list keeps a fixed width and is 16 px taller than the video.
        ListView1.Height = InterfaceHeight + 16

        ' The media slider is 100 px narrower than the grabber's displayed width. Display_AutoSize
        ' is turned off in every band that sets a size.
        tbrMediaPlayer.Width = AxVideoGrabberNET1.Display_Width - 100
        ' Rows below the video are placed at the grabber's Top plus InterfaceHeight plus a gap
        ' plus the band offset. For example, at 480 px high with no offset, the slider sits 496 px
        ' and the frame counter 502 px below the grabber's top.
        tbrMediaPlayer.Top = AxVideoGrabberNET1.Top + InterfaceHeight + 16 + iResizeAdjustedY
        edtFrameCount.Top = AxVideoGrabberNET1.Top + InterfaceHeight + 22 + iResizeAdjustedY

        ' The brightness and focus controls form a column 8 to 12 px right of the video's right
        ' edge.
        btnBrightness.Left = AxVideoGrabberNET1.Left + InterfaceWidth + 8
        tbrBrightness.Left = AxVideoGrabberNET1.Left + InterfaceWidth + 9

        btnFocus.Left = AxVideoGrabberNET1.Left + InterfaceWidth + 8
        tbrFocus.Left = AxVideoGrabberNET1.Left + InterfaceWidth + 9
        btnInfinity.Left = AxVideoGrabberNET1.Left + InterfaceWidth + 12

        ' Called only after the interface size and the grabber bounds have been set.
        UpdateVidconfVideoPosition()

        ' The remote-side column uses a fixed left edge of 327 where the local side uses the
        ' grabber's Left.
        btnBrightnessRemote.Left = 327 + InterfaceWidth + 8
        tbrBrigthnessRemote.Left = 327 + InterfaceWidth + 9

        btnFocusRemote.Left = 327 + InterfaceWidth + 8
        tbrFocusRemote.Left = 327 + InterfaceWidth + 9
        btnInfinityRemote.Left = 327 + InterfaceWidth + 12

        'Quality & Bandwidth?
        lblQualityDescription.Top = 113 + InterfaceHeight + 12 + iResizeAdjustedY
        ' The quality row sits 113 px lower than the video rows and is laid out leftward from
        ' btnBrightness. The description and the slider each end 10 px left of it, and the value
        ' label ends 10 px left of the slider.
        lblQualityValue.Top = 113 + InterfaceHeight + 30 + iResizeAdjustedY
        tbrQuality.Top = 113 + InterfaceHeight + 20 + iResizeAdjustedY
        lblQualityDescription.Left = btnBrightness.Left - lblQualityDescription.Width - 10
        tbrQuality.Left = btnBrightness.Left - tbrQuality.Width - 10
        lblQualityValue.Left = tbrQuality.Left - lblQualityValue.Width - 10

        lblTransmitDescription.Top = 113 + InterfaceHeight + 12 + iResizeAdjustedY
        lblTransmitBandwidth.Top = 113 + InterfaceHeight + 30 + iResizeAdjustedY
        lblTransmitBWMin.Top = 113 + InterfaceHeight + 30 + iResizeAdjustedY
        tbrTransmitBandwidth.Top = 113 + InterfaceHeight + 20 + iResizeAdjustedY

        ' Reparenting puts each control on the local background (picBackGround) or the assistance
        ' background (picBackGroundAssistance). Each control's Top and Left then count from that
        ' picture box's client area.
        lblVehiculeID.Parent = picBackGround

        chkFilterFile.Parent = picBackGround

        btnBrightness.Parent = picBackGround
        tbrBrightness.Parent = picBackGround
        tbrMediaPlayer.Parent = picBackGround
        edtFrameCount.Parent = picBackGround
        tbrFocus.Parent = picBackGround
        btnRecordVideo.Parent = picBackGround
        btnRecordPhoto.Parent = picBackGround
        btnFullScreen.Parent = picBackGround
        btnFocus.Parent = picBackGround
        btnFlipVertical.Parent = picBackGround

        btnFreeHandDraw.Parent = picBackGround

        btnShowMedia.Parent = picBackGround
        btnStopMedia.Parent = picBackGround
        btnStartPreview.Parent = picBackGround
        btnConfig.Parent = picBackGround

        btnFileSend.Parent = picBackGround
        btnExploreDirectory.Parent = picBackGround
        btnDeleteFile.Parent = picBackGround

        btnInfinity.Parent = picBackGround

        lblTabModeAssistance.Parent = picBackGround

        lblTabModeLocalInLocal.Parent = picBackGround
        ' Brought to the front so it stays above the other controls on the local background.
        lblTabModeLocalInLocal.BringToFront()
        lblTabModeLocal.Parent = picBackGroundAssistance
        lblTabModeAssistanceInAssistance.Parent = picBackGroundAssistance

        btnRecordRemotePhoto.Parent = picBackGroundAssistance
        btnFullScreenRemote.Parent = picBackGroundAssistance
        btnSendFileRemote.Parent = picBackGroundAssistance
        btnBrightnessRemote.Parent = picBackGroundAssistance
        btnExploreDirectoryRemote.Parent = picBackGroundAssistance
        btnVideoPermutation.Parent = picBackGroundAssistance
        btnAddUser1.Parent = picBackGroundAssistance
        btnAddUser2.Parent = picBackGroundAssistance
        btnAddUser3.Parent = picBackGroundAssistance
        btnAddUser4.Parent = picBackGroundAssistance
        btnAddUser5.Parent = picBackGroundAssistance
        btnDialUser1.Parent = picBackGroundAssistance
        btnDialUser2.Parent = picBackGroundAssistance
        btnDialUser3.Parent = picBackGroundAssistance
        btnDialUser4.Parent = picBackGroundAssistance
        btnDialUser5.Parent = picBackGroundAssistance
        lblRemoteID.Parent = picBackGroundAssistance
        btnSpeaker.Parent = picBackGroundAssistance
        tbrSpeaker.Parent = picBackGroundAssistance
        btnMicrophone.Parent = picBackGroundAssistance
        tbrMicrophone.Parent = picBackGroundAssistance
        tbrBrigthnessRemote.Parent = picBackGroundAssistance
        tbrFocusRemote.Parent = picBackGroundAssistance
        btnFocusRemote.Parent = picBackGroundAssistance
        btnUseCamera.Parent = picBackGroundAssistance
        btnDial.Parent = picBackGroundAssistance
        btnConfigAssistance.Parent = picBackGroundAssistance
        lblTransmitBandwidth.Parent = picBackGroundAssistance
        lblTransmitBWMin.Parent = picBackGroundAssistance
        lblTransmitDescription.Parent = picBackGroundAssistance
        tbrTransmitBandwidth.Parent = picBackGroundAssistance
        lblQualityDescription.Parent = picBackGroundAssistance
        lblQualityValue.Parent = picBackGroundAssistance
        tbrQuality.Parent = picBackGroundAssistance
        btnShareDesktop.Parent = picBackGroundAssistance
        btnInfinityRemote.Parent = picBackGroundAssistance

        ' The connecting animation is placed identically on both backgrounds, at a fixed 864,16
        ' whatever the interface size, and raised above the other controls.
        picConnectingAssistance.Image = System.Drawing.Image.FromStream(APP.GetResource("connecting.gif"))
        picConnectingAssistance.Width = 70
        picConnectingAssistance.Height = 12
        picConnectingAssistance.Top = 16
        picConnectingAssistance.Left = 864
        picConnectingLocal.Image = System.Drawing.Image.FromStream(APP.GetResource("connecting.gif"))
        picConnectingLocal.Width = 70
        picConnectingLocal.Height = 12
        picConnectingLocal.Top = 16
        picConnectingLocal.Left = 864

        picConnectingAssistance.Parent = picBackGroundAssistance
        picConnectingLocal.Parent = picBackGround

        picConnectingAssistance.BringToFront()
        picConnectingLocal.BringToFront()


        ' Layout is complete, so the flag is lowered again.
        AvoidResize = False

    End Sub


End Class
