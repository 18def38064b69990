' Event handlers and timers behind frmMain's five call-target combo boxes, the conference buttons,
' the bandwidth and focus trackbars, and the video grabber's full-screen keys. Typing in a combo
' records it as comboCurrent and restarts tmrSearchUser, and the timer's tick then runs SearchUser
' on that combo, so the search waits until typing stops. The shared DoNotSearchUser flag lets a
' list selection or a placeholder reset cancel the next search. Text that contains "..." is
' treated as a placeholder hint and is never searched. Behaviour branches on VidConfState and
' VideoGrabberState flags, read and changed through IsState, SetState and UnSetState.
Imports System.DirectoryServices.DirectorySearcher

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Thin wrapper over RMStrings.GetString. Callers pass keys such as
    ''' "frmMain.comboCallId2.Text", which supplies the placeholder for combos 2 to 5.
    ''' </summary>
    Private Function GetString(ByVal Label As String) As String
        Return RMStrings.GetString(Label)
    End Function

    Private Sub tbrTransmitBandwidth_ValueChanged(ByVal sender As System.Object, ByVal value As Decimal) Handles tbrTransmitBandwidth.ValueChanged
        Return
    End Sub

    Private Sub tbrTransmitBandwidth_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbrTransmitBandwidth.MouseUp
        ' The value is applied when the mouse is released, not on every ValueChanged. It is sent
        ' to the peer as "cfgRemoteTransmitBandwidth=<value>" over cfgDataChannelID before the
        ' local settings change.
        VBTools.VidConfSendData(cfgDataChannelID, "cfgRemoteTransmitBandwidth=" & tbrTransmitBandwidth.Value)
        cfgTransmitBandwidth = tbrTransmitBandwidth.Value
        cfgReceiveBandwidth = tbrTransmitBandwidth.Value
        AxMasterVidConf.BandwidthTransmit = tbrTransmitBandwidth.Value
        AxMasterVidConf.BandwidthReceive = tbrTransmitBandwidth.Value
        cfgRemoteTransmitBandwidth = cfgTransmitBandwidth
        ' Moves keyboard focus off the trackbar, so arrow keys no longer change its value without
        ' a matching MouseUp.
        txtFake.Focus()
    End Sub

    Private Sub btnModeLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.TabMode.SelectedTab = TabModeLocal

    End Sub

    Private Sub comboCallId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId.TextChanged
        btnDial.Enabled = (comboCallId.Text.Length > 2)
    End Sub

    Private Sub btnUseCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseCamera.Click
        ' Toggles the local camera. The button caption comes from a different resource key in each
        ' branch and shows the action the next click will take.
        If IsState(VidConfState, VidConfState_ActiveAV) Then
            AxMasterVidConf.DeactivateAV()
            UnSetState(VidConfState, VidConfState_ActiveAV)
            btnUseCamera.Text = GetString("frmMain.btnStartPreview.Text")
        Else
            AxMasterVidConf.ActivateAV()
            SetState(VidConfState, VidConfState_ActiveAV)
            ' Outgoing video is unmuted on each activation, so a mute from an earlier session does
            ' not carry over.
            AxMasterVidConf.MuteOutgoingVideo = False
            btnUseCamera.Text = GetString("btnShowPreview_Hide")
        End If
        ' Runs after the state flag changes, so dependent controls see the new ActiveAV value.
        UpdateControlsState()
    End Sub

    Private Sub comboCallId_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId.TextChanged
        comboCurrent = comboCallId
        HandleComboCallTextChanged(1)
        ' VB gives And higher precedence than Or, so this reads (Techliner and logged on and real,
        ' non-placeholder text) Or already in a P2P or conference call. The And operands are not
        ' short-circuited, so every IsState call is evaluated.
        btnDial.Visible = cfgIsTechliner = 1 And _
                           IsState(VidConfState, VidConfState_LoggedOn) And _
                           (comboCallId.Text.IndexOf("...") = -1) And _
                           Not comboCallId.Text = "" _
                           Or _
                           IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference)
    End Sub

    Private Sub comboCallId2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId2.TextChanged
        comboCurrent = comboCallId2
        HandleComboCallTextChanged(2)
    End Sub

    Private Sub comboCallId3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId3.TextChanged
        comboCurrent = comboCallId3
        HandleComboCallTextChanged(3)
    End Sub

    Private Sub comboCallId4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId4.TextChanged
        comboCurrent = comboCallId4
        HandleComboCallTextChanged(4)
    End Sub

    Private Sub comboCallId5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId5.TextChanged
        comboCurrent = comboCallId5
        HandleComboCallTextChanged(5)
    End Sub


    ''' <summary>
    ''' Shared by all five combos. index is 1-based and maps to ConferenceParticipants(index - 1),
    ''' so comboCallId3 uses slot 2. comboCurrent must already point to the combo that raised the
    ''' event.
    ''' </summary>
    Private Sub HandleComboCallTextChanged(ByVal index As Integer)
        ShowCursor(-1)
        If VBTools.IsState(VidConfState, VidConfState_InConference) Then
            Try
                ' During a conference, a slot whose participant is connected cannot be edited. Its
                ' text is forced back to the stored name, which raises TextChanged again, and the
                ' second pass finds the text equal.
                If ConferenceParticipantsConnected(index - 1) And Not ConferenceParticipants(index - 1) = comboCurrent.Text Then
                    comboCurrent.Text = ConferenceParticipants(index - 1)
                End If
            Catch
            End Try
        End If
        Try
            ' A new search is scheduled only when the text differs from the slot's stored
            ' participant. Disabling and then enabling the timer restarts its interval, so each
            ' keystroke pushes the search back.
            If ConferenceParticipants(index - 1) <> comboCurrent.Text Then
                If comboCurrent.Text <> "" And comboCurrent.Text.IndexOf("...") = -1 Then
                    tmrSearchUser.Enabled = False
                    tmrSearchUser.Enabled = True
                Else
                    comboCurrent.DroppedDown = False
                End If
            End If
        Catch
            If comboCurrent.Text <> "" And comboCurrent.Text.IndexOf("...") = -1 Then
                tmrSearchUser.Enabled = False
                tmrSearchUser.Enabled = True
            Else
                comboCurrent.DroppedDown = False
            End If
        End Try
    End Sub

    Private Sub comboCallId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId.SelectedIndexChanged

        ' A selection changes the combo's Text, and TextChanged restarts tmrSearchUser. This flag
        ' makes that tick skip the search, and the tick then clears the flag, so the chosen entry
        ' is not searched again.
        DoNotSearchUser = True
        If Not SearchUserResultEmailUserIdMatch Is Nothing Then
            ' SelectedIndex is treated as a position in SearchUserResultEmailUserIdMatch, so that
            ' array has to stay aligned with the combo's Items from the last search. Only this
            ' first combo guards against Nothing.
            ConferenceParticipants(0) = SearchUserResultEmailUserIdMatch(comboCallId.SelectedIndex)
        End If

    End Sub

    Private Sub comboCallId2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId2.SelectedIndexChanged
        DoNotSearchUser = True
        ConferenceParticipants(1) = SearchUserResultEmailUserIdMatch(comboCallId2.SelectedIndex)
    End Sub

    Private Sub comboCallId3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId3.SelectedIndexChanged
        DoNotSearchUser = True
        ConferenceParticipants(2) = SearchUserResultEmailUserIdMatch(comboCallId3.SelectedIndex)
    End Sub

    Private Sub comboCallId4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId4.SelectedIndexChanged
        DoNotSearchUser = True
        ConferenceParticipants(3) = SearchUserResultEmailUserIdMatch(comboCallId4.SelectedIndex)
    End Sub

    Private Sub comboCallId5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId5.SelectedIndexChanged
        DoNotSearchUser = True
        ConferenceParticipants(4) = SearchUserResultEmailUserIdMatch(comboCallId5.SelectedIndex)
    End Sub

    Private Sub comboCallId_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId.GotFocus
        ' Clears the "..." placeholder on entry. The empty text then takes the close-dropdown
        ' branch of HandleComboCallTextChanged, so no search starts.
        If comboCallId.Text.IndexOf("...") > -1 Then
            comboCallId.Text = ""
        End If
        DoNotSearchUser = False
    End Sub
    Private Sub comboCallId_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId.LostFocus
        If comboCallId.Text = "" Then
            ' The placeholder for comboCallId is a literal, while combos 2 to 5 build theirs from
            ' a resource string plus "...". Both kinds contain "..." and are therefore skipped by
            ' search.
            comboCallId.Text = "Type cotech name..."
            DoNotSearchUser = True
        End If
    End Sub
    Private Sub comboCallId2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId2.GotFocus
        If comboCallId2.Text.IndexOf("...") > -1 Then
            comboCallId2.Text = ""
        End If
        DoNotSearchUser = False
    End Sub
    Private Sub comboCallId2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId2.LostFocus
        If comboCallId2.Text = "" Then
            comboCallId2.Text = GetString("frmMain.comboCallId2.Text") & "..."
            DoNotSearchUser = True
        End If
    End Sub
    Private Sub comboCallId3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId3.GotFocus
        If comboCallId3.Text.IndexOf("...") > -1 Then
            comboCallId3.Text = ""
        End If
        DoNotSearchUser = False
    End Sub
    Private Sub comboCallId3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId3.LostFocus
        If comboCallId3.Text = "" Then
            comboCallId3.Text = GetString("frmMain.comboCallId2.Text") & "..."
            DoNotSearchUser = True
        End If
    End Sub
    Private Sub comboCallId4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId4.GotFocus
        If comboCallId4.Text.IndexOf("...") > -1 Then
            comboCallId4.Text = ""
        End If
        DoNotSearchUser = False
    End Sub
    Private Sub comboCallId4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId4.LostFocus
        If comboCallId4.Text = "" Then
            comboCallId4.Text = GetString("frmMain.comboCallId2.Text") & "..."
            DoNotSearchUser = True
        End If
    End Sub
    Private Sub comboCallId5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId5.GotFocus
        If comboCallId5.Text.IndexOf("...") > -1 Then
            comboCallId5.Text = ""
        End If
        DoNotSearchUser = False
    End Sub
    Private Sub comboCallId5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId5.LostFocus
        If comboCallId5.Text = "" Then
            comboCallId5.Text = GetString("frmMain.comboCallId2.Text") & "..."
            DoNotSearchUser = True
        End If
    End Sub

    Private Sub btnDialUser1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDialUser1.Click
        ' Each dial button adds the participant stored in its fixed slot, 0 to 4, to the
        ' conference in progress.
        AddUserInRunningConference(ConferenceParticipants(0))
    End Sub
    Private Sub btnDialUser2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDialUser2.Click
        AddUserInRunningConference(ConferenceParticipants(1))
    End Sub
    Private Sub btnDialUser3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDialUser3.Click
        AddUserInRunningConference(ConferenceParticipants(2))
    End Sub
    Private Sub btnDialUser4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDialUser4.Click
        AddUserInRunningConference(ConferenceParticipants(3))
    End Sub
    Private Sub btnDialUser5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDialUser5.Click
        AddUserInRunningConference(ConferenceParticipants(4))
    End Sub

    Private Sub comboCallId_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId.DropDown
        HandleCombCallDroppedDown(comboCallId)
    End Sub
    ''' <summary>
    ''' Opening a list with text in it starts a quicker search: the interval is 200 ms, and the tick
    ''' puts it back to 500 ms.
    ''' </summary>
    Private Sub HandleCombCallDroppedDown(ByVal combo As ImageCombo)
        If Not ForcedDroppedDown And combo.Text <> "" Then
            comboCurrent = combo
            tmrSearchUser.Interval = 200
            tmrSearchUser.Enabled = True
        End If
        ' ForcedDroppedDown is cleared on every DropDown, so a single set suppresses only the next
        ' opening.
        ForcedDroppedDown = False
    End Sub
    Private Sub comboCallId2_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId2.DropDown
        HandleCombCallDroppedDown(comboCallId2)
    End Sub

    Private Sub comboCallId3_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId3.DropDown
        HandleCombCallDroppedDown(comboCallId3)
    End Sub

    Private Sub comboCallId4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId4.DropDown
        HandleCombCallDroppedDown(comboCallId4)
    End Sub

    Private Sub comboCallId5_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCallId5.DropDown
        HandleCombCallDroppedDown(comboCallId5)
    End Sub

    Private Sub tbrFocusRemote_ValueChanged(ByVal sender As System.Object, ByVal value As Decimal) Handles tbrFocusRemote.ValueChanged
        ' The raw trackbar value is shown alongside a rough distance label.
        lblFocusLevel.Text = value

        ' The bounds are strict, so each label covers a half-open range. For example, 999 gives
        ' "Inf.", 1000 gives "10 m", 4500 gives "3 m", and anything from 40000 up gives "< 8cm".
        If value < 1000 Then
            lblFocusDistance.Text = "Inf."
        ElseIf value < 2000 Then
            lblFocusDistance.Text = "10 m"
        ElseIf value < 3000 Then
            lblFocusDistance.Text = "5 m"
        ElseIf value < 5000 Then
            lblFocusDistance.Text = "3 m"
        ElseIf value < 10000 Then
            lblFocusDistance.Text = "1 m"
        ElseIf value < 20000 Then
            lblFocusDistance.Text = "50 cm"
        ElseIf value < 40000 Then
            lblFocusDistance.Text = "20 cm"
        Else
            lblFocusDistance.Text = "< 8cm"
        End If
    End Sub


    Private Sub btnVideoPermutation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVideoPermutation.Click
        ' Flips which video goes in which position. UpdateVidconfVideoPosition reads the flag to
        ' lay out the video again.
        VideoDisplayPermutation = Not VideoDisplayPermutation
        UpdateVidconfVideoPosition()
    End Sub

    Private Sub btnVideoPermutation_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnVideoPermutation.MouseUp
        ' MouseDown and MouseUp swap between the pressed and normal images. Each swap loads a new
        ' Image from the resource stream.
        btnVideoPermutation.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_doublearrow.png"))
    End Sub

    Private Sub btnVideoPermutation_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnVideoPermutation.MouseDown
        btnVideoPermutation.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_doublearrow_pressed.png"))
    End Sub

    Private Sub btnAddUser1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser1.Click
        btnAddUserClick(1, comboCallId, btnDialUser1, btnAddUser1)
    End Sub

    Private Sub btnAddUser2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser2.Click
        btnAddUserClick(2, comboCallId2, btnDialUser2, btnAddUser2)
    End Sub

    Private Sub btnAddUser3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser3.Click
        btnAddUserClick(3, comboCallId3, btnDialUser3, btnAddUser3)
    End Sub

    Private Sub btnAddUser4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser4.Click
        btnAddUserClick(4, comboCallId4, btnDialUser4, btnAddUser4)
    End Sub

    Private Sub btnAddUser5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser5.Click
        btnAddUserClick(5, comboCallId5, btnDialUser5, btnAddUser5)
    End Sub

    ''' <summary>
    ''' index is 1-based and matches comboCall, btnDialUser and btnAddUser, so button 3 passes slot
    ''' 2 and comboCallId3.
    ''' </summary>
    Private Sub btnAddUserClick(ByVal index As Integer, ByRef comboCall As ImageCombo, ByRef btnDialUser As PictureBox, ByRef btnAddUser As PictureBox)
        If IsState(VidConfState, VidConfState_InConference) Then

            ' Array.IndexOf returns the first empty slot, or -1 if there is none. With
            ' participants {"a","b","","",""}, button 3 (slot 2) opens a new entry row, while
            ' button 1 selects "a" as the shown participant.
            If index - 1 = Array.IndexOf(ConferenceParticipants, "") Then
                comboCall.Visible = True
                comboCall.Text = ""
                UpdateControlsTabModeAssistance()
                btnAddUser.Visible = False
                btnDialUser.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_dial.png"))
                btnDialUser.Visible = True
            Else
                CurrentlyShowedParticipant = ConferenceParticipants(index - 1)
                UpdateVidconfVideoPosition()
                RefreshConferenceParticipantList()
                txtFake.Focus()
            End If
        Else
            ' Outside a conference, combos 2 to 5 form a compact list. Removing one moves the
            ' texts of the later combos up by one and hides the last visible combo, so the visible
            ' combos stay contiguous.
            If comboCall.Visible Then
                If comboCall Is comboCallId2 Then
                    ' Worked case: with combos 2, 3 and 4 visible, removing 2 hides 4, and texts 3
                    ' and 4 move into 2 and 3. Each Text change can raise TextChanged, which
                    ' retargets comboCurrent.
                    If comboCallId5.Visible Then
                        comboCallId5.Visible = False
                        comboCallId2.Text = comboCallId3.Text
                        comboCallId3.Text = comboCallId4.Text
                        comboCallId4.Text = comboCallId5.Text
                    ElseIf comboCallId4.Visible Then
                        comboCallId4.Visible = False
                        comboCallId2.Text = comboCallId3.Text
                        comboCallId3.Text = comboCallId4.Text
                    ElseIf comboCallId3.Visible Then
                        comboCallId3.Visible = False
                        comboCallId2.Text = comboCallId3.Text
                    ElseIf comboCallId2.Visible Then
                        comboCallId2.Visible = False
                        ' Hiding the last extra combo leaves only comboCallId, so the
                        ' conference-building state is cleared.
                        UnSetState(VidConfState, VidConfState_CreatingConference)
                    End If
                End If

                If comboCall Is comboCallId3 Then
                    If comboCallId5.Visible Then
                        comboCallId5.Visible = False
                        comboCallId3.Text = comboCallId4.Text
                        comboCallId4.Text = comboCallId5.Text
                    ElseIf comboCallId4.Visible Then
                        comboCallId4.Visible = False
                        comboCallId3.Text = comboCallId4.Text
                    ElseIf comboCallId3.Visible Then
                        comboCallId3.Visible = False
                    End If
                End If

                If comboCall Is comboCallId4 Then
                    If comboCallId5.Visible Then
                        comboCallId5.Visible = False
                        comboCallId4.Text = comboCallId5.Text
                    ElseIf comboCallId4.Visible Then
                        comboCallId4.Visible = False
                    End If
                End If

                ' For comboCallId, index 1, none of these branches match, so only the placeholder
                ' reset and the control update below run.
                If comboCall Is comboCallId5 Then
                    comboCallId5.Visible = False
                End If
                ' comboCallId5 is the tail slot after any shift, so it always gets the placeholder
                ' back, whether it is visible or not.
                comboCallId5.Text = GetString("frmMain.comboCallId2.Text") & "..."
                UpdateControlsTabModeAssistance()
            Else
                comboCall.Visible = True
                comboCall.Text = GetString("frmMain.comboCallId2.Text") & "..."
                UpdateControlsTabModeAssistance()
                ' Showing the second combo is the point at which a call turns into a conference
                ' being built.
                If index = 2 Then
                    SetState(VidConfState, VidConfState_CreatingConference)
                End If
            End If
        End If
    End Sub

    Private Sub tmrChrono_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrChrono.Tick
        ' Statistics are shown only during a call, and not while a file transfer is running, so
        ' they do not replace the text in stpFileInfo during a transfer.
        If IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) And Not IsState(VidConfState, VidConfState_TransferingFile) Then
            ' Both rates are divided by 1024 and rounded. A reading of 262144 shows as 256.
            ' Math.Round uses banker's rounding by default.
            stpFileInfo.Text = Math.Round(AxMasterVidConf.ReceiveBitRate / 1024) & "/" & _
                               Math.Round(AxMasterVidConf.TransmitBitRate / 1024) & " kbps - " & _
                               AxMasterVidConf.RoundtripTime & " ms"
        End If
    End Sub

    Private Sub tmrRefreshFileList_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRefreshFileList.Tick
        ' One-shot: the timer stops itself before the list refresh, so each start causes a single
        ' refresh.
        tmrRefreshFileList.Enabled = False
        UpdateImageList()
        ' The keyboard hook is installed only when the local side is not sharing.
        If Not cfgLocalIsSharing Then HookKeyboard()
    End Sub

    Private Sub tmrAudio_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAudio.Tick
        ' One-shot: applies the grabber's current audio device name once after each start.
        tmrAudio.Enabled = False
        VBTools.SetAudioDevice(AxVideoGrabberNET1.AudioDeviceName)
    End Sub

    Private Sub tmrCameraArrival_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCameraArrival.Tick
        Return
    End Sub

    Private Sub tmrSearchUser_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSearchUser.Tick
        ' The cursor position is captured before the synthetic mouse move below so that it can be
        ' put back exactly.
        Dim position As Point = Cursor.Position

        tmrSearchUser.Enabled = False
        ' Restores the normal 500 ms interval after a drop-down has shortened it to 200 ms.
        tmrSearchUser.Interval = 500

        ' Searching is skipped when conferencing is unavailable, before the form has loaded, and
        ' during a P2P call.
        If cfgConferenceAvailable And FormLoaded And Not IsState(VidConfState, VidConfState_InP2PCommunication) Then
            ' Consumes the one-shot skip set by a selection or a placeholder reset.
            If DoNotSearchUser Then
                DoNotSearchUser = False
            Else
                Dim comboCurrentText As String

                'saving user input
                comboCurrentText = comboCurrent.Text
                comboCurrent.DroppedDown = False
                comboCurrent.Items.Clear()
                comboCurrent.Text = comboCurrentText

                ' Sends a relative mouse move of 100,100, processes pending messages, and then
                ' returns the cursor to its saved position, so the pointer does not end up moved.
                mouse_event(MOUSEEVENTF_MOVE, 100, 100, 0, 0)
                Application.DoEvents()

                Cursor.Position = position

                ' Placeholder and empty text are never sent to SearchUser.
                If comboCurrent.Text <> "" And comboCurrent.Text.IndexOf("...") = -1 Then
                    SearchUser(comboCurrent)
                End If

                ' The saved text is restored after the search. The timer is stopped again because
                ' these Text changes can restart it through TextChanged, and the caret goes to the
                ' end so typing continues where it stopped.
                comboCurrent.Text = comboCurrentText
                tmrSearchUser.Enabled = False
                comboCurrent.SelectionStart = comboCurrentText.Length
            End If
        End If
    End Sub

    Private Sub AxVideoGrabberNET1_OnAudioDeviceSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnAudioDeviceSelected
        ' Once an audio device is chosen, the device and input lists are filled again from the
        ' grabber.
        AssignListToComboBox(comboAudioDevices, AxVideoGrabberNET1.AudioDevices, AxVideoGrabberNET1.AudioDevice, 0)
        AssignListToComboBox(comboAudioInputs, AxVideoGrabberNET1.AudioInputs, AxVideoGrabberNET1.AudioInput, 0)
        AxVideoGrabberNET1.MuteAudioRendering = False
    End Sub

    Private Sub AxVideoGrabberNET1_OnPlayerEndOfStream(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnPlayerEndOfStream
        ' When playback reaches the end, the grabber is marked paused and stopped, so the controls
        ' show a stopped player.
        SetState(VideoGrabberState, VideoGrabberState_Paused)
        AxVideoGrabberNET1.StopPlayer()
        UpdateControlsState()
    End Sub

    Private Sub AxVideoGrabberNET1_OnKeyPress(ByVal sender As System.Object, ByVal e As Axvidgrab_NET.IVideoGrabberNETEvents_OnKeyPressEvent) Handles AxVideoGrabberNET1.OnKeyPress
        ' Keys pressed over the grabber window. P acts only in full screen. Escape is listed here
        ' but takes no action in this handler.
        Select Case e.physicalKey
            Case System.Windows.Forms.Keys.P
                If AxVideoGrabberNET1.Display_FullScreen = True Then
                    ' Pausing or resuming acts on each source whose state flag is set (player,
                    ' preview, recording). The Paused flag then flips once for all of them.
                    If Not IsState(VideoGrabberState, VideoGrabberState_Paused) Then
                        If IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then
                            AxVideoGrabberNET1.PausePlayer()
                        End If
                        If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
                            AxVideoGrabberNET1.PausePreview()
                        End If
                        If IsState(VideoGrabberState, VideoGrabberState_RecordVideo) Then
                            AxVideoGrabberNET1.PauseRecording()
                        End If
                        SetState(VideoGrabberState, VideoGrabberState_Paused)
                    Else
                        If IsState(VideoGrabberState, VideoGrabberState_ShowVideo) Then
                            AxVideoGrabberNET1.RunPlayer()
                        End If
                        If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
                            AxVideoGrabberNET1.ResumePreview()
                        End If
                        If IsState(VideoGrabberState, VideoGrabberState_RecordVideo) Then
                            AxVideoGrabberNET1.ResumeRecording()
                        End If
                        UnSetState(VideoGrabberState, VideoGrabberState_Paused)
                    End If
                End If
            Case System.Windows.Forms.Keys.D
                ' Reuses the click handler with Nothing for sender and e, so that handler must not
                ' read either argument.
                Call btnFreeHandDraw_Click(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Space
                If IsState(VideoGrabberState, VideoGrabberState_ShowCamera, VideoGrabberState_ShowVideo) Then
                    ' Photos are taken only while the camera or a video is on screen.
                    btnRecordPhoto_Click(Nothing, Nothing)
                End If

            Case System.Windows.Forms.Keys.Escape

            Case System.Windows.Forms.Keys.F1
                Dim strHelp As String

                strHelp = "Esc : Exit fullscreen" & vbCrLf & vbCrLf
                ' The help text changes with state: the photo line appears only when the camera
                ' preview is showing.
                If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
                    strHelp = strHelp & "Space/Right-Click : Photo" & vbCrLf
                End If
                strHelp = strHelp & "P : Play/Pause video" & vbCrLf & "D : Start/Erase Frehand drawing over Video" & vbCrLf

                MsgBox(strHelp, MsgBoxStyle.Information, "Fullscreen Mode Help")
        End Select
    End Sub

    Private Sub AxVideoGrabberNET1_OnDblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxVideoGrabberNET1.OnDblClick
        ' Double-clicking the video switches full screen on and off.
        AxVideoGrabberNET1.Display_FullScreen = Not AxVideoGrabberNET1.Display_FullScreen
    End Sub

End Class
