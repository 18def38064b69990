' Picks the capture device for the VisioClip camera, lays out the master and slave video controls,
' and sets the assistance-tab controls from the conference state. RefreshVideoDevices turns
' nvsi.SILState into a status code, logs it, may run the driver installer, then scans comboVideo
' for the proxy entry to choose cfgVideoDevice. UpdateVidconfVideoPosition picks RemoteVideo from
' the slave controls, may swap it with LocalVideo, and then calls BigLocal or BigRemote. Those two
' resize whatever LocalVideo and RemoteVideo currently reference, so those fields must be set
' first. UpdateControlsState refreshes the status text and then the controls of the selected tab.
' The assistance path leans on UpdatelblRemoteID and SetBtnAddUserState, all driven by
' VidConfState and the cfg fields.
Imports VidConfWrapLib.CVidConfWrap
Imports SHAREDINTERFACELib
Imports Microsoft.Win32
Imports System.Math
Imports SmartCardLib.ClsSmartCard
Imports System.DirectoryServices
Imports System.Net.Dns
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Propriétés publiques"


#End Region

#Region "Interface"
    Public Sub RefreshVideoDevices()
        Dim vid As String, vid_index_found As Integer
        If Not nvsi Is Nothing Then
            Try
                ' Any exception while reading the state becomes -5, the same code used when nvsi
                ' is Nothing. Both fall into the "camera not plugged" branch below.
                nvsi_status = nvsi.SILState
            Catch
                nvsi_status = -5
            End Try
        Else
            nvsi_status = -5
        End If
        Select Case nvsi_status
            Case -3
                AddLog("[VisioClip] [Error] Driver not installed !")
                Try
                    AddLog("[VisioClip] Trying to install Driver...")
                    ' The installer runs with the argument "driver", and the call blocks until it
                    ' exits. Any exception from starting or waiting is swallowed. The Select
                    ' branch is already chosen, so a status re-read after exit code 0 only matters
                    ' to later code and calls. The two flags below are still set as for a missing
                    ' driver.
                    Dim p As Process = Process.Start(Application.StartupPath & "\VisioClip Drivers\installer.exe", "driver")
                    p.WaitForExit()
                    Dim ExitCode As Integer = p.ExitCode
                    p.Dispose()
                    If ExitCode = 0 Then
                        Try
                            nvsi_status = nvsi.SILState
                        Catch
                            nvsi_status = -5
                        End Try
                    End If
                Catch ex As Exception
                End Try
                cfgVisioClipDriverInstalled = False
                cfgVisioClipCameraProxyDeviceNumber = -1
            ' Covers both -2 and -5, so a missing or failing nvsi is logged as an unplugged
            ' camera.
            Case -2, -5
                cfgVisioClipCameraDevicePlugged = False
                AddLog("[VisioClip] [Warning] VisioClip camera not plugged !")
            Case -1
                cfgVisioClipCameraProxyDeviceNumber = -1
                AddLog("[VisioClip] [Error] Proxy not installed !")
            Case Else
                ' The high 16 bits give the major part and the low 16 bits the minor part. For
                ' 131075 (&H20003): Int(131075 / 65536) = 2 and 131075 And &HFFFF = 3. Str puts a
                ' leading space before non-negative numbers, so the text is " 2. 3".
                nvsi_APIVersion = Str(Int((nvsi_status / &H10000))) & "." & Str(nvsi_status And &HFFFF)
                cfgVisioClipCameraDevicePlugged = True
                AddLog("[VisioClip] VisioCLip Camera detected. Driver version is : " & nvsi_APIVersion)
        End Select
        ' Every combo entry is logged and checked with a case-insensitive "VISIOCLIP PROXY" match.
        ' A later match overwrites an earlier one, so the last proxy entry wins. Its combo index
        ' becomes the device number. If nothing matches, the proxy number keeps its earlier value;
        ' only the -3 and -1 branches reset it to -1.
        For vid_index_found = 0 To comboVideo.Items.Count - 1
            vid = comboVideo.Items.Item(vid_index_found)
            AddLog("[VIDGRAB] Video device found : " & vid)
            If vid.ToUpper.IndexOf("VISIOCLIP PROXY") > -1 Then
                cfgVisioClipCameraProxyDeviceNumber = vid_index_found
                AddLog("[VisioClip] VisioCLip Proxy detected as device #" & cfgVisioClipCameraProxyDeviceNumber)
            End If
        Next
        If cfgVisioClipCameraProxyDeviceNumber = -1 Then
          AddLog("[VisioClip] [ERROR] VisioCLip Proxy not detected.")
        End If

        ' A plugged camera with a known proxy makes the proxy the capture device. Otherwise, with
        ' exactly two devices, the entry that is not at index 0 when the proxy is at 0 is chosen.
        ' For example, ["VisioClip Proxy", "USB Cam"] gives device 1, while proxy index 1 or -1
        ' gives 0. In any other case cfgVideoDevice keeps its value.
        If cfgVisioClipCameraDevicePlugged And cfgVisioClipCameraProxyDeviceNumber > -1 Then
          cfgVideoDevice = cfgVisioClipCameraProxyDeviceNumber
          AddLog("[VisioClip] VisioCLip Camera detected and initialized. API version : " & nvsi_APIVersion)
        ElseIf comboVideo.Items.Count = 2 Then
          If cfgVisioClipCameraProxyDeviceNumber = 0 Then
            cfgVideoDevice = 1
          Else
            cfgVideoDevice = 0
          End If
        End If
    End Sub

    Public Sub UpdateVidconfVideoPosition()
        ' LocalVideo is reset to the master on each call, which undoes the swap from the previous
        ' call before RemoteVideo is chosen.
        LocalVideo = AxMasterVidConf

        ' If no slave's RemoteUserId matches, RemoteVideo keeps the control it referenced after
        ' the previous call, unless that call swapped and left it on the master.
        If AxSlaveVidConf1.RemoteUserId = CurrentlyShowedParticipant Then
            RemoteVideo = AxSlaveVidConf1
        ElseIf AxSlaveVidConf2.RemoteUserId = CurrentlyShowedParticipant Then
            RemoteVideo = AxSlaveVidConf2
        ElseIf AxSlaveVidConf3.RemoteUserId = CurrentlyShowedParticipant Then
            RemoteVideo = AxSlaveVidConf3
        ElseIf AxSlaveVidConf4.RemoteUserId = CurrentlyShowedParticipant Then
            RemoteVideo = AxSlaveVidConf4
        ElseIf RemoteVideo Is LocalVideo Then
            RemoteVideo = AxSlaveVidConf1
        End If

        ' Only a slave that has a remote user is shown; an empty RemoteUserId leaves its
        ' visibility as it was.
        If RemoteVideo.RemoteUserId <> "" Then RemoteVideo.Show()

        ' Cache les autres participants
        If RemoteVideo IsNot AxSlaveVidConf1 Then AxSlaveVidConf1.Hide()
        If RemoteVideo IsNot AxSlaveVidConf2 Then AxSlaveVidConf2.Hide()
        If RemoteVideo IsNot AxSlaveVidConf3 Then AxSlaveVidConf3.Hide()
        If RemoteVideo IsNot AxSlaveVidConf4 Then AxSlaveVidConf4.Hide()

        ' Permutte le statut big/small de RemoteVideo et LocalVideo
        If VideoDisplayPermutation = True Then
            ' The swap comes after the show/hide steps, so the slaves' visibility is decided
            ' before the roles change. After a swap RemoteVideo is the master, which the next call
            ' handles through the RemoteVideo Is LocalVideo branch.
            Dim TempVideo As AxVidConfWrapLib.AxVidConfWrap3
            TempVideo = LocalVideo
            LocalVideo = RemoteVideo
            RemoteVideo = TempVideo
        End If

        ' During a conference or a P2P call, a technician (cfgIsTechliner not 0) gets the large
        ' remote view and others get the large local view. When permutation is on, the two
        ' references were swapped just above, so the opposite control ends up large.
        If IsState(VidConfState, VidConfState_InConference, VidConfState_InP2PCommunication) Then
            If cfgIsTechliner = 0 Then
                BigLocal()
            Else
                BigRemote()
            End If
        Else
            ' Outside a call every slave is hidden, including one that may have been shown just
            ' above, and LocalVideo takes the large area.
            AxSlaveVidConf1.Hide()
            AxSlaveVidConf2.Hide()
            AxSlaveVidConf3.Hide()
            AxSlaveVidConf4.Hide()
            BigLocal()
        End If
    End Sub

    ''' <summary>
    ''' Puts LocalVideo in the large area at (327, 113), sized InterfaceWidth by InterfaceHeight,
    ''' and RemoteVideo in the 224 by 168 thumbnail at (16, 400).
    ''' </summary>
    Public Sub BigLocal()
        LocalVideo.Top = 113
        LocalVideo.Left = 327
        LocalVideo.Width = InterfaceWidth
        LocalVideo.Height = InterfaceHeight

        RemoteVideo.Top = 400
        RemoteVideo.Left = 16
        RemoteVideo.Width = 224
        RemoteVideo.Height = 168

    End Sub

    ''' <summary>
    ''' Mirror of BigLocal. It also sets the quality slider and its percent label from the
    ''' Smoothness of the control that is now RemoteVideo.
    ''' </summary>
    Public Sub BigRemote()
        RemoteVideo.Top = 113
        RemoteVideo.Left = 327
        RemoteVideo.Width = InterfaceWidth
        RemoteVideo.Height = InterfaceHeight

        tbrQuality.Value = RemoteVideo.Smoothness
        lblQualityValue.Text = tbrQuality.Value & "%"

        LocalVideo.Top = 400
        LocalVideo.Left = 16
        LocalVideo.Width = 224
        LocalVideo.Height = 168
    End Sub

    Public Sub UpdateControlsState()
        ' The status message and tooltips are refreshed before the tab-specific controls, on
        ' either tab.
        UpdateStatusMessageAndToolTips()

        If TabMode.SelectedTab Is TabModeLocal Then
            UpdateControlsTabModeLocal()
        Else
            UpdateControlsTabModeAssistance()
        End If
    End Sub

    Private Sub UpdateControlsTabModeAssistance()

        ' Shown only in a P2P call when neither side is sharing, the user is not a technician, and
        ' desktop sharing is available. VB And does not short-circuit, so every IsState call runs.
        btnShareDesktop.Visible = IsState(VidConfState, VidConfState_InP2PCommunication) And Not cfgRemoteIsSharing And Not IsState(VidConfState, VidConfState_DeskSharing) And (cfgIsTechliner = 0) And cfgDesktopSharingAvailable
        ' A logged-on technician sees the dial button only for a non-empty call id without "...".
        ' During any call it is shown for hanging up; its image is switched at the end of this
        ' method.
        btnDial.Visible = ((cfgIsTechliner = 1) And IsState(VidConfState, VidConfState_LoggedOn) And comboCallId.Text.IndexOf("...") = -1 And comboCallId.Text <> "") Or (IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference))
        comboCallId.Visible = (cfgIsTechliner = 1) And IsState(VidConfState, VidConfState_LoggedOn)
        btnUseCamera.Visible = Not IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) And IsState(VidConfState, VidConfState_LoggedOn) And isCameraPresent()
        btnBrightnessRemote.Visible = IsState(VidConfState, VidConfState_InP2PCommunication) Or (isCameraPresent() And IsState(VidConfState, VidConfState_ActiveAV))
        tbrBrigthnessRemote.Visible = btnBrightnessRemote.Visible

        ' Set audio volume control buttons visibility depending on whether they are used or not for which version (driven by CURRENT conf state)

        btnSpeaker.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        btnMicrophone.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        tbrMicrophone.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        tbrSpeaker.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)

        btnVideoPermutation.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)

        UpdatelblRemoteID()

        If Not IsState(VidConfState, VidConfState_InConference) Then
            ' btnAddUser1 and btnAddUser3 both follow comboCallId2. Each later button follows the
            ' combo before it.
            btnAddUser1.Visible = (comboCallId2.Visible And (cfgIsTechliner = 1))
            btnAddUser2.Visible = IsState(VidConfState, VidConfState_LoggedOn) And cfgConferenceAvailable And (cfgIsTechliner = 1) And Not IsState(VidConfState, VidConfState_InP2PCommunication)
            btnAddUser3.Visible = (comboCallId2.Visible And (cfgIsTechliner = 1))
            btnAddUser4.Visible = (comboCallId3.Visible And (cfgIsTechliner = 1))
            btnAddUser5.Visible = (comboCallId4.Visible And (cfgIsTechliner = 1))
            ' The per-participant dial buttons are used only in a conference, so they are hidden
            ' here.
            btnDialUser1.Visible = False
            btnDialUser2.Visible = False
            btnDialUser3.Visible = False
            btnDialUser4.Visible = False
            btnDialUser5.Visible = False

            ' Cache les comboCallId2/3/4/5 si pas en mode conf
            If IsState(VidConfState, VidConfState_InP2PCommunication) Then
                ' In a P2P call the extra call-id combos are hidden before the add/delete chain
                ' below, so that chain sees them as hidden.
                comboCallId2.Visible = False
                comboCallId3.Visible = False
                comboCallId4.Visible = False
                comboCallId5.Visible = False
            End If

            ' Update juste le btnAddUserX adéquate
            If comboCallId.Visible Then
                ' Each slot's button shows "add" when the next combo is hidden and "delete" when
                ' it is shown. For example, comboCallId and comboCallId2 visible with comboCallId3
                ' hidden gives btnAddUser2 = delete and btnAddUser3 = add. Only image and tooltip
                ' change here; visibility was set above.
                If Not comboCallId2.Visible Then
                    SetBtnAddUserState(btnAddUser2, 1)
                    SetBtnAddUserState(btnAddUser1, 2)
                Else
                    SetBtnAddUserState(btnAddUser2, 2)
                End If
            End If

            If comboCallId2.Visible Then
                If Not comboCallId3.Visible Then
                    SetBtnAddUserState(btnAddUser3, 1)
                Else
                    SetBtnAddUserState(btnAddUser3, 2)
                End If
            End If

            If comboCallId3.Visible Then
                If Not comboCallId4.Visible Then
                    SetBtnAddUserState(btnAddUser4, 1)
                Else
                    SetBtnAddUserState(btnAddUser4, 2)
                End If
            End If

            If comboCallId4.Visible Then
                If Not comboCallId5.Visible Then
                    SetBtnAddUserState(btnAddUser5, 1)
                Else
                    SetBtnAddUserState(btnAddUser5, 2)
                End If
            End If
        Else ' InConference
            ' In a conference the participant list handles these buttons instead of the chain
            ' above.
            RefreshConferenceParticipantList()
        End If

        ' Focus
        If IsState(VidConfState, VidConfState_InP2PCommunication) And (cfgIsTechliner = 1) Then
            If cfgRemoteVisioClipCameraDevicePlugged Then
                btnFocusRemote.Visible = True

                If cfgAutoFocus Then
                    btnFocusRemote.Text = "AF"
                    tbrFocusRemote.Visible = False
                    btnInfinityRemote.Visible = False

                    ' A thin gray track marks the slider as driven by autofocus, and a thick
                    ' goldenrod one marks manual focus. The same pairing is used in the local
                    ' branch.
                    tbrFocusRemote.TrackLineHeight = 1
                    tbrFocusRemote.TrackerColor = System.Drawing.Color.Gray
                Else
                    btnFocusRemote.Text = "MF"
                    tbrFocusRemote.Enabled = True
                    tbrFocusRemote.Visible = True
                    btnInfinityRemote.Visible = True

                    tbrFocusRemote.TrackLineHeight = 3
                    tbrFocusRemote.TrackerColor = System.Drawing.Color.Goldenrod
                End If
            Else
                btnFocusRemote.Visible = False
            End If
        Else
            ' Here the local VisioClip is driven directly, and the autofocus timer runs only while
            ' autofocus is on. The technician branch above changes only the controls.
            If IsVisioClipProxyOpen() Then
                ' The local proxy is open, so the focus controls are shown and the autofocus flag
                ' is pushed to nvsi.
                tbrFocusRemote.Enabled = True
                tbrFocusRemote.Visible = True
                btnInfinityRemote.Visible = True
                btnFocusRemote.Visible = True

                If Not cfgAutoFocus Then
                    btnFocusRemote.Text = "MF"
                    tbrFocusRemote.TrackLineHeight = 3
                    tbrFocusRemote.TrackerColor = System.Drawing.Color.Goldenrod
                    nvsi.AutoFocusEnabled = False
                    tmrAutoFocus.Enabled = False
                Else
                    btnFocusRemote.Text = "AF"
                    ' In autofocus the slider stays visible but disabled, unlike the technician
                    ' branch, which hides it.
                    tbrFocusRemote.Enabled = False
                    tbrFocusRemote.TrackLineHeight = 1
                    tbrFocusRemote.TrackerColor = System.Drawing.Color.Gray
                    nvsi.AutoFocusEnabled = True
                    tmrAutoFocus.Enabled = True
                End If
            Else
                tbrFocusRemote.Visible = False
                btnInfinityRemote.Visible = False
                btnFocusRemote.Visible = False
            End If
        End If

        btnRecordRemotePhoto.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        btnFullScreenRemote.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        btnExploreDirectoryRemote.Visible = True
        btnSendFileRemote.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        lblTransmitDescription.Visible = (cfgIsTechliner = 1) And IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
        tbrTransmitBandwidth.Visible = lblTransmitDescription.Visible
        lblTransmitBandwidth.Visible = lblTransmitDescription.Visible
        lblTransmitBWMin.Visible = lblTransmitDescription.Visible
        ' The bandwidth slider is set from cfgRemoteTransmitBandwidth on every refresh, even when
        ' it is hidden.
        tbrTransmitBandwidth.Value = cfgRemoteTransmitBandwidth
        tbrTransmitBandwidth.SendToBack()

        lblQualityDescription.Visible = lblTransmitDescription.Visible
        lblQualityValue.Visible = lblTransmitDescription.Visible
        tbrQuality.Visible = lblTransmitDescription.Visible
        tbrQuality.SendToBack()
        ' This needs RemoteVideo to reference a control. It reads Smoothness from whichever
        ' control the last layout call left in that role.
        tbrQuality.Value = RemoteVideo.Smoothness
        lblQualityValue.Text = tbrQuality.Value & "%"

        ' Patch accelerateur
        LastVideoHeight = VideoHeight
        LastVideoWidth = VideoWidth

        ' During dialing out, a P2P call or a conference, the dial button becomes hang-up. Its
        ' image is reloaded from the resource stream on every refresh. DoEvents lets pending
        ' window messages, such as the repaint, run before returning.
        If (IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_DialingOut, VidConfState_InConference)) Then
            ToolTip1.SetToolTip(btnDial, RMStrings.GetString("btnDial_EndCall"))
            btnDial.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_hangup.png"))
            System.Windows.Forms.Application.DoEvents()
        Else
            ToolTip1.SetToolTip(btnDial, RMStrings.GetString("frmMain.btnDial.Text"))
            btnDial.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_dial.png"))
        End If
    End Sub

    Private Sub UpdatelblRemoteID()
        ' In a conference the label shows the connected-participant count and the conference name
        ' on two lines; in P2P it shows the master control's remote display name. In any other
        ' state the text is left as it was but hidden.
        If IsState(VidConfState, VidConfState_InConference) Then
            lblRemoteID.Text = NbOfConnectedParticipants() & " " & RMStrings.GetString("frmMain.lblParticipantsID_connected") & vbNewLine & ConferenceName
        ElseIf IsState(VidConfState, VidConfState_InP2PCommunication) Then
            lblRemoteID.Text = AxMasterVidConf.RemoteDisplayName
        End If
        lblRemoteID.Visible = IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
    End Sub

    ''' <summary>
    ''' state 0 hides the button and clears its tooltip; 1 to 4 set an image and tooltip but never
    ''' change visibility. Any other value does nothing.
    ''' </summary>
    Private Sub SetBtnAddUserState(ByRef bouton As System.Windows.Forms.PictureBox, ByVal state As Integer)
        If state = 0 Then 'invisible
            bouton.Visible = False
            ToolTip1.SetToolTip(bouton, "")
        ElseIf state = 1 Then 'AddUser
            bouton.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_add_user.png"))
            ' btnAddUser2 is the button that starts a conference from P2P/logged-on mode, so its
            ' "add" tooltip differs from the others.
            If bouton Is btnAddUser2 Then
                ToolTip1.SetToolTip(bouton, RMStrings.GetString("frmMain.btnStartConference.Tooltip"))
            Else
                ToolTip1.SetToolTip(bouton, RMStrings.GetString("frmMain.btnAddUser_Add"))
            End If
        ElseIf state = 2 Then 'DeleteUser
            bouton.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_delete_medium.png"))
            ToolTip1.SetToolTip(bouton, RMStrings.GetString("frmMain.btnAddUser_Del"))
        ElseIf state = 3 Then 'SeeUser
            bouton.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_eye_grayed.png"))
            ToolTip1.SetToolTip(bouton, RMStrings.GetString("frmMain.btnAddUser_View"))
        ElseIf state = 4 Then 'VieuwCurrentUser
            bouton.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_eye.png"))
            ToolTip1.SetToolTip(bouton, RMStrings.GetString("frmMain.btnAddUser_CurrentView"))
        End If
    End Sub

#End Region

#Region " Generated by Windows Form Designer"
#End Region

End Class
