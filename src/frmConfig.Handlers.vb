' Runs the configuration window, which edits settings held on the main form's default instance. On
' load it copies those settings and the capture control's device lists into its controls, and its
' handlers push edits back. Device, audio-input and media-folder choices take effect at once on
' the main form and on the capture and conference controls. Credentials, server history,
' bandwidth, language and the cfgIsTechliner flag are committed only when Apply runs, which also
' saves to the registry. Load sets the main form's ShowConfig flag and the Closed handler clears
' it. Two timers refresh the log view and the call statistics, and keep the volume trackbars
' matched to the stored values.
#Region "Imports"

Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net.Dns
Imports System.Net.IPAddress
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports VidConfWrapLib

#End Region

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

#Region "Form Code"

    ''' <summary>
    ''' Fills every control from the main form's stored settings and the capture control, then
    ''' builds the version text and shows the window.
    ''' </summary>
    Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The window stays hidden while it is filled and is shown again at the end, once the
        ' labels are set. Automatic preview refresh on the capture control is paused during the
        ' fill and turned back on near the end.
        Me.Hide()
        frmMain.DefInstance.AxVideoGrabberNET1.AutoRefreshPreview = False
        'Diplay window & label
        Dim loopC As Integer
        Dim parentForm As frmMain

        parentForm = frmMain.DefInstance
        ' Places the window just below the main form, unless it would run past the bottom of the
        ' primary screen. In that case it is pinned 50 pixels above the bottom. Example: screen
        ' 1080 high, main form top 100 and height 600, this form 500 high; 1200 > 1080, so Top =
        ' 1080 - 500 - 50 = 530.
        If (parentForm.Top + parentForm.Height + Me.Height) > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height - 50
        Else
            Me.Top = parentForm.Top + parentForm.Height
        End If
        Me.Left = parentForm.Left

        tabConfig.BackColor = Color.FromArgb(255, 255, 192)
        ' Stored flags use 1 for on, so each checkbox is checked only when its value equals 1.
        chkIsTechliner.Checked = frmMain.DefInstance.cfgIsTechliner = 1
        chkIntranetConnexion.Checked = frmMain.DefInstance.cfgIntranetConnexion = 1
        tbrVolumePlay.Value = frmMain.DefInstance.cfgVolumePlay
        tbrVolumeRecord.Value = frmMain.DefInstance.cfgVolumeRecord

        'Servers environment 
        txtIPN.Text = frmMain.DefInstance.cfgIPN
        txtPassword.Text = frmMain.DefInstance.cfgPassword

        'Bandwidth
        lblBandwidthTransmit.Text = frmMain.DefInstance.cfgTransmitBandwidth
        tbrBandwidthTransmit.Value = frmMain.DefInstance.cfgTransmitBandwidth
        lblBandwidthReceive.Text = frmMain.DefInstance.cfgReceiveBandwidth
        tbrBandwidthReceive.Value = frmMain.DefInstance.cfgReceiveBandwidth

        'Proxy
        txtProxyIPN.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        txtProxyPassword.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        txtProxyIPN.Text = frmMain.DefInstance.cfgProxyIPN
        txtProxyPassword.Text = frmMain.DefInstance.cfgProxyPassword
        ' The proxy fields and their labels are visible only when the intranet connection value is
        ' 1. chkIntranetConnexion_CheckedChanged applies the same rule again.
        Label6.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        Label7.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        ' The login fields and their labels show only when cfgLogonByCertificate is 0, while the
        ' checkbox is checked only when it is 1.
        txtIPN.Visible = (frmMain.DefInstance.cfgLogonByCertificate = 0)
        txtPassword.Visible = (frmMain.DefInstance.cfgLogonByCertificate = 0)
        Label1.Visible = (frmMain.DefInstance.cfgLogonByCertificate = 0)
        Label2.Visible = (frmMain.DefInstance.cfgLogonByCertificate = 0)
        chkLogonByCertificate.Checked = frmMain.DefInstance.cfgLogonByCertificate = 1


        'Audio/Video
        AssignListToComboBox(Me.cboVideoDevices, frmMain.DefInstance.AxVideoGrabberNET1.VideoDevices, frmMain.DefInstance.AxVideoGrabberNET1.VideoDevice, 0)
        AssignListToComboBox(Me.cbofrmConfig, frmMain.DefInstance.AxVideoGrabberNET1.VideoSources, frmMain.DefInstance.AxVideoGrabberNET1.VideoSource, 4)
        AssignListToComboBox(Me.cboAudioDevices, frmMain.DefInstance.AxVideoGrabberNET1.AudioDevices, frmMain.DefInstance.AxVideoGrabberNET1.AudioDevice, 0)
        AssignListToComboBox(Me.cboAudioInputs, frmMain.DefInstance.AxVideoGrabberNET1.AudioInputs, frmMain.DefInstance.AxVideoGrabberNET1.AudioInput, 0)

        ' The video source selection is taken directly from the capture control's index after its
        ' list has been filled.
        Me.cbofrmConfig.SelectedIndex = frmMain.DefInstance.AxVideoGrabberNET1.VideoSource
        ' The stored audio device index is used only if the list has more entries than that index;
        ' otherwise nothing is selected. Example: with 2 devices and a stored index of 3,
        ' SelectedIndex becomes -1. Setting SelectedIndex raises
        ' cboAudioDevices_SelectedIndexChanged, which copies the index to the main form.
        If cboAudioDevices.Items.Count > frmMain.DefInstance.AxVideoGrabberNET1.AudioDevice Then
            Me.cboAudioDevices.SelectedIndex = frmMain.DefInstance.AxVideoGrabberNET1.AudioDevice
        Else
            Me.cboAudioDevices.SelectedIndex = -1
        End If

        'Langages
        For loopC = 0 To frmMain.DefInstance.nbSupportedCultures
            ' The loop bound is inclusive, so nbSupportedCultures is the last row index of
            ' SupportedCultures, not a count. Column 0 supplies both the shown name and the value
            ' compared with cfgLangageConfig.
            cboLangage.Items.Add(frmMain.DefInstance.SupportedCultures(loopC, 0))
            If frmMain.DefInstance.cfgLangageConfig = frmMain.DefInstance.SupportedCultures(loopC, 0) Then cboLangage.SelectedIndex = loopC
        Next loopC
        lblCurrentLangage.Text = frmMain.DefInstance.CurrentLangage

        'Logs
        mmoLog.Text = frmMain.DefInstance.stLog.Text

        'last media PATH
        loopC = 0
        ' Entries are read until the first empty one. If the first entry is already empty, the
        ' current media folder becomes the only item.
        While frmMain.DefInstance.LastMediaDirs(loopC) <> ""
            comboLastDirs.Items.Add(frmMain.DefInstance.LastMediaDirs(loopC))
            loopC = loopC + 1
        End While
        If loopC = 0 Then comboLastDirs.Items.Add(frmMain.DefInstance.CurMediaDir)
        If comboLastDirs.Items.Count > 0 Then
            comboLastDirs.SelectedIndex = 0
        End If

        ' The text is set after item 0 is selected, so the box shows the current folder even when
        ' it differs from the newest history entry.
        comboLastDirs.Text = frmMain.DefInstance.CurMediaDir

        'last CombolastServer 
        loopC = 0
        ' The server history is read the same way, up to the first empty entry, but nothing is
        ' added when it is empty.
        While frmMain.DefInstance.LastCommunicationServers(loopC) <> ""
            comboServers.Items.Add(frmMain.DefInstance.LastCommunicationServers(loopC))
            loopC = loopC + 1
        End While
        If comboServers.Items.Count > 0 Then
            comboServers.SelectedIndex = 0
        End If

        'confIntranet
        frmMain.DefInstance.ShowConfig = True

        FormLoaded = True
        frmMain.DefInstance.AxVideoGrabberNET1.AutoRefreshPreview = True

        ' Only the part of the capture control's version string up to and including the first ")"
        ' is shown. If there is no ")", IndexOf returns -1, so Substring(0, 0) gives an empty
        ' string.
        lblAbout.Text = "VideoAssistance version : " & frmMain.DefInstance.cfgVARelease & vbCrLf & _
         "Vidconference OCX version : " & frmMain.DefInstance.VidconfOCXVersion & " (Min version : " & "3.10.0.0" & ")" & vbCrLf & _
         "VideoGrabber (local mode) version : " & frmMain.DefInstance.AxVideoGrabberNET1.Version.Substring(0, frmMain.DefInstance.AxVideoGrabberNET1.Version.IndexOf(")") + 1) & vbCrLf & _
         "Windows version : " & VBTools.VBWinVer() & vbCrLf & _
         ""

        ' Driver and proxy versions are added only when the camera flag is set; otherwise a single
        ' not-plugged line is added.
        If frmMain.DefInstance.cfgVisioClipCameraDevicePlugged Then
            lblAbout.Text = lblAbout.Text & _
            "VisioClip Camera driver version : " & frmMain.DefInstance.nvsi_DriverVersion & vbCrLf & _
            "VisioClip Camera proxy version : " & frmMain.DefInstance.nvsi_APIVersion & vbCrLf & _
            ""
        Else
            lblAbout.Text = lblAbout.Text & _
            "VisioClip Camera not plugged in"
        End If

        Me.InitFormLabels()
        Me.Show()

    End Sub

    ''' <summary>
    ''' Clears the ShowConfig flag that the load handler set.
    ''' </summary>
    Private Sub frmConfig_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        frmMain.DefInstance.ShowConfig = False
    End Sub

#End Region

#Region "Form controls Handlers"

    ''' <summary>
    ''' Stores the chosen index and mirrors it on the main form's video combo. Only when it differs
    ''' from the capture control's device does it switch the device and pass that entry's name to
    ''' SetVidConfVideoDevice. The name is read from the main form's combo at the same index, so
    ''' both lists must keep the same order.
    ''' </summary>
    Private Sub cboVideoDevices_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVideoDevices.SelectedIndexChanged
        frmMain.DefInstance.cfgVideoDevice = cboVideoDevices.SelectedIndex
        frmMain.DefInstance.comboVideo.SelectedIndex = cboVideoDevices.SelectedIndex
        If frmMain.DefInstance.AxVideoGrabberNET1.VideoDevice <> frmMain.DefInstance.cfgVideoDevice Then
            frmMain.DefInstance.AxVideoGrabberNET1.VideoDevice = frmMain.DefInstance.cfgVideoDevice
            SetVidConfVideoDevice(CStr(frmMain.DefInstance.comboVideo.Items.Item(frmMain.DefInstance.cfgVideoDevice)))
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern for audio. After a device switch, the input list is rebuilt from
    ''' the capture control's AudioInputs for the new device.
    ''' </summary>
    Private Sub cboAudioDevices_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAudioDevices.SelectedIndexChanged
        frmMain.DefInstance.cfgAudioDevice = cboAudioDevices.SelectedIndex
        frmMain.DefInstance.comboAudioDevices.SelectedIndex = cboAudioDevices.SelectedIndex
        If frmMain.DefInstance.AxVideoGrabberNET1.AudioDevice <> cboAudioDevices.SelectedIndex Then
            frmMain.DefInstance.AxVideoGrabberNET1.AudioDevice = cboAudioDevices.SelectedIndex
            SetAudioDevice(CStr(cboAudioDevices.SelectedItem))
            AssignListToComboBox(cboAudioInputs, frmMain.DefInstance.AxVideoGrabberNET1.AudioInputs, frmMain.DefInstance.AxVideoGrabberNET1.AudioInput, 0)
        End If
    End Sub

    ''' <summary>
    ''' Records the input index and passes it to the capture control only when it differs.
    ''' </summary>
    Private Sub cboAudioInputs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAudioInputs.SelectedIndexChanged
        frmMain.DefInstance.cfgAudioInput = cboAudioInputs.SelectedIndex
        If frmMain.DefInstance.AxVideoGrabberNET1.AudioInput <> cboAudioInputs.SelectedIndex Then
            frmMain.DefInstance.AxVideoGrabberNET1.AudioInput = cboAudioInputs.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Choosing any entry except the first makes it the current media folder and runs the main
    ''' form's refreshes. It then swaps that entry with entry 0, so the newest choice comes first.
    ''' Index 0 is ignored, which also stops the SelectedIndex = 0 below from running this work
    ''' again. Example: items A, B, C with C chosen (index 2) become C, B, A with index 0 selected.
    ''' </summary>
    Private Sub comboLastDirs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboLastDirs.SelectedIndexChanged
        Dim oldIndex As Integer
        Dim oldItem As String
        If comboLastDirs.SelectedIndex > 0 Then
            frmMain.DefInstance.CurMediaDir = comboLastDirs.SelectedItem

            frmMain.DefInstance.UpdateImageList()
            frmMain.DefInstance.CheckAvailableDiskSpace()

            frmMain.DefInstance.CreateCarIdListFromDirectoryContent(frmMain.DefInstance.CurMediaDir)
            frmMain.DefInstance.UpdateControlsState()

            oldIndex = comboLastDirs.SelectedIndex

            comboLastDirs.SelectedIndex = 0
            oldItem = CStr(comboLastDirs.Items(0))
            comboLastDirs.Items(0) = comboLastDirs.Items(oldIndex)
            comboLastDirs.Items(oldIndex) = oldItem

            ' Turning TopMost on and then off raises this window above the others without leaving
            ' it always on top.
            Me.TopMost = True
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the checkbox as 1 or 0 and shows or hides the proxy fields to match.
    ''' </summary>
    Private Sub chkIntranetConnexion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIntranetConnexion.CheckedChanged
        If chkIntranetConnexion.Checked Then
            frmMain.DefInstance.cfgIntranetConnexion = 1
        Else
            frmMain.DefInstance.cfgIntranetConnexion = 0
        End If
        txtProxyIPN.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        txtProxyPassword.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        Label6.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
        Label7.Visible = frmMain.DefInstance.cfgIntranetConnexion = 1
    End Sub

    ''' <summary>
    ''' Opens the capture control's own video device dialog.
    ''' </summary>
    Private Sub btnDeviceDialog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceDialog.Click
        frmMain.DefInstance.AxVideoGrabberNET1.ShowDialog(vidgrab_NET.TxDialog.dlgVideoDevice)
    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, starting at My Documents. If the dialog is cancelled, NewDir
    ''' stays empty and only the final control-state refresh runs. A chosen path gets a trailing
    ''' backslash and moves to the top of the history without being listed twice. It then becomes
    ''' the current media folder, with the same refreshes as choosing it from the list.
    ''' </summary>
    Public Sub btnBrowseDir_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NewDir As String
        Me.FolderBrowserDialog1.ShowNewFolderButton = True
        Me.FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Me.FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            NewDir = FolderBrowserDialog1.SelectedPath
        End If
        If NewDir <> "" Then
            If Not FolderBrowserDialog1.SelectedPath.EndsWith("\") Then
                NewDir = NewDir & "\"
            End If
            If Not comboLastDirs.Items.Contains(NewDir) Then
                comboLastDirs.Items.Insert(0, NewDir)
            Else
                comboLastDirs.Items.RemoveAt(comboLastDirs.Items.IndexOf(NewDir))
                comboLastDirs.Items.Insert(0, NewDir)
            End If
            ' Index 0 is ignored by comboLastDirs_SelectedIndexChanged, so the refreshes are
            ' called directly below.
            comboLastDirs.SelectedIndex = 0
            frmMain.DefInstance.CurMediaDir = comboLastDirs.SelectedItem
            frmMain.DefInstance.UpdateImageList()
            frmMain.DefInstance.CheckAvailableDiskSpace()
            frmMain.DefInstance.CreateCarIdListFromDirectoryContent(frmMain.DefInstance.CurMediaDir)
            frmMain.DefInstance.UpdateControlsState()
            Me.TopMost = True
            Me.TopMost = False
        End If
        frmMain.DefInstance.UpdateControlsState()
    End Sub

    ''' <summary>
    ''' After the user answers Yes, resets the media folder to My Documents at the head of the
    ''' history, both volumes to 50 and both bandwidth labels to 110. It also clears the login
    ''' fields and selects the first audio and video devices, plus a "Microphone" input if one
    ''' exists. Device and volume changes take effect at once through their change handlers;
    ''' bandwidth and credentials wait for Apply.
    ''' </summary>
    Private Sub btnDefault_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        Dim myResponse As System.Windows.Forms.DialogResult
        myResponse = MsgBox("Etes-vous sûr de vouloir revenir à la configration par défaut de Video Assistance ?" & vbCrLf & vbCrLf & "Cette opération est irreversible.", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Réinitialisation des paramètres")
        Dim NewDir As String
        If (myResponse = System.Windows.Forms.DialogResult.Yes) Then
            'Current MediaFolder
            NewDir = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If NewDir <> "" Then
                If Not NewDir.EndsWith("\") Then
                    NewDir = NewDir & "\"
                End If
                If Not comboLastDirs.Items.Contains(NewDir) Then
                    comboLastDirs.Items.Insert(0, NewDir)
                Else
                    comboLastDirs.Items.RemoveAt(comboLastDirs.Items.IndexOf(NewDir))
                    comboLastDirs.Items.Insert(0, NewDir)
                End If
                ' Selecting index 0 does not trigger the folder refreshes, so only the disk space
                ' check runs here.
                comboLastDirs.SelectedIndex = 0
                frmMain.DefInstance.CurMediaDir = comboLastDirs.SelectedItem
                frmMain.DefInstance.CheckAvailableDiskSpace()
            End If
            tbrVolumePlay.Value = 50
            tbrVolumeRecord.Value = 50

            ' Only the labels change here and the trackbars keep their positions. Apply reads the
            ' labels.
            lblBandwidthTransmit.Text = 110
            lblBandwidthReceive.Text = 110

            txtIPN.Text = ""
            txtPassword.Text = ""

            If cboAudioDevices.Items.Count > 0 Then
                cboAudioDevices.SelectedIndex = 0
            End If

            If cboAudioInputs.Items.IndexOf("Microphone") > -1 Then
                cboAudioInputs.SelectedIndex = cboAudioInputs.Items.IndexOf("Microphone")
            End If

            If cboVideoDevices.Items.Count > 0 Then
                cboVideoDevices.SelectedIndex = 0
            End If
            frmMain.DefInstance.UpdateControlsState()
        End If
    End Sub

    ''' <summary>
    ''' Writes the histories, media folder, credentials, proxy, bandwidth, flag and language back to
    ''' the main form, then saves to the registry.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim LastMedialDirChanged As Boolean = False
        Dim loopC As Integer

        'Last 10 dirs
        For loopC = 0 To comboLastDirs.Items.Count - 1
            ' Entries are written by position from 0, so slots beyond the combo's item count keep
            ' their earlier values.
            frmMain.DefInstance.LastMediaDirs(loopC) = comboLastDirs.Items(loopC)
        Next loopC
        'current dir
        frmMain.DefInstance.CurMediaDir = comboLastDirs.Text
        ' A changed storage path is remembered so that the main form's file-list timer is started
        ' at the end.
        If frmMain.DefInstance.AxVideoGrabberNET1.StoragePath <> comboLastDirs.Text Then
            LastMedialDirChanged = True
            frmMain.DefInstance.AxVideoGrabberNET1.StoragePath = comboLastDirs.Text
        End If

        'Servers
        frmMain.DefInstance.AxVideoGrabberNET1.StoragePath = comboLastDirs.Text

        'Last10 servers
        For loopC = 0 To comboServers.Items.Count - 1
            frmMain.DefInstance.LastCommunicationServers(loopC) = comboServers.Items(loopC)
        Next loopC

        'Conf
        If txtIPN.Text <> "" And txtIPN.Text.IndexOf("@") < 0 Then
            ' A non-empty login that has no "@" gets a fixed domain suffix, and the box is updated
            ' to show the full value.
            txtIPN.Text = txtIPN.Text & "@jalberex.com"
        End If
        frmMain.DefInstance.cfgIPN = (txtIPN.Text)
        frmMain.DefInstance.cfgPassword = (txtPassword.Text)
        'Proxy
        frmMain.DefInstance.cfgProxyIPN = (txtProxyIPN.Text)
        frmMain.DefInstance.cfgProxyPassword = (txtProxyPassword.Text)
        ' The proxy credentials are also passed straight to the conference control.
        frmMain.DefInstance.AxMasterVidConf.HttpsProxyCredentialsAccount = (txtProxyIPN.Text)
        frmMain.DefInstance.AxMasterVidConf.HttpsProxyCredentialsPassword = (txtProxyPassword.Text)

        'Bandwidth settings
        If CDbl(Me.lblBandwidthReceive.Text) <> frmMain.DefInstance.cfgReceiveBandwidth Then frmMain.DefInstance.cfgReceiveBandwidth = lblBandwidthReceive.Text : frmMain.DefInstance.AxMasterVidConf.BandwidthReceive = frmMain.DefInstance.cfgReceiveBandwidth
        ' Each label is compared with its stored value as a number. Only on a change is the value
        ' stored and sent to the conference control. The labels are filled from the trackbars or
        ' presets, so CDbl receives digits.
        If frmMain.DefInstance.cfgTransmitBandwidth <> CDbl(Me.lblBandwidthTransmit.Text) Then frmMain.DefInstance.cfgTransmitBandwidth = lblBandwidthTransmit.Text : frmMain.DefInstance.AxMasterVidConf.BandwidthTransmit = frmMain.DefInstance.cfgTransmitBandwidth
        If chkIsTechliner.Checked Then
            frmMain.DefInstance.cfgIsTechliner = 1
        Else
            frmMain.DefInstance.cfgIsTechliner = 0
        End If
        ' isTechlinerOld holds the flag value seen at the last Apply. Only a change refreshes the
        ' main form's layout, and only while the assistance tab is selected.
        If isTechlinerOld <> frmMain.DefInstance.cfgIsTechliner Then
            isTechlinerOld = frmMain.DefInstance.cfgIsTechliner
            If frmMain.DefInstance.TabMode.SelectedTab Is frmMain.DefInstance.TabModeAssistance Then
                frmMain.DefInstance.UpdateControlsState()
                frmMain.DefInstance.UpdateVidconfVideoPosition()
            End If
        End If
        'UI langage
        If frmMain.DefInstance.cfgLangageConfig <> cboLangage.SelectedItem Then
            ' Choosing "Auto" only warns that a restart is needed and saves. Any other language is
            ' saved first and then applied to the main form and this form at once. The save below
            ' runs in every case.
            frmMain.DefInstance.cfgLangageConfig = (cboLangage.SelectedItem)
            If cboLangage.SelectedItem = "Auto" Then
                MsgBox(frmMain.DefInstance.RMStrings.GetString("msgStNeedApplicationRestart"), MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, frmMain.DefInstance.RMStrings.GetString("msgStNeedApplicationRestart_Title"))
                frmMain.DefInstance.SaveRegistryConfig()
            Else
                frmMain.DefInstance.SaveRegistryConfig()
                frmMain.DefInstance.SelectUILangage()
                frmMain.DefInstance.InitFormLabels()
                Me.InitFormLabels()
                lblCurrentLangage.Text = frmMain.DefInstance.CurrentLangage
            End If
        End If
        frmMain.DefInstance.SaveRegistryConfig()
        If LastMedialDirChanged Then
            frmMain.DefInstance.tmrRefreshFileList.Enabled = True
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Edits are applied before the window closes through this button.
        btnApply_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    'NE PAS SUPPRIMER
    Private Sub tbrBandwidthReceive_ValueChanged(ByVal sender As Object, ByVal value As System.Decimal) Handles tbrBandwidthReceive.ValueChanged
        ' The label mirrors the trackbar because Apply and the stats read the label. Refresh
        ' redraws it immediately while the slider is being dragged.
        lblBandwidthReceive.Text = CStr(tbrBandwidthReceive.Value)
        lblBandwidthReceive.Refresh()
    End Sub
    Private Sub tbrBandwidthTransmit_ValueChanged(ByVal sender As Object, ByVal value As System.Decimal) Handles tbrBandwidthTransmit.ValueChanged
        lblBandwidthTransmit.Text = CStr(tbrBandwidthTransmit.Value)
        lblBandwidthTransmit.Refresh()
    End Sub

    Private Sub btnSetBWMini_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetBWMini.Click
        SetBW(27, 27)
    End Sub

    ''' <summary>
    ''' Sets each label and trackbar and sends the values to the conference control immediately. The
    ''' stored cfg values change only when Apply compares them with the labels. The first argument
    ''' is receive and the second is transmit.
    ''' </summary>
    Public Sub SetBW(ByVal BWReceive As Integer, ByVal BWTransmit As Integer)
        Me.lblBandwidthReceive.Text = CStr(BWReceive)
        Me.tbrBandwidthReceive.Value = BWReceive
        frmMain.DefInstance.AxMasterVidConf.BandwidthReceive = BWReceive
        Me.lblBandwidthTransmit.Text = CStr(BWTransmit)
        Me.tbrBandwidthTransmit.Value = BWTransmit
        frmMain.DefInstance.AxMasterVidConf.BandwidthTransmit = BWTransmit
    End Sub

    Private Sub btnSetBW3G_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetBW3G.Click
        SetBW(60, 30)
    End Sub

    Private Sub btnSetBWADSL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetBWADSL.Click
        SetBW(150, 75)
    End Sub

    Private Sub btnSetBWMax_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetBWMax.Click
        SetBW(500, 500)
    End Sub

    Private Sub btnSetBWSDSL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetBWSDSL.Click
        SetBW(150, 150)
    End Sub

    Private Sub btnSetBWSDSLplus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetBWSDSLplus.Click
        SetBW(300, 300)
    End Sub

    Private Sub tbrVolumePlay_ValueChanged1(ByVal sender As Object, ByVal value As System.Decimal) Handles tbrVolumePlay.ValueChanged
        ' Only the changed channel takes the trackbar value; the other channel keeps its stored
        ' value.
        SetAudioVolume(tbrVolumePlay.Value, frmMain.DefInstance.cfgVolumeRecord) : UpdateAudioTrackbars()
    End Sub

    Private Sub tbrVolumeRecord_ValueChanged1(ByVal sender As Object, ByVal value As System.Decimal) Handles tbrVolumeRecord.ValueChanged
        SetAudioVolume(frmMain.DefInstance.cfgVolumePlay, tbrVolumeRecord.Value) : UpdateAudioTrackbars()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Copies the whole main log on each tick and moves the caret to the end, so the latest
        ' lines stay in view.
        mmoLog.Text = frmMain.DefInstance.stLog.Text
        mmoLog.SelectionStart = Len(mmoLog.Text)
        mmoLog.ScrollToCaret()
    End Sub

    Private Sub tmrStats_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStats.Tick
        ' Statistics refresh only during a peer-to-peer call or a conference. The volume trackbars
        ' are reset to the stored values on each tick so that changes made elsewhere show here.
        ' Each reset raises ValueChanged, which reapplies the stored volumes.
        If VBTools.IsState(frmMain.DefInstance.VidConfState, frmMain.VidConfState_InP2PCommunication, frmMain.VidConfState_InConference) Then
            UpdateStats()
        End If
        If tbrVolumePlay.Value <> frmMain.DefInstance.cfgVolumePlay Then
            tbrVolumePlay.Value = frmMain.DefInstance.cfgVolumePlay
        End If
        If tbrVolumeRecord.Value <> frmMain.DefInstance.cfgVolumeRecord Then
            tbrVolumeRecord.Value = frmMain.DefInstance.cfgVolumeRecord
        End If
    End Sub

    Private Sub UpdateStats()
        ' Bit rates are divided by 1024 and rounded. Example: 153600 gives 150.
        lblRBandwidthCurrent.Text = CStr(Math.Round(frmMain.DefInstance.LocalVideo.ReceiveBitRate / 1024))
        lblRBandwidthMax.Text = CStr(frmMain.DefInstance.cfgReceiveBandwidth)

        lblRPackets.Text = CStr(frmMain.DefInstance.RemoteVideo.PacketsReceived)
        lblRPacketsLost.Text = CStr(frmMain.DefInstance.RemoteVideo.PacketsLost)
        ' The loss percentage is added only when the conference control's received count is
        ' positive, so there is no division by zero. Example: 5 lost out of 200 gives "5 (2.5%)".
        If frmMain.DefInstance.AxMasterVidConf.PacketsReceived > 0 Then
            lblRPacketsLost.Text = lblRPacketsLost.Text & " (" & VB6.Format(100 * frmMain.DefInstance.RemoteVideo.PacketsLost / frmMain.DefInstance.AxMasterVidConf.PacketsReceived, "0.0") & "%)"
        End If
        lblRRTT.Text = CStr(frmMain.DefInstance.RemoteVideo.RoundtripTime)
        lblRResolution.Text = frmMain.DefInstance.RemoteVideo.CurrentVideoFrameSizeRx
        ' This replaces the configured limit written above with the estimated receive bandwidth.
        lblRBandwidthMax.Text = CStr(frmMain.DefInstance.RemoteVideo.CurrentEstimatedBandwidthRx)
        lblRFrameRate.Text = CStr(frmMain.DefInstance.RemoteVideo.CurrentVideoFrameRateRx)

        lblTBandwidthCurrent.Text = CStr(Math.Round(frmMain.DefInstance.LocalVideo.TransmitBitRate / 1024))
        lblTBandwidthMax.Text = CStr(frmMain.DefInstance.cfgReceiveBandwidth)

        lblTPackets.Text = CStr(frmMain.DefInstance.LocalVideo.PacketsReceivedByPeer)
        lblTPacketsLost.Text = CStr(frmMain.DefInstance.LocalVideo.PacketsLostByPeer)
        ' The transmit side follows the same rule, using counts reported by the peer.
        If frmMain.DefInstance.AxMasterVidConf.PacketsReceivedByPeer > 0 Then
            lblTPacketsLost.Text = lblTPacketsLost.Text & " (" & VB6.Format(100 * frmMain.DefInstance.LocalVideo.PacketsLostByPeer / frmMain.DefInstance.AxMasterVidConf.PacketsReceivedByPeer, "0.0") & "%)"
        End If
        lblTRTT.Text = CStr(frmMain.DefInstance.LocalVideo.RoundtripTime)
        lblTResolution.Text = frmMain.DefInstance.LocalVideo.CurrentVideoFrameSizeTx
        lblTBandwidthMax.Text = CStr(frmMain.DefInstance.LocalVideo.CurrentEstimatedBandwidthTx)
        lblTFrameRate.Text = CStr(frmMain.DefInstance.LocalVideo.CurrentVideoFrameRateTx)

    End Sub

#End Region

End Class
