' Handles the events of the video grabber control (playback progress, preview, recording, resize,
' mouse drawing and overlay) and of the master conference control (version check, logon, incoming
' and accepted calls, logon failure and logoff) for the main form. Both controls report into state
' sets, VideoGrabberState and VidConfState, read and changed through IsState, SetState and
' UnSetState. The mouse handlers fill the FreeHandMouseDrawing point buffer, and the overlay
' handler repaints that buffer onto each frame. cfgIPN is taken from the logon and is later used
' to drop the local user from conference participant lists. IncomingCall sets the call state from
' the call subject, and Accepted then configures the call according to that state.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VideoAssistance.VBTools

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	
	Private Sub AxVideoGrabberNET1_OnFrameProgress(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnFrameProgressEvent) Handles AxVideoGrabberNET1.OnFrameProgress
		Dim iFrameNumber As Integer
		iFrameNumber = e.frameNumber
		' Four values from GetFrameInfo for this frame are each padded to two digits and joined
		' with colons, so the values 1, 2, 3 and 4 would show as "01:02:03:04".
		edtFrameCount.Text = VB6.Format(AxVideoGrabberNET1.GetFrameInfo(e.frameId, 2), "00:") & VB6.Format(AxVideoGrabberNET1.GetFrameInfo(e.frameId, 3), "00:") & VB6.Format(AxVideoGrabberNET1.GetFrameInfo(e.frameId, 4), "00:") & VB6.Format(AxVideoGrabberNET1.GetFrameInfo(e.frameId, 5), "00")
		' The trackbar only moves for frames strictly between 0 and its Maximum while CurrentState
		' is 3. Frame 0 and the last frame never set Value, so Value cannot go past Maximum.
		If AxVideoGrabberNET1.CurrentState = 3 And iFrameNumber > 0 And iFrameNumber < tbrMediaPlayer.Maximum Then
			tbrMediaPlayer.Value = iFrameNumber
		End If
		' The duration is added to the status text once, and the VideoDurationInitialized flag
		' blocks further additions. For example, 4500 frames at 25 fps gives 180 s, which is 3
		' minutes and 0 seconds, so " (03:00)" is added.
		If Not (VideoDurationInitialized) And IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then
			Dim remaining, minutes
			remaining = Math.Floor(AxVideoGrabberNET1.PlayerFrameCount / AxVideoGrabberNET1.PlayerFrameRate)
			minutes = Math.Floor(remaining / 60)
			remaining = remaining - (minutes * 60)
			stpFileInfo.Text = stpFileInfo.Text & " (" & VB6.Format(minutes, "00:") & VB6.Format(remaining, "00") & ")"
			VideoDurationInitialized = True
		End If
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnDeviceArrivalOrRemoval(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnDeviceArrivalOrRemovalEvent) Handles AxVideoGrabberNET1.OnDeviceArrivalOrRemoval
		' After a device change the app relaunches itself
		' through restart.vbs and closes this instance.
		MsgBox(frmMain.DefInstance.RMStrings.GetString("msgStNeedApplicationRestart"), MsgBoxStyle.Exclamation, "Audio/Video device changed")
		' The executable path is wrapped in double quotes so that a path containing spaces reaches
		' the script as a single argument.
		Diagnostics.Process.Start(Application.StartupPath & "\restart.vbs", Chr(34) & Application.ExecutablePath & Chr(34))
		Me.Close()
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnDeviceLost(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnDeviceLost
		Call AddLog("[VIDGRAB] DEVICE LOST!")
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnDiskFull(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnDiskFull
		Call AddLog("[VIDGRAB] DISK FULL!")
		' After logging the event, CheckAvailableDiskSpace re-examines free space.
		Call CheckAvailableDiskSpace()
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnFrameOverlayUsingDC(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnFrameOverlayUsingDCEvent) Handles AxVideoGrabberNET1.OnFrameOverlayUsingDC
		Dim iDrawing As Integer
		Dim iPen As Integer
		Dim iOldPen As Object
		Dim oldPos As VBTools.POINTAPI
		
		' Each overlay callback redraws every buffered point onto the frame's device context. A
		' Right_Renamed value of 0 marks the start of a stroke: the pen moves there and a single
		' pixel is drawn. A value of 1 continues the stroke with a line from the previous point.
		If iFreeHandMouseDrawing > 0 Then
			iPen = VBTools.CreatePen(VBTools.PS_SOLID, 3, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red))
			iOldPen = VBTools.SelectObject(e.dc, iPen)
			Do While iDrawing < iFreeHandMouseDrawing
                If FreeHandMouseDrawing(iDrawing).Right_Renamed = 0 Then
                    VBTools.MoveToEx(e.dc, FreeHandMouseDrawing(iDrawing).Left_Renamed, FreeHandMouseDrawing(iDrawing).Top, oldPos)
                    VBTools.SetPixel(e.dc, FreeHandMouseDrawing(iDrawing).Left_Renamed, FreeHandMouseDrawing(iDrawing).Top, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red))
                Else
                    VBTools.LineTo(e.dc, FreeHandMouseDrawing(iDrawing).Left_Renamed, FreeHandMouseDrawing(iDrawing).Top)
                End If
                iDrawing = iDrawing + 1
            Loop 
			' The previous pen is selected back in before the created pen is deleted, because a
			' GDI object cannot be freed while it is still selected into a DC.
			VBTools.SelectObject(e.dc, iOldPen)
			VBTools.DeleteObject(iPen)
		End If
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnLog(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnLogEvent) Handles AxVideoGrabberNET1.OnLog
        Call AddLog("[VIDGRAB] [" & e.severity & "] " & e.infoMsg)
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnMouseDown(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnMouseDownEvent) Handles AxVideoGrabberNET1.OnMouseDown
		' A videoWindow value of -1 is ignored. A press starts a new stroke by storing a point
		' marked 0 and enables recording of mouse moves.
		If e.videoWindow <> -1 Then
			If cfgFreeHandEnabled Then
				' Once FreeHandMouseMax points are stored, new points are dropped. Drawing still
				' becomes enabled, but nothing more is added to the buffer.
				If iFreeHandMouseDrawing < FreeHandMouseMax Then
					FreeHandMouseDrawing(iFreeHandMouseDrawing).Left_Renamed = e.x
					FreeHandMouseDrawing(iFreeHandMouseDrawing).Top = e.y
					FreeHandMouseDrawing(iFreeHandMouseDrawing).Right_Renamed = 0
					iFreeHandMouseDrawing = iFreeHandMouseDrawing + 1
				End If
				FreeHandMouseDrawingEnabled = True
			End If
		End If
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnMouseMove(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnMouseMoveEvent) Handles AxVideoGrabberNET1.OnMouseMove
		If e.videoWindow <> -1 Then
			' Moves are only recorded between a press and OnMouseUp, and each one is stored as a
			' continuation point marked 1.
			If FreeHandMouseDrawingEnabled Then
				If iFreeHandMouseDrawing < FreeHandMouseMax Then
					FreeHandMouseDrawing(iFreeHandMouseDrawing).Left_Renamed = e.x
					FreeHandMouseDrawing(iFreeHandMouseDrawing).Top = e.y
					FreeHandMouseDrawing(iFreeHandMouseDrawing).Right_Renamed = 1
					iFreeHandMouseDrawing = iFreeHandMouseDrawing + 1
				End If
			End If
		End If
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnMouseUp(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnMouseUpEvent) Handles AxVideoGrabberNET1.OnMouseUp
		' A release of button 1 while showing the camera or a video triggers the same photo
		' capture as the photo button. Every release ends the current stroke.
		If IsState(VideoGrabberState, VideoGrabberState_ShowCamera, VideoGrabberState_ShowVideo) And (e.button = 1) Then
			btnRecordPhoto_Click(Nothing, Nothing)
		End If
		
		FreeHandMouseDrawingEnabled = False
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnPlayerOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnPlayerOpened
		tbrMediaPlayer.Minimum = 0
		' Both the tick spacing and the large step are a tenth of the frame count, so 4500 frames
		' gives 450. Minimum is set before Maximum so that the range is valid when the maximum is
		' applied.
		tbrMediaPlayer.TickFrequency = System.Math.Round(AxVideoGrabberNET1.PlayerFrameCount / 10)
		tbrMediaPlayer.Maximum = AxVideoGrabberNET1.PlayerFrameCount
		tbrMediaPlayer.LargeChange = System.Math.Round(AxVideoGrabberNET1.PlayerFrameCount / 10)
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnPreviewStarted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnPreviewStarted
		
		AddLog("[VIDGRAB] video size: " & Str(AxVideoGrabberNET1.VideoWidth) & " x" & Str(AxVideoGrabberNET1.VideoHeight) & " - display size: " & Str(AxVideoGrabberNET1.Display_VideoWidth) & " x" & Str(AxVideoGrabberNET1.Display_VideoHeight) & " - current frame rate: " & VB6.Format(AxVideoGrabberNET1.CurrentFrameRate, "0.00") & " fps.")
		If IsVisioClipProxyOpen() Then
            ' nvsi.Version is split into its high and low 16-bit halves. A version of 65538 gives
            ' 1 and 2. Str puts a leading space before positive numbers, so the text becomes " 1.
            ' 2".
            nvsi_DriverVersion = Str(Int(nvsi.Version / 65536)) & "." & Str(nvsi.Version And 65535)
            nvsi.MicrophoneGain = 0
            Call AddLog("[VisioClip] Previewing VisioCLip Camera. Proxy version : " & nvsi_DriverVersion)
			nvsi.AutoFocusEnabled = cfgAutoFocus
			tmrAutoFocus.Enabled = cfgAutoFocus
			SetVisioClipCameraLightIntensity(cfgVisioClipCameraBrightness)
		End If
		' Once preview has started, the camera is marked as no longer busy for the grabber,
		' whether or not the proxy is open.
		cfgCameraBusyInVideoGrabber = False
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnRecordingCompleted(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnRecordingCompletedEvent) Handles AxVideoGrabberNET1.OnRecordingCompleted
		If e.success Then
			Call AddLog("[VIDGRAB] recording successfully created.")
		Else
			Call AddLog("[VIDGRAB] recording failed.")
		End If
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnRecordingStarted(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnRecordingStartedEvent) Handles AxVideoGrabberNET1.OnRecordingStarted
		Call VBTools.Sound.PlayWaveResource("glass.wav", True)
		Call AddLog("[VIDGRAB] recording to " & e.fileName & ":")
		Call AddLog("[VIDGRAB] " & Str(AxVideoGrabberNET1.RecordingWidth) & " x" & Str(AxVideoGrabberNET1.RecordingHeight))
		Call AddLog("[VIDGRAB] current frame rate: " & VB6.Format(AxVideoGrabberNET1.CurrentFrameRate, "0.0") & " fps.")
	End Sub
	
	Private Sub AxVideoGrabberNET1_OnResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnResize
		Dim newWidth As Integer
		Dim newHeight As Integer
		
		' The control's right and bottom edges are converted to twips, with margins of 30 and 60
		' twips added. Each size is then raised to at least the startup size.
		newWidth = VB6.PixelsToTwipsX(AxVideoGrabberNET1.Left + AxVideoGrabberNET1.Width) + 30
		newHeight = VB6.PixelsToTwipsY(AxVideoGrabberNET1.Top + AxVideoGrabberNET1.Height) + 60
		
		If newWidth < StartupWidth Then
			newWidth = StartupWidth
		End If
		
		If newHeight < StartupHeight Then
			newHeight = StartupHeight
		End If
		
		' The form only grows, and only when both new sizes are at least the current ones. If just
		' one dimension would grow, the form keeps its current size.
		If newWidth >= VB6.PixelsToTwipsX(Me.Width) And newHeight >= VB6.PixelsToTwipsY(Me.Height) Then
			Me.Width = VB6.TwipsToPixelsX(newWidth)
			Me.Height = VB6.TwipsToPixelsY(newHeight)
		End If
	End Sub
	
	Private Sub AxMasterVidConf_OptimizePerformanceProgress(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_OptimizePerformanceProgressEvent) Handles AxMasterVidConf.OptimizePerformanceProgress
		If OptimizationForm.Visible Then
			If e.done = True Then
				OptimizationForm.Close()
				Application.DoEvents()
				stpFileInfo.Text = "Optimization Finished !"
				Application.DoEvents()
				' When optimization runs before the main form has finished loading, completion
				' resumes that loading through FollowMainFormLoading.
				If Not (FormLoaded) Then
					Call FollowMainFormLoading()
				End If
			Else
				' The progress value is 20 per test plus 5 per step. Test 2, step 3 gives 55, and
				' the label shows "Step 3.3".
				OptimizationForm.ProgressBar1.Value = 20 * e.currentTest + 5 * e.currentStep
				OptimizationForm.lblProgress.Text = "Step " & CStr(e.currentTest + 1) & "." & CStr(e.currentStep)
				Application.DoEvents()
			End If
		End If
	End Sub
	
	Private Sub AxMasterVidConf_IncomingCall(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_IncomingCallEvent) Handles AxMasterVidConf.IncomingCall
		Dim j As Integer
		' A second call is rejected while a point-to-point call or a conference is in progress.
		' Otherwise a non-empty subject marks the call as a conference, and an empty subject marks
		' it as point-to-point. In both cases the state is rebuilt from zero.
		If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then
			AxMasterVidConf.Reject("Already in Call")
		Else
			If e.subject <> "" Then
				VidConfState = 0
                SetState(VidConfState, VidConfState_LoggedOn)
                SetState(VidConfState, VidConfState_ActiveAV)
                SetState(VidConfState, VidConfState_InConference)
				
				' The subject is a line-feed-separated list of participants. Trimming the final
				' line feed avoids an empty last entry, and ReDim Preserve fixes the list at six
				' slots: longer lists are cut off and shorter ones are padded.
				e.subject = e.subject.TrimEnd(ControlChars.Lf)
				ConferenceParticipants = Split(e.subject, vbLf)
				ReDim Preserve ConferenceParticipants(5)
				For j = 0 To UBound(ConferenceParticipants)
					If ConferenceParticipants(j) Is Nothing Then
						ConferenceParticipants(j) = ""
					End If
				Next 
				
				' A conference always uses 200 for both transmit and receive bandwidth, and this
				' overwrites the configured values.
				cfgTransmitBandwidth = 200
				cfgReceiveBandwidth = 200
				
				AxMasterVidConf.BandwidthTransmit = cfgTransmitBandwidth
				AxMasterVidConf.BandwidthReceive = cfgReceiveBandwidth
				
				' The local user's entry is removed by shifting the later entries one slot left.
				' For example, A, ME, B followed by blanks has ME at index 1 and the first blank
				' at index 3. Since 1 is less than 2, B moves to index 1 and the last slot is
				' cleared, leaving A, B and blanks.
				If Array.IndexOf(ConferenceParticipants, cfgIPN) > -1 Then
					If Array.IndexOf(ConferenceParticipants, cfgIPN) < Array.IndexOf(ConferenceParticipants, "") - 1 Then
						Array.Copy(ConferenceParticipants, Array.IndexOf(ConferenceParticipants, cfgIPN) + 1, ConferenceParticipants, Array.IndexOf(ConferenceParticipants, cfgIPN), UBound(ConferenceParticipants) - Array.IndexOf(ConferenceParticipants, cfgIPN))
						ConferenceParticipants(UBound(ConferenceParticipants)) = ""
					Else
						Array.Copy(ConferenceParticipants, Array.IndexOf(ConferenceParticipants, cfgIPN) + 1, ConferenceParticipants, Array.IndexOf(ConferenceParticipants, cfgIPN), UBound(ConferenceParticipants) - Array.IndexOf(ConferenceParticipants, cfgIPN))
					End If
				End If
				
				' After the local user is removed, the first remaining participant becomes both
				' the co-tech participant and the one shown.
				ConferenceCotechParticipant = ConferenceParticipants(0)
				CurrentlyShowedParticipant = ConferenceCotechParticipant
			Else
				VidConfState = 0
                SetState(VidConfState, VidConfState_LoggedOn)
                SetState(VidConfState, VidConfState_ActiveAV)
                SetState(VidConfState, VidConfState_InP2PCommunication)
			End If
		End If
	End Sub
	
	Private Sub AxMasterVidConf_Ready(ByVal eventSender As System.Object, ByVal eventArgs As AxVidConfWrapLib._IVidConfWrap3Events_ReadyEvent) Handles AxMasterVidConf.Ready
		Call AddLog("[VIDCONF] Event: vcM_Ready(Result = " & CStr(eventArgs.result) & ")")
		
		' The version text before the first space is parsed. Only a passing check sets
		' isVidConfVersionOK to 1.
		Dim buffer As String = AxMasterVidConf.Version
		Dim spaceIndexOf As Integer = buffer.IndexOf(" ")
		' The field VidconfOCXVersion is set only when the check passes. Version must contain a
		' space; otherwise IndexOf returns -1 and Substring throws.
		Dim ocxVersion As String = buffer.Substring(0, spaceIndexOf)
		
		' The versions are compared part by part as numbers, so 3.10 comes after 3.9.
		Dim bIsOcxVersionOk As Boolean = New Version(ocxVersion) >= New Version(cfgMinVidConfVersion)
		If bIsOcxVersionOk Then
			Call AddLog("[VIDCONF] Correct OCXVersion found: " & ocxVersion)
			isVidConfVersionOK = 1
			VidconfOCXVersion = ocxVersion
		Else
			Call AddLog("[VIDCONF] Wrong OCXVersion found: " & ocxVersion)
			' Answering Yes opens a browser on the download page for the control.
			If MsgBox("VideoAssistance requires a version greater than " & cfgMinVidConfVersion & " of the VidConference ActiveX control is not installed." & ControlChars.Cr & "" & ControlChars.Cr & "Would you like to download the proper version now ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "OCXVersion found: " & ocxVersion) = MsgBoxResult.Yes Then
				Process.Start("iexplore.exe", "https://vidconf-downloads.example/Bin/VidConference.3.10.0.0.exe")
			End If
		End If
	End Sub
	
	Private Sub AxMasterVidConf_LoggedOn(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxMasterVidConf.LoggedOn
		' Plain assignment here clears any other flags, so after logon only the logged-on state
		' remains until ActiveAV is added below.
		VidConfState = VidConfState_LoggedOn
		
		Call AddLog("[VIDCONF] Connexion réussie au serveur " & cfgCommunicationServer & " avec le compte " & AxMasterVidConf.LocalDisplayName)
		' The cfgIsTechliner flag is only changed when the display name has a colon at index 3. It
		' is set to 1 for a "TEC" prefix and to 0 for any other prefix, and otherwise keeps its
		' earlier value.
		If AxMasterVidConf.LocalDisplayName.IndexOf(":") = 3 Then
			
			If AxMasterVidConf.LocalDisplayName.Substring(0, 3) = "TEC" Then
				cfgIsTechliner = 1
			Else
				cfgIsTechliner = 0
			End If
		End If
		
		
		' The flag chooses the largest receive frame size for the master control and all four
		' slave controls: 640x480 when set, 352x288 otherwise.
		If (cfgIsTechliner = 1) Then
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
		
		' cfgIPN later lets IncomingCall drop the local user from conference lists, and it is
		' shown in logon failure messages.
		cfgIPN = AxMasterVidConf.CurrentUserId
		
		btnConfigAssistance.Visible = True
		
		AxMasterVidConf.MicLevel = cfgVolumeRecord
		AxMasterVidConf.Volume = cfgVolumePlay
		AxMasterVidConf.Brightness = 50
		AxMasterVidConf.Smoothness = 51
		
		AxSlaveVidConf1.Smoothness = 51
		AxSlaveVidConf2.Smoothness = 51
		AxSlaveVidConf3.Smoothness = 51
		AxSlaveVidConf4.Smoothness = 51
		
		' The video device is chosen before ActivateAV so that audio and video start on the
		' configured camera.
		If isCameraPresent() Then
			SetVidConfVideoDevice(comboVideo.Items.Item(cfgVideoDevice))
		End If
		
		AxMasterVidConf.ActivateAV()
         
		SetState(VidConfState, VidConfState_ActiveAV)
		
		btnUseCamera.Text = RMStrings.GetString("btnShowPreview_Hide")
		
		TabMode.SelectedTab = TabModeAssistance
		
		stpFileInfo.Text = ""
		
		InitParticipantList()
		UpdateVidconfVideoPosition()
		UpdateControlsState()
		
		HideConnectingPicture()
		frmMain.DefInstance.Focus()
		
		tmrConferenceAvailable.Enabled = True
		
	End Sub
	
	Private Sub AxMasterVidConf_Accepted(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_AcceptedEvent) Handles AxMasterVidConf.Accepted
		' Outside a conference, an accepted call is marked as point-to-point. Inside one, the
		' remote user id is kept as the conference name.
		If Not (IsState(VidConfState, VidConfState_InConference)) Then
			SetState(VidConfState, VidConfState_InP2PCommunication)
		Else
			ConferenceName = AxMasterVidConf.RemoteUserId
		End If
		
		' Local camera preview is stopped before the conference control activates audio and video.
		If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
			AxVideoGrabberNET1.StopPreview()
		End If
		
		SetAudioDevice(AxVideoGrabberNET1.AudioDeviceName)
		
		AxMasterVidConf.ActivateAV()
		AxMasterVidConf.Volume = cfgVolumePlay
		AxMasterVidConf.MicLevel = cfgVolumeRecord
		btnUseCamera.Text = RMStrings.GetString("btnShowPreview_Hide")
		
		AxMasterVidConf.MuteOutgoingVideo = False
		
		' Only when cfgIsTechliner is set does the call use the configured bandwidths; otherwise
		' 527 is used. cfgRemoteTransmitBandwidth copies the configured receive value in both
		' cases.
		If cfgIsTechliner = 1 Then
			AxMasterVidConf.BandwidthTransmit = cfgTransmitBandwidth
			AxMasterVidConf.BandwidthReceive = cfgReceiveBandwidth
		Else
			AxMasterVidConf.BandwidthTransmit = 527
			AxMasterVidConf.BandwidthReceive = 527
		End If
		cfgRemoteTransmitBandwidth = cfgReceiveBandwidth
		
		' Auto-accept stays off during the call. The LoggedOff handler turns it back on.
		AxMasterVidConf.AutoAccept = False
		
		' Only the side that dialed out creates the data channel. DialingOut is cleared at the end
		' of this handler, after this check has read it.
		If IsState(VidConfState, VidConfState_DialingOut) Then
			AxMasterVidConf.CreateDataChannel(cfgDataChannelID, 1)
		End If
		
		' GetDcInterface2 fills dcIF2 so that the data-channel interface can be used later.
		AxMasterVidConf.GetDcInterface2(dcIF2)
		
		System.Windows.Forms.Application.DoEvents()
		
		If TabMode.SelectedTab Is TabModeLocal Then
			TabMode.SelectedTab = TabModeAssistance
		End If
		
		UpdateAudioTrackbars()
		UpdateVidconfVideoPosition()
		UpdateControlsState()
		
		tmrChrono.Enabled = True
		tmrAudio.Enabled = True
		
		Call AddLog("[VIDCONF] Appel reçu de l'utilisateur " & AxMasterVidConf.RemoteDisplayName)
		
		' Setting TopMost on and then off brings the window to the front without keeping it above
		' other windows.
		Me.TopMost = True
		Me.TopMost = False
		
		HideConnectingPicture()
		
		' GetMaxRxFrameSize writes the negotiated limit into VideoWidth and VideoHeight, which are
		' logged below.
		AxMasterVidConf.GetMaxRxFrameSize(VideoWidth, VideoHeight)
		Call AddLog("[VIDCONF] Max Resolution " & CStr(VideoWidth) & "x" & CStr(VideoHeight))
		
		UnSetState(VidConfState, VidConfState_DialingOut)
		
	End Sub
	
	Private Sub AxMasterVidConf_LogonFailed(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_LogonFailedEvent) Handles AxMasterVidConf.LogonFailed
		' The session is logged off and the form is returned to the local tab before the error
		' message is shown. Codes 11 and 12 then open the settings dialog on the user-id or
		' password field by passing that field's name as the sender.
		AxMasterVidConf.Logoff()
		HideConnectingPicture()
		VidConfState = 0
		TabMode.SelectedTab = TabModeLocal
		UpdateControlsState()
		
		Select Case e.errorCode
			Case 1
				MsgBox(RMStrings.GetString("msgStConnexionFailed_NetworkDisconnection") & vbCrLf & cfgIPN, MsgBoxStyle.Exclamation, RMStrings.GetString("msgStConnexionFailed_Title"))
				Call AddLog("[VIDCONF] Connexion au serveur perdue car logon avec meme identifiant")
			Case 11
				MsgBox(RMStrings.GetString("msgStConnexionFailed_WrongUserID") & vbCrLf & cfgIPN, MsgBoxStyle.Exclamation, RMStrings.GetString("msgStConnexionFailed_Title"))
				Call btnConfig_Click("cfgIPN", Nothing)
			Case 12
				MsgBox(RMStrings.GetString("msgStConnexionFailed_WrongPassword") & vbCrLf & cfgIPN, MsgBoxStyle.Exclamation, RMStrings.GetString("msgStConnexionFailed_Title"))
				Call btnConfig_Click("cfgPassword", Nothing)
			Case 8
				MsgBox(RMStrings.GetString("msgStConnexionFailed_NetworkProblem"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Exclamation, RMStrings.GetString("msgStConnexionFailed_Title"))
				Call AddLog("[VIDCONF] Connexion au serveur impossible pour raison technique.")
				AxMasterVidConf.Logoff()
			Case 27
				MsgBox(RMStrings.GetString("msgStConnexionFailed_AlreadyLoggedIn"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Exclamation, RMStrings.GetString("msgStConnexionFailed_Title"))
				Call AddLog("[VIDCONF] Connexion fantome. Réssayer plus tard.")
			Case Else
				' For codes not listed, the raw error code is shown as the message.
				MsgBox(e.errorCode, MsgBoxStyle.Exclamation, RMStrings.GetString("msgStConnexionFailed_Title"))
		End Select
	End Sub
	
	Private Sub AxMasterVidConf_LoggedOff(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxMasterVidConf.LoggedOff
		' The state is always reset and Logoff is called. The tab, picture and control updates are
		' skipped while the form is closing, and auto-accept is turned back on only when it is not
		' closing.
		VidConfState = 0
		AxMasterVidConf.Logoff()
		If Not (FormClosing) Then
			TabMode.SelectedTab = TabModeLocal
			HideConnectingPicture()
			UpdateControlsState()
			
			AxMasterVidConf.AutoAccept = True
		End If
	End Sub
End Class
