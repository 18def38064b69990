Imports System
Imports System.Diagnostics
Imports VideoAssistance.VBTools
Imports System.Threading
Imports System.Net.Sockets
Imports System.Runtime.InteropServices.Marshal
Imports System.DirectoryServices
Imports System.Math
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Xml.XPath
Imports System.text
Imports Microsoft.VisualBasic.Compatibility.VB6.Support


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

Public WithEvents dcIF2 As VidConfWrapLib.DataConference2 'Récuperé dans AxVidConfWrap1.
Public WithEvents ftIF As VidConfWrapLib.FileTransfer 'Récuperé dans AxVidConfWrap1.
Public WithEvents psIF As VidConfWrapLib.PresentAndShareGUI
Public WithEvents appSharingIF As VidConfWrapLib.ApplicationSharing


Public Shared Property DefInstance() As frmMain
    Get
        ' Recreates the form when it was never built or has been disposed. The flag is True only
        ' while the constructor runs.
        If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
            m_InitializingDefInstance = True
            m_vb6FormDefInstance = New frmMain()
            m_InitializingDefInstance = False
        End If
        DefInstance = m_vb6FormDefInstance
    End Get
    Set(ByVal Value As frmMain)
        m_vb6FormDefInstance = Value
    End Set
End Property


Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    Dim procs() As Process
    Dim objImage As System.Drawing.Bitmap
    
    'Licence du composant vidgrab_net
    AxVideoGrabberNET1.LicenseString = "YOUR-VIDGRAB-LICENSE-KEY"

    'Cache l'interface pour éviter d'avoir la fenêtre non centrée.
    Me.Hide()

    'Si une application est déjà ouverte, l'active et quitte l'autre.
    If PrevInstance() Then
        ' The other instance is looked up by this process's name.
        procs = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        AppActivate(procs.First(Function(p) p.Id <> Process.GetCurrentProcess.Id).Id)
        'Permet de surseoir au déchargement de l'application en cours
        System.Windows.Forms.Application.DoEvents()
        ' Application.Exit returns to this handler, and the rest of Load is skipped. (Under Mono a
        ' DoEvents after Exit would swallow the quit and keep this instance running.)
        System.Windows.Forms.Application.Exit()
        Exit Sub
    End if
    
    'Déclaration de la liste de propagation des vidconfs.
    Redim ConferenceParticipants(5)
    ' ReDim (5) gives six slots, 0 to 5; the loop below clears all six.
    Redim ConferenceParticipantsEmail(5)
    Redim ConferenceParticipantsConnected(5)

    'Supprime tous les contact listés
    For tmpInt As Integer = 0 To 5
        ConferenceParticipants(tmpInt) = ""
        ConferenceParticipantsEmail(tmpInt) = ""
        ConferenceParticipantsConnected(tmpInt) = false
    Next

    'Affiche le splash pendant le chargement
    Splash=new SplashScreen()
    Splash.lblLoading.Text = rmstrings.GetString("msgLoadingCommModule")
    Splash.Show()

    'Essaie de détecter le module Visioclip.
    Try
        'Nouvelle instance
        nvsi = New SHAREDINTERFACELib.VisioClipClass
    Catch exp As Exception
        ' Startup goes on without the VisioClip camera. nvsi is then not set, and later calls on
        ' it sit in Try blocks.
        VBTools.AddLog("[VisioClip] VisioCLip camera Driver is not properly installed...")
    End Try

    'Renvoi vers l'onglet Local par défaut
    TabMode.SelectedTab = TabModeLocal
    Application.DoEvents()

    'Kill toutes les instances de la vidconf.
    KillProcess("vidconference")
    ' Both process names are killed before the VidConf OCX is set up further down.
    KillProcess("VIDCON~1")
    
    ' The trailing backslash lets file names be appended directly to CurMediaDir.
    CurMediaDir = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    IF Not CurMediaDir.EndsWith("\") Then CurMediaDir = CurMediaDir & "\"
    FreeHandMouseDrawingEnabled = false
    iFreeHandMouseDrawing = 0

    Splash.lblLoading.Text = rmstrings.GetString("msgLoadingUserSettings")
    Splash.lblLoading.Refresh()
    System.Windows.Forms.Application.DoEvents
    ' Blocks the UI thread for 200 ms with the splash already painted.
    System.Threading.Thread.Sleep(200)

    'Sauvegarde la taille initiale de la fenêtre
    StartupWidth = PixelsToTwipsX(Me.Width)
    StartupHeight = PixelsToTwipsY(Me.Height)

    AssignListToComboBox(comboVideo, AxVideoGrabberNET1.VideoDevices, AxVideoGrabberNET1.VideoDevice, 0) ':: adapter pour que igual geste VideoDevice

    'Charge la configuration dans la base de registre
    LoadRegistryConfig()

    'Recuperation des parametres ?? partir de la base de registre (sauvegard?s dans la configuration)
    AxVideoGrabberNET1.Display_AspectRatio = 0

    AxVideoGrabberNET1.BorderStyle = 0
    AxVideoGrabberNET1.AutoRefreshPreview = True
    AxVideoGrabberNET1.AudioRecording = True
    AxVideoGrabberNET1.SpeakerControl = True
    AxVideoGrabberNET1.UseNearestVideoSize(VideoWidth, VideoHeight, false)
    AxVideoGrabberNET1.AudioFormat = 15
    AxVideoGrabberNET1.ASFVideoWidth = VideoWidth
    AxVideoGrabberNET1.ASFVideoHeight = VideoHeight
    AxVideoGrabberNET1.RecordingMethod = 1
    ' A missing key gives CInt(Nothing) = 0; a non-numeric value throws and stops Load.
    AxVideoGrabberNET1.ASFVideoBitRate = CInt(System.Configuration.ConfigurationSettings.AppSettings("cfgWMVBandwidth"))

    AxVideoGrabberNET1.PlayerRefreshPausedDisplay=True
    AxVideoGrabberNET1.PlayerRefreshPausedDisplayFrameRate=25

    AxVideoGrabberNET1.FrameRate = cfgPreviewFrameRate

    AxVideoGrabberNET1.FrameGrabber = 0

    'Réinitialise les paramètres audio au démarage du poste
    AxVideoGrabberNET1.AudioDevice = 0
    SetAudioDevice(AxVideoGrabberNET1.AudioDeviceName)

    'Charge l'écran d'inactivité
    objImage = System.Drawing.Bitmap.FromStream(APP.GetResource("inactivity.png"))
    AxVideoGrabberNET1.SetLogoFromHBitmap(objImage.GetHbitmap.ToInt32)
    AxVideoGrabberNET1.LogoLayout = 1

    'Charge les images de boutons depuis le fichier de ressources
    btnMicrophone.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_microphone_small.png"))
    btnSpeaker.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_speaker_small.png"))

    btnBrightness.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_ampoule_on.png"))
    btnBrightnessRemote.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_ampoule_on.png"))

    btnRecordPhoto.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_photo.png"))
    btnRecordVideo.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_video.png"))

    btnFullScreen.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_fullscreen.png"))
    btnFlipVertical.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_flipvertical.png"))

    btnShowMedia.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_play.png"))

    ' Initialisation de l'OCX de VidConf. INTERRUPTION POSSIBLE
    AxMasterVidConf.ConfigurationRegistrySubKey="2DB92860-C033-11DC-9F25-15EC55D89593"

    'On vérifie que Visioconf ne crée pas toutes les clés autorisées.
    CreateVidsoftKeys()

    AxMasterVidConf.ShowAllDsVideoCaptureDevices=true
    AxMasterVidConf.AvoidGrabberReconfiguration=true 'Avoid the VidConf to eat the presets of the driver.

    AxMasterVidConf.RemoteRecordingPermitted = True

    AxMasterVidConf.ReceiveRestrictions=2

    AxMasterVidConf.Initialize(1,"OCXMaster")
    AxSlaveVidConf1.Initialize(2, "")
    AxSlaveVidConf2.Initialize(2, "")
    AxSlaveVidConf3.Initialize(2, "")
    AxSlaveVidConf4.Initialize(2, "")

    smartCardMgr = new SmartCardLib.SmartCardMgrClass

    'Paramètres de l'OCX VidConf
    AxMasterVidConf.AutoAccept = True
    AxMasterVidConf.SetEchoHandlingMode(2)

    'Démarre le son à chaque appel entrant.
    AxMasterVidConf.RingingSoundType=2
    AxMasterVidConf.EnableRingingSound = True

    'Configure le partage de data.
    AxMasterVidConf.MaxDataShare= 100
    AxMasterVidConf.RegisterDataChannelID(cfgDataChannelID, 1)
    AxMasterVidConf.MaxVideoCaptureSize= CInt(System.Configuration.ConfigurationSettings.AppSettings("cfgVidConfResolution"))

    ' Every received video window is capped at 640x480, master and the four slaves alike.
    AxMasterVidConf.SetMaxRxFrameSize(640, 480)
    AxSlaveVidConf1.SetMaxRxFrameSize(640, 480)
    AxSlaveVidConf2.SetMaxRxFrameSize(640, 480)
    AxSlaveVidConf3.SetMaxRxFrameSize(640, 480)
    AxSlaveVidConf4.SetMaxRxFrameSize(640, 480)

    AxMasterVidConf.VideoDisplayMode= 4
    AxMasterVidConf.DisplayLocalVideo = True
    AxSlaveVidConf1.VideoDisplayMode= 1
    AxSlaveVidConf2.VideoDisplayMode= 1
    AxSlaveVidConf3.VideoDisplayMode= 1
    AxSlaveVidConf4.VideoDisplayMode= 1

    Splash.lblLoading.Text = rmstrings.GetString("msgLoadingAV")
    Splash.lblLoading.Refresh()
    System.Windows.Forms.Application.DoEvents

    'Loads the Video Devices
    RefreshVideoDevices()

    'Sets labels on Form
    InitFormLabels()

    ' Stretch the screen properly : When the videoconf is launched for the first time, show a message to ask the user to tune his micro and speaker volumes.
    If AxMasterVidConf.PerformanceOptimization < 1 or LastVidconfOCXVersion <> VidconfOCXVersion then
        ' Only the Else branch calls FollowMainFormLoading. On this path Load ends with FormLoaded
        ' still False and the main form hidden.
        Splash.Hide()
        MsgBox (rmstrings.GetString("msgFirstLaunch"), MsgBoxStyle.Information)
        OptimizationForm = New frmOptimization
        OptimizationForm.ShowDialog
    else 
        FollowMainFormLoading
    End If
    
End Sub


Public Sub FollowMainFormLoading()
    
    ShowInactivityPicture()

    'Détecte l'espace disque disponible
    CheckAvailableDiskSpace()

    SetFirstTimeLaunch(false)
    chkFilterFile.Checked = True

    'Affiche les fichiers sélectionnés à partir du réglage global.
    cfgFilterFiles = true

    'Permet de surseoir au déchargement de l'application en cours
    System.Windows.Forms.Application.DoEvents

    'Test la présence de la visioclip of shared cam.
    If isCameraPresent Then 
        ' The camera flag set here is cleared again below, whatever the camera test found.
        VideoGrabberState = VideoGrabberState_ShowCamera
        cfgCameraBusyInVideoGrabber = true
    Else 
        VideoGrabberState = 0
    End If

    HookKeyboard()

    'Réinitialise le presse papier pour éviter le message MSN...
    Clipboard.SetDataObject(0)

    cfgCameraBusyInVideoGrabber = false

    'Now that the form is loaded, set FormLoaded.
    FormLoaded = true

    ' FormLoaded is now True, so the Resize, slider, combo and checkbox handlers that check it
    ' react to the calls below.
    SelectFormSize()
    UpdateControlsTabModeLocal()
    UpdateControlsTabModeAssistance()
    UpdateStatusMessageAndToolTips()

    'Masque le Splash
    Splash.Hide()

    'Archive les fichiers s'il y en a
    ArchiveMediaFile()

    'Hide the Video Connexion related buttons
    lblTabModeAssistance.Visible=false
    ' These stay hidden while the image list is loaded and are shown again at the end of this
    ' method.
    btnConfig.Visible=false
    btnStartPreview.Visible = false

    'Affiche l'interface.
    Me.Show()

    Application.DoEvents()

    'Si la liste des ID car ne contient pas l'id voiture (Ex: lancement)
    'Tout chargement ID car ne peut etre effectué sur comboIdCar_Click.
    If Not comboIdCar.Items.Contains(comboIdCar.Text) Then
        ' Loads the list here only when the current ID is not one of the combo items; otherwise
        ' selecting an item loads it.
        UpdateImageList()
    End If

    lblTabModeAssistance.Visible = True
    btnConfig.Visible = True
    ' The preview button is shown only when a camera is present.
    btnStartPreview.Visible = IsCameraPresent()

End Sub

Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    ' Set first, before the devices are released and the config is saved.
    FormClosing = True
    Try
        ' The light is turned off before nvsi is released. The empty Catch covers the case where
        ' nvsi was never created.
        SetVisioClipCameraLightIntensity(0)
        ' Destruction de la camera si celle ci a pertmis l'ouverture du receveur propriétaire de la camera.
        nvsi = Nothing
    Catch
    End Try

    'Arrete correctement la VidConf (comble les memory-leaks: les composants activeX ne sont pas liberes par le garbage collector)
    'Ferme la fenêtre de config.
    AxMasterVidConf.HangUp("")
    ' Hang up, log off, then stop AV, and only after that stop the local grabber.
    AxMasterVidConf.Logoff()
    AxMasterVidConf.DeactivateAV()
    AxVideoGrabberNET1.Stop()
    If not ConfigForm is Nothing then ConfigForm.Close

    'Sauvegarde la config
    If FormLoaded Then SaveRegistryConfig() 'Sauvegarde des preferences utilisateurs
    Application.DoEvents

End Sub

Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    ' Skips resizing while minimized and on the resize that restores from minimized. OldState is
    ' stored after the test so the next event can see the previous state.
    If Not AvoidResize And FormLoaded and (OldState <> FormWindowState.Minimized) and (WindowState <> FormWindowState.Minimized) Then SelectFormSize

    OldState = WindowState

End Sub

Private Sub comboCallId_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles comboCallId.KeyUp

    'Permet de composer le numéro directement par la touche enter.
    If e.KeyCode = System.Windows.Forms.Keys.Return Then
        ' Reuses the click handler with no sender, and only when Dial is enabled.
        If btnDial.Enabled Then btnDial_Click(Nothing, Nothing)
    End If

End Sub

Private Sub comboIdCar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboIdCar.KeyPress

    ' Enter reloads the list only while file filtering is on.
    If e.KeyChar = ControlChars.Cr And chkFilterFile.Checked And FormLoaded Then
        'Change automatiquement la case de l'ID car en capitales à la frappe
        comboIdCar.Text = comboIdCar.Text.ToUpper
        UpdateImageList                       
    End If

End Sub

Private Sub comboIdCar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboIdCar.SelectedIndexChanged
    UpdateImageList
End Sub

Private Sub chkThumbs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    'il n'y existe plus d'ID car.
    If FormLoaded Then
        UpdateImageList
        
        AxVideoGrabberNET1.ClosePlayer()
        SelectedMediaFile = ""
        ' Leaves VideoGrabberState alone when it already matches state 1; otherwise it is reset to
        ' 0 after the player closes.
        If Not IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then VideoGrabberState = 0
        
        UpdateControlsState()
    End If

End Sub

'Ce sub appelle UpdateImageList
Private Sub chkFilterFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterFile.CheckedChanged

    'Check that the form is loaded before updating the UI.
    If FormLoaded Then
        SelectedMediaFile = ""
        ' A file being played is stopped before the filter setting changes and the list reloads.
        If Not IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
            'If it is itemChecked change, check if a file is currently being play or not and stop it.
            AxVideoGrabberNET1.Stop()
            ShowInactivityPicture()
            UpdateControlsState()
        End If

        ' Changement du réglage global...
        cfgFilterFiles = chkFilterFile.Checked
        System.Windows.Forms.Application.DoEvents

        'Updates the imagelistView
        UpdateImageList
    End If

End Sub

Private Sub tbrMediaPlayer_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrMediaPlayer.Scroll

    AxVideoGrabberNET1.PlayerFramePosition=tbrMediaPlayer.Value

End Sub

Private Sub btnMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    'Passage en mode assistance à distance.
    TabMode.SelectedTab = TabModeAssistance

End Sub

Private Sub lstMediaFiles_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
End Sub

'Ce sub appelle UpdateImageList
Private Sub ListView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyUp
    'Call btnDeleteFile_Click (lorsque l'on appuie sur le bouton suppr)

    If e.KeyCode = System.Windows.Forms.Keys.Delete and btnDeleteFile.Visible Then
        btnDeleteFile_Click(Nothing, Nothing)
    End If

End Sub

Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    ShowMedia()
    ListView1.Focus()
End Sub


Private Sub TabMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabMode.SelectedIndexChanged

    'Cette procedure permet de passer d'un mode à l'autre (LOCAL/CONNECTE) et gère les changements d'états

    If FormLoaded Then

        Application.DoEvents

        'Message d'état (indique pas de connection)
        stpVideoStatus.Text = ""

        'Si la camera est occupee par l'enregistreur desactive l'onglet video.
        If cfgCameraBusyInVideoGrabber Then
            ' While the grabber holds the camera, the assistance tab is refused. Setting
            ' SelectedTab raises this event again, and that pass also ends at Exit Sub.
            If TabMode.SelectedTab Is TabModeAssistance Then
                TabMode.SelectedTab = TabModeLocal
            End If

            Exit Sub
        End If


        'Si on est sur l'onglet assistance
        If Tabmode.SelectedTab Is TabModeAssistance Then

            AxMasterVidConf.MuteIncomingVideo = False

            If IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then

                'Le mode assistance n'est pas conçu pour être utilisé pendant la lecture de vidéos : affichage du logo inactivité
                ShowConnectingPicture()
                Application.DoEvents()

                VideoGrabberState = 0

                AxVideoGrabberNET1.StopPreview() 'Called only if the VGNET is initialized

                ' The remote slider takes the local brightness so the camera keeps the same light
                ' level across tabs.
                tbrBrigthnessRemote.Value = tbrBrightness.Value

                UpdateControlsTabModeLocal
                UpdateControlsTabModeAssistance

                ShowInactivityPicture()
                Application.DoEvents()
            End If

            'if not online, try to log on
            If IsState(VidConfState, VidConfState_LoggedOn) And Not IsState(VidConfState, VidConfState_ActiveAV) Then

                'And start transmiting
                AxMasterVidConf.ActivateAV
                Application.DoEvents()

                ' Marked only after ActivateAV has been called.
                SetState(VidConfState, VidConfState_ActiveAV) 'Marque le partage de données OK

                tbrBrigthnessRemote.Value = tbrBrightness.Value

                btnUseCamera.Text = rmstrings.GetString("btnShowPreview_Hide") ':: gere les fonctionnalites de la camera

                UpdateControlsState()

                'Affiche au poste local l'état de connexion.
                HideConnectingPicture()

            Else 'Else log on
                ' Si on n'est pas connecté, essaye de se connecter, en fonction des restrictions.
                LogonUser()
            End If

        Else

            'Si on vient de quitter un état assistance actif
            If Not IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then

                'Affiche au poste local l'état de connexion.
                If IsState(VidConfState, VidConfState_LoggingIn) Then
                    HideConnectingPicture()

                    'Il faut forcer un état d'attente d'assistance à distance
                    AxMasterVidConf.Logoff()

                Else

                    ShowConnectingPicture()

                End If

                AxMasterVidConf.DeactivateAV()
                ' Cleared together with DeactivateAV so the state matches the stopped data
                ' sharing.
                UnSetState(VidConfState, VidConfState_ActiveAV) 'Arrete le partage de données.

                btnUseCamera.Text = rmstrings.GetString("frmMain.btnStartPreview.Text")

                ' Reverse of the copy made on entering assistance: the local slider takes the
                ' remote value.
                tbrBrightness.Value = tbrBrigthnessRemote.Value
                ' Restarts the local preview after leaving assistance.
                btnStartPreview_Click(Nothing, Nothing)


            Else
                ' Still in conference: incoming video is muted on the local tab rather than the
                ' call being ended.
                AxMasterVidConf.MuteIncomingVideo = True
            End If

            UpdateControlsState()

        End If

    End If

End Sub

Private Sub tbrBrightness_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrBrightness.Scroll

    If IsVisioClipProxyOpen() And IsState(VideoGrabberState, VideoGrabberState_ShowCamera) Then
        ' Maps the slider position to a 0-100 percentage, then to the light scale in steps of 654.
        ' For a slider of 0..100 at 75, that is 75 * 654 = 49050. Math.Round rounds a .5 midpoint
        ' to the even value, so 12.5 % gives 12 * 654 = 7848.
        cfgVisioClipCameraBrightness = Round(((tbrBrightness.Value - tbrBrightness.Minimum) / (tbrBrightness.Maximum - tbrBrightness.Minimum)) * 100) * 654 

        ' Ajustement à la nouvelle échelle de luminosité. 65535 = Max 655350 = 100%.
        If cfgVisioClipCameraBrightness > 65530 Then
            ' Caps the value at 65530 before it reaches SetVisioClipCameraLightIntensity.
            cfgVisioClipCameraBrightness = 65530
        End If

        SetVisioClipCameraLightIntensity(CInt(cfgVisioClipCameraBrightness))
        RefreshBtnBrightness()
    Else
        ' Without the VisioClip light, brightness goes to the grabber's own processing: value * 2
        ' - 100, so 50 gives 0 and 75 gives 50.
        AxVideoGrabberNET1.VideoProcessing_Brightness = (tbrBrightness.Value*2)-100
    End If
    
    ' Moves focus off the slider after each change.
    txtFake.Focus()

End Sub

Private Sub tbrFocus_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbrFocus.KeyUp

    ' Pushes the focus only when the slider differs from the last applied position.
    If cfgFocusPosition <> tbrFocus.Value Then tbrFocus_Scroll(Nothing,Nothing)

End Sub

Private Sub btnInfinity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfinity.Click

    If Not cfgAutoFocus Then
        tbrFocus.Value = tbrFocus.Minimum
        Try
            ' nvsi may be missing when the VisioClip driver failed to load; the empty Catch covers
            ' that.
            nvsi.FocusPosition = tbrFocus.Value
        Catch
        End Try
    End If

End Sub

Private Sub btnInfinityRemote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfinityRemote.Click

    If Not cfgAutoFocus Then
        tbrFocusRemote.Value = tbrFocusRemote.Minimum
        ' Reuses the remote scroll handler so the infinity position is applied the same way as a
        ' drag.
        tbrFocusRemote_Scroll(Nothing, Nothing)
    End If

End Sub

'Permet de formater le champ en Majuscule et enlève tous les caractères interdits
Private Sub comboIdCar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboIdCar.TextChanged

    comboIdCar.Text = comboIdCar.Text.ToUpper
    ' Replacing Text puts the caret at the start, so it is moved back to the end.
    comboIdCar.SelectionStart = comboIdCar.Text.Length

    chkFilterFile.Enabled = comboIdCar.Text <> ""

    Dim InvalidChar As Char = IsFileNameValid(comboIdCar.Text)

    ' IsFileNameValid returns a space when the text is valid.
    If InvalidChar <> " " Then
        MsgBox(rmstrings.GetString("msgInvalidCharactersForFileName") & vbNewLine & """" & InvalidChar & """",MsgBoxStyle.Critical)
        ' Replace removes every occurrence of the one character found. Assigning Text raises
        ' TextChanged again, which checks for any other bad character.
        comboIdCar.Text = comboIdCar.Text.Replace(InvalidChar, vbNullString)
        comboIdCar.SelectionStart = comboIdCar.Text.Length
    End If
End Sub

Private Sub tbrSpeaker_ValueChanged(ByVal sender As System.Object, ByVal value As decimal) Handles tbrSpeaker.ValueChanged

    If FormLoaded Then

        'Cas du son desactive
        SetAudioVolume(tbrSpeaker.Value, cfgVolumeRecord)

        'Sinon mets a jour l'icone du son
        If (cfgVolumePlay < 3 And AxMasterVidConf.MuteIncomingAudio = false) Then
            ' A play volume below 3 counts as silent and mutes incoming conference audio. The icon
            ' changes only when the mute state changes.
            btnSpeaker.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_speaker_off_small.png"))
            AxMasterVidConf.MuteIncomingAudio = True
        Else
            If (AxMasterVidConf.MuteIncomingAudio = True) Then
                btnSpeaker.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_speaker_small.png"))
                AxMasterVidConf.MuteIncomingAudio = False
            End If
        End If

    End If
End Sub

Private Sub tbrMicrophone_ValueChanged(ByVal sender As System.Object, ByVal value As decimal) Handles tbrMicrophone.ValueChanged

    'Ne pas mettre ce tbrMicrophone.Value dans une variable globale dès le début, car le soundcard mixer n'a pas d'update de volume (suffisamment) en temps réél.
    If FormLoaded Then

        SetAudioVolume(cfgVolumePlay,tbrMicrophone.Value)

        'Sinon mets a jour l'icone du son
        if cfgVolumeRecord < 3 and AxMasterVidConf.MuteOutgoingAudio = False Then
            ' Same rule as the speaker: record volume below 3 mutes outgoing audio.
            btnMicrophone.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_microphone_off_small.png"))
            AxMasterVidConf.MuteOutgoingAudio = True
        Else
            If AxMasterVidConf.MuteOutgoingAudio = True Then
                btnMicrophone.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_microphone_small.png"))
                AxMasterVidConf.MuteOutgoingAudio = False
            End If
        End If

    End If

End Sub

'Son
Private Sub btnSpeaker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpeaker.Click
    'Cas du son desactive
    If AxMasterVidConf.MuteIncomingAudio Then
        ' Unmuting always sets the level to 50, not the level used before muting.
        SetAudioVolume(50, cfgVolumeRecord)
    Else
        SetAudioVolume(0, cfgVolumeRecord)
    End If
    UpdateAudioTrackbars
End Sub

Private Sub btnMicrophone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMicrophone.Click

    If AxMasterVidConf.MuteOutgoingAudio Then
        ' Unmuting always sets the level to 50, not the level used before muting.
        SetAudioVolume(cfgVolumePlay,50)
    Else
        SetAudioVolume(cfgVolumePlay,0)
    End If
    UpdateAudioTrackbars
End Sub

Private Sub btnFocusRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusRemote.Click

    If IsState(VidConfState, VidConfState_InP2PCommunication) Then

        cfgAutoFocus = Not(cfgAutoFocus)

        If cfgAutoFocus Then
            ' In state 4 the new setting is also sent over the data channel as "cfgAutoFocus=1" or
            ' "cfgAutoFocus=0".
            VidConfSendData(cfgDataChannelID, "cfgAutoFocus=1")
        Else
            VidConfSendData(cfgDataChannelID, "cfgAutoFocus=0")
        End If

    Else
        cfgAutoFocus = Not(cfgAutoFocus)
    End If

    UpdateControlsTabModeAssistance

End Sub

Private Sub btnFocus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocus.Click

    cfgAutoFocus = Not(cfgAutoFocus)
    UpdateControlsTabModeLocal

End Sub

Private Sub btnRecordPhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordPhoto.Click

    Dim strStampPhoto As String
    Dim strTempPhoto As String
    Dim dtStart As DateTime
    Dim iCount As Integer


    iCount = 0
    dtStart = DateTime.Now
    ' Both names carry the time only to the second, so two shots in the same second get the same
    ' file name.
    strTempPhoto = AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", dtStart) & "-temp~.jpg"
    strStampPhoto = AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", dtStart) & "-" & comboIdCar.Text & ".jpg"

    'Ajoute un message au log utilisateur
    Dim strLog As String

    'Force refresh of display
    Application.DoEvents()

    Sound.PlayWaveResource("snapshot.wav", True)

    cfgIdCar =comboIdCar.Text

    If comboIdCar.Text = "" Then

        ' The frame is captured before the ID dialog, so the photo shows the moment of the click,
        ' not the moment the ID was typed.
        AxVideoGrabberNET1.CaptureFrameTo(2, strTempPhoto)

        'Enter the id.
        EnterVehiculeID()

        'Ajoute l'ID car à la photo.
        If comboIdCar.Text <> "" Then
            Try
                ' The name is rebuilt with the ID just entered but keeps dtStart, so the timestamp
                ' still matches the capture time.
                strStampPhoto = AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", dtStart) & "-" & comboIdCar.Text & ".jpg"
                ' File.Copy does not overwrite; if the stamped name already exists it throws, the
                ' Catch logs it and the temp photo is not deleted.
                System.IO.File.Copy(strTempPhoto, strStampPhoto)
                strLog = "[VIDCONF] Local snapshot success : " & strStampPhoto
                VBTools.AddLog(strLog)

                'Delete TempPhoto
                System.IO.File.Delete(strTempPhoto)
            Catch exp As Exception
                strLog = "[VIDCONF] Local snapshot FAILED (" & exp.ToString & "): " & strStampPhoto
                VBTools.AddLog(strLog)
            End Try

            'Update FileList
            tmrRefreshFileList.Enabled=true
        Else
            ' In this branch cfgIdCar was empty when saved, so the combo goes back to empty.
            comboIdCar.Text = cfgIdCar
            System.IO.File.Delete(strTempPhoto)
            Sound.PlayWaveResource("bonk.wav", True)

            MsgBox(rmstrings.GetString("msgVehiculeIDCannotBeEmpty"),MsgBoxStyle.Exclamation)
        End If

    Else
        AxVideoGrabberNET1.CaptureFrameTo(2, strStampPhoto)

        'Update FileList
        tmrRefreshFileList.Enabled=true
    End If

End Sub

Private Sub btnRecordPhoto_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRecordPhoto.MouseDown

    btnRecordPhoto.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_photo_pressed.png"))

End Sub
Private Sub btnRecordPhoto_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRecordPhoto.MouseUp

    btnRecordPhoto.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_photo.png"))

End Sub

Private Sub btnRecordVideo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRecordVideo.MouseUp

    btnRecordVideo.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_video.png"))

End Sub
Private Sub btnRecordVideo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRecordVideo.MouseDown

    btnRecordVideo.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_video_pressed.png"))

End Sub

Private Sub btnRecordVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecordVideo.Click

    Dim dtStart As DateTime

    If comboIdCar.Text <> "" Then
        dtStart = DateTime.Now
        ' The state is set before StartRecording, so UpdateControlsState sees recording.
        VideoGrabberState = VideoGrabberState_RecordVideo
        ' The .wmv extension matches the ASF recording settings made in Load. The name carries the
        ' time to the second plus the vehicle ID.
        AxVideoGrabberNET1.RecordingFileName = AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", dtStart) & "-" & comboIdCar.Text & ".wmv"
        AxVideoGrabberNET1.HoldRecording = False
        AxVideoGrabberNET1.StartRecording()
        ' A new ID is inserted at the top of the combo list, once.
        If Not comboIdCar.Items.Contains(comboIdCar.Text) Then comboIdCar.Items.Insert(0,comboIdCar.Text)
       
        UpdateControlsState()
        
    Else
        EnterVehiculeID()
    End If

End Sub

Private Sub btnFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScreen.Click

    If AxVideoGrabberNET1.CurrentState <> vidgrab_NET.TxCurrentState.vsCS_Stop Then
        ' Full screen is switched on only when the grabber state is non-zero.
        AxVideoGrabberNET1.Display_FullScreen = True
        VBTools.AddLog("[VIDGRAB] FullScreen Mode")
    End If
    
End Sub

Private Sub btnFullScreen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFullScreen.MouseUp

    btnFullScreen.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_fullscreen.png"))

End Sub

Private Sub btnFullScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFullScreen.MouseDown

    btnFullScreen.Image = System.Drawing.Image.FromStream(APP.GetResource("btn_fullscreen_pressed.png"))

End Sub

Private Sub btnFlipVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlipVertical.Click

    cfgRotate = cfgRotate + 90
    ' Rotation steps by 90 and wraps after 270: 0, 90, 180, 270, 0.
    If cfgRotate > 270 then cfgRotate = 0

    ' Free-hand drawing is switched off through its click handler before the picture is rotated.
    If cfgFreeHandEnabled Then btnFreeHandDraw_Click(Nothing, Nothing)

    RefreshPictureDisplay()

End Sub

End Class 'frmMain
