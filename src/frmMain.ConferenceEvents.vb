' Handles the events of the master conference control, the data-conference interface and the
' file-transfer interface it hands out, and runs the assistance-mode logon. LogonUser starts
' either a password logon or a certificate logon; for a certificate logon the challenge then
' arrives in AxMasterVidConf_LogonSignatureRequest and is signed with the same certif. When dcIF2
' raises Ready, StartFileTransferInterface and StartPresentAndShare fetch ftIF and psIF or
' appSharingIF, and the handlers bound to those fields come alive. Peers exchange "name=value"
' text messages over a data channel, which DataReceived parses. Connection progress lives in
' VidConfState flags tested and changed through IsState, SetState and UnSetState, alongside the
' cfg* settings and the parallel ConferenceParticipants and ConferenceParticipantsConnected
' arrays, which ConferenceClosed resets for the next call.
Option Strict Off
Option Explicit On
Imports AxVidConfWrapLib
Imports VidConfWrapLib
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "VidConference Events"
    ''' <summary>
    ''' Ends a session on either outcome: a close while dialing out is a failed call, any other
    ''' close ends a live conference or peer-to-peer call, and both paths then clear the per-call
    ''' state.
    ''' </summary>
    Private Sub AxMasterVidConf_ConferenceClosed(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_ConferenceClosedEvent) Handles AxMasterVidConf.ConferenceClosed

        ' The DialingOut flag still set means the call never connected, so the user gets a failure
        ' message instead of the in-conference teardown.
        If IsState(VidConfState, VidConfState_DialingOut) Then
            UnSetState(VidConfState, VidConfState_DialingOut)
            stpFileInfo.Text = ""
            MsgBox(GetString("msgStConnexionFailed_CallFailed"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, GetString("msgStConnexionFailed_Title"))
            HideConnectingPicture()
        Else
            UnSetState(VidConfState, VidConfState_InConference)
            RefreshConferenceParticipantList()
            UnSetState(VidConfState, VidConfState_InP2PCommunication)
        End If
        ' Forgets what was learned from the remote side during the call. Because ftIF and dcIF2
        ' are WithEvents fields, setting them to Nothing also detaches the ft_ and dc2IF_ handlers
        ' until the next Ready event supplies new interfaces.
        cfgRemoteVisioClipCameraDevicePlugged = False
        AxSlaveVidConf1.Hide()
        AxSlaveVidConf2.Hide()
        AxSlaveVidConf3.Hide()
        AxSlaveVidConf4.Hide()
        cfgLocalIsSharing = False
        cfgRemoteIsSharing = False
        cfgDesktopSharingAvailable = False
        ftIF = Nothing
        dcIF2 = Nothing
        stpFileInfo.Text = ""
        If Not ConfigForm Is Nothing Then ConfigForm.InitStats()
        If Not dsForm Is Nothing Then dsForm.Hide()
        btnShareDesktop.Enabled = True
        Me.WindowState = FormWindowState.Normal
        ' AutoAccept is set back to True and the call chronometer stopped so the next session
        ' starts from the default behaviour.
        AxMasterVidConf.AutoAccept = True
        tmrChrono.Enabled = False

        TabMode.SelectedTab = TabModeAssistance

        ' Resets the video permutation and participant list first, so the layout, status text and
        ' buttons recomputed next reflect an empty session.
        VideoDisplayPermutation = False
        InitParticipantList()
        UpdateVidconfVideoPosition()
        UpdateStatusMessageAndToolTips()
        UpdateControlsTabModeAssistance()
        DoNotSearchUser = False
        ' Switching TopMost on then off brings the window to the front without leaving it
        ' permanently above other windows.
        Me.TopMost = True
        Me.TopMost = False

    End Sub
    Private Sub AxMasterVidConf_DataChannelClosed(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_DataChannelClosedEvent) Handles AxMasterVidConf.DataChannelClosed
        AddLog("[VIDCONF_CHANNELS] Data channel CLOSED : " & e.channelID)
    End Sub
    Private Sub AxMasterVidConf_DataChannelRejected(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_DataChannelRejectedEvent) Handles AxMasterVidConf.DataChannelRejected
        AddLog("[VIDCONF_CHANNELS] Data channel REJECTED : " & e.channelID)
    End Sub
    ''' <summary>
    ''' Pushes local camera settings to the peer as soon as a channel opens. Messages always go on
    ''' cfgDataChannelID, not on e.channelID, which is only logged alongside it.
    ''' </summary>
    Private Sub AxMasterVidConf_DataChannelCreated(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_DataChannelCreatedEvent) Handles AxMasterVidConf.DataChannelCreated
        AddLog("[VIDCONF_CHANNELS] Data channel CREATED : " & e.channelID & "/" & cfgDataChannelID)
        ' Camera, focus and auto-focus messages are sent only when IsVisioClipProxyOpen is True;
        ' the brightness value below is sent in every case.
        If IsVisioClipProxyOpen() Then
            VidConfSendData(cfgDataChannelID, "cfgRemoteVisioClipCameraDevicePlugged=1")
            VidConfSendData(cfgDataChannelID, "cfgFocusPosition=" & cfgFocusPosition)
            If cfgAutoFocus Then
                VidConfSendData(cfgDataChannelID, "cfgAutoFocus=1")
            Else
                VidConfSendData(cfgDataChannelID, "cfgAutoFocus=0")
            End If
        End If
        ' The "Init" prefix lets the receiver treat this as a first value: DataReceived applies it
        ' only when cfgIsTechliner is 1, and without the refresh and light matching done for a
        ' plain cfgRemoteBrightness message.
        VidConfSendData(cfgDataChannelID, "InitcfgRemoteBrightness=" & tbrBrigthnessRemote.Value)
    End Sub
    ''' <summary>
    ''' Each block tests whether the message starts with a key (IndexOf = 0) and takes the text
    ''' after the first "=". Prefix matching keeps keys apart: "InitcfgRemoteBrightness=40" gives
    ''' IndexOf("cfgRemoteBrightness") = 4, so only the first block runs. CInt raises an exception
    ''' on a non-numeric value.
    ''' </summary>
    Private Sub AxMasterVidConf_DataReceived(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_DataReceivedEvent) Handles AxMasterVidConf.DataReceived
        Dim msg As String
        msg = e.data
        AddLog("[VIDCONF_CHANNELS] Data RECEIVED: " & msg)

        Dim eToolbarArg As tagEToolbar
        Dim ipToolbarInterface As IToolbar

        ' VB "And" evaluates both sides; the message is applied only on a side where
        ' cfgIsTechliner equals 1.
        If msg.IndexOf("InitcfgRemoteBrightness") = 0 And cfgIsTechliner = 1 Then
            cfgRemoteBrightness = CInt(msg.Substring(msg.IndexOf("=") + 1))
            tbrBrigthnessRemote.Value = cfgRemoteBrightness
        End If

        If msg.IndexOf("cfgRemoteBrightness") = 0 Then
            cfgRemoteBrightness = CInt(msg.Substring(msg.IndexOf("=") + 1))
            tbrBrigthnessRemote.Value = cfgRemoteBrightness
            RefreshBtnBrightnessRemote()
            MatchVisioClipLightWithTbrRemoteBrightnessValue()
        End If

        ' The bandwidth chosen by the peer is used for both directions and mirrored into the local
        ' settings. For example, "cfgRemoteTransmitBandwidth=300" sets the trackbar,
        ' BandwidthTransmit, BandwidthReceive, cfgTransmitBandwidth and cfgReceiveBandwidth all to
        ' 300.
        If msg.IndexOf("cfgRemoteTransmitBandwidth") = 0 Then
            cfgRemoteTransmitBandwidth = CInt(msg.Substring(msg.IndexOf("=") + 1))
            tbrTransmitBandwidth.Value = cfgRemoteTransmitBandwidth
            AxMasterVidConf.BandwidthTransmit = cfgRemoteTransmitBandwidth
            AxMasterVidConf.BandwidthReceive = cfgRemoteTransmitBandwidth
            cfgTransmitBandwidth = cfgRemoteTransmitBandwidth
            cfgReceiveBandwidth = cfgRemoteTransmitBandwidth
            cfgRemoteTransmitBandwidth = cfgRemoteTransmitBandwidth
        End If

        ' Any message starting with this key sets the flag, whatever its value; nothing here
        ' clears it again, and only ConferenceClosed resets it.
        If msg.IndexOf("cfgRemoteVisioClipCameraDevicePlugged") = 0 Then
            cfgRemoteVisioClipCameraDevicePlugged = True
        End If

        ' Calling the trackbar's scroll handler with Nothing arguments runs the same logic as when
        ' the user moves it by hand.
        If msg.IndexOf("cfgFocusPosition") = 0 Then
            tbrFocusRemote.Value = CInt(msg.Substring(msg.IndexOf("=") + 1))
            tbrFocusRemote_Scroll(Nothing, Nothing)
        End If

        If msg.IndexOf("cfgAutoFocus") = 0 Then
            ' Only the exact value "1" turns auto-focus on, so "cfgAutoFocus=0" or an empty value
            ' turns it off. Turning it off sends back the local cfgFocusPosition so both sides
            ' share a starting position.
            cfgAutoFocus = (msg.Substring(msg.IndexOf("=") + 1) = "1")

            If Not cfgAutoFocus Then
                VidConfSendData(cfgDataChannelID, "cfgFocusPosition=" & cfgFocusPosition)
            End If

        End If

        ' "SharingDesktop=1" shows the present-and-share window with its menu and main toolbar,
        ' and any other value hides it and restores the form. Both branches act only when psIF is
        ' set, which StartPresentAndShare does only when cfgIsTechliner is nonzero.
        If msg.IndexOf("SharingDesktop") = 0 Then
            cfgRemoteIsSharing = (msg.Substring(msg.IndexOf("=") + 1) = "1")

            If cfgRemoteIsSharing Then

                If Not psIF Is Nothing Then

                    psIF.MenuEnabled = True
                    eToolbarArg = tagEToolbar.etbMain
                    ipToolbarInterface = psIF.GetToolbar(eToolbarArg)
                    ipToolbarInterface.SetVisibility(tagEToolbarVisibility.etcVisible)
                    psIF.ShowWindow()
                End If

            Else

                If Not psIF Is Nothing Then
                    psIF.HideWindow()
                    Me.TopMost = True
                    Me.TopMost = False
                    Me.WindowState = FormWindowState.Normal
                End If

            End If
        End If


        ' Update the buttons
        UpdateControlsTabModeAssistance()

    End Sub
#End Region

#Region "//// Mode ASSISTANCE ////"


    '/////////////////////////////////////////////////////////////////////////
    '                   LOGON USER FOR ASSISTANCE MODE
    '/////////////////////////////////////////////////////////////////////////
    Private Sub LogonUser()
        ' Starts an assistance-mode logon after three checks in order: the conference software
        ' version, the configured server, and whether the user is already logged on. Every path
        ' that gives up without logging on hides the connecting picture and, where shown, returns
        ' to the local tab.
        Dim strInputText As String = ""
        Dim strPassword As String = ""
        Dim isLoginByCertificate As Boolean
        Dim intIndex As Integer
        Dim Result As Integer

        ShowConnectingPicture()

        ' When isVidConfVersionOK is not 1, no logon is attempted; the user may instead open the
        ' installer download in the browser.
        If isVidConfVersionOK <> 1 Then

            Result = MsgBox("Souhaitez-vous télécharger et installer le logiciel VidConference pour utiliser cette fonctionnalité..." & Chr(13) & "Après l'installation du logiciel Vidconference, L'application VideoAssistance doit être redémarrée", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Configuration Mode Assistance")
            If Result = MsgBoxResult.Yes Then
                MsgBox("Cliquez sur Ok, puis cliquez sur 'Executer' à deux reprises." & Chr(13) & "L'installation du logiciel VidConference va alors démarrer." & Chr(13) & "Cliquez sur le bouton 'Suivant' à chaque nouvelle fenêtre" & Chr(13) & "Une fois l'installation terminée, relancer l'application VideoAssistance", MsgBoxStyle.Information)
                Process.Start("iexplore.exe", "https://downloads.example/Bin/VidConference.3.10.0.0.exe")
            End If
        Else

            ' With no server configured, a new frmConfig opens on its first tab with the
            ' new-server action triggered, unless ShowConfig returns True. This local ConfigForm
            ' is separate from the ConfigForm field that ConferenceClosed uses.
            If cfgCommunicationServer = "" Then

                MsgBox("Veuillez saisir le nom du serveur de communication pour le mode assistance..." & Chr(13) & "Ex : conference-server.example", MsgBoxStyle.Exclamation, "Configuration Mode Assistance")
                If Not ShowConfig Then
                    Dim ConfigForm As New frmConfig
                    ConfigForm.Show()
                    ConfigForm.tabConfig.SelectedIndex = 0
                    ConfigForm.btnNewServer_Click(Nothing, Nothing)
                End If

            Else

                ' Already logged on: nothing to do beyond hiding the connecting picture.
                If Not IsState(VidConfState, VidConfState_LoggedOn) Then
                    ' Si login by certificate
                    If cfgLogonByCertificate = 0 Then

                        ' The account prompt is skipped only when cfgIsTechliner is nonzero and
                        ' cfgIPN has "@" after its first character. For example, cfgIPN
                        ' "user@host" on such a machine logs on directly with the stored
                        ' credentials.
                        If cfgIsTechliner = 0 Or cfgIPN.IndexOf("@") < 1 Then
                            strInputText = InputBox(GetString("msgAskUseCurrentAccount_line1") & vbCrLf & vbCrLf & GetString("msgAskUseCurrentAccount_line2"), "Mode Assistance", cfgIPN)

                            ' A new account containing "@" asks for its password. Keeping the
                            ' default reuses the stored IPN and password. An empty answer, which
                            ' Cancel also gives, leaves both strings empty, so the check below
                            ' falls through to local mode.
                            If strInputText <> cfgIPN And strInputText.IndexOf("@") > -1 Then
                                strPassword = InputBox(GetString("frmWizard1.lblPassword.Text"))
                            Else
                                If strInputText <> "" Then
                                    strPassword = cfgPassword
                                    strInputText = cfgIPN
                                End If
                            End If
                        Else
                            strPassword = cfgPassword
                            strInputText = cfgIPN
                        End If

                        ' Si Identifiant en Identifiant@serveurcommunication.com
                        If strInputText.IndexOf("@") > 0 And strPassword <> "" Then


                            ' Logon needs "@" after the first character and a nonempty password;
                            ' "@host" gives IndexOf 0 and is refused. VidConfState is overwritten
                            ' with LoggingIn here, not combined through SetState, so any other
                            ' flags are dropped.
                            VidConfState = VidConfState_LoggingIn
                            AxMasterVidConf.HttpsProxyMode = vcwHttpsProxyModeEnum.vcwHttpsProxyMode_IP
                            AxMasterVidConf.HttpsProxyUseDefaultCredentials = False
                            ' A proxy login of the form "DOM\acct" is split at the backslash: part
                            ' 0 becomes the domain and part 1 the account. Without a backslash
                            ' InStr returns 0, the whole string becomes the account and the domain
                            ' is left as it was.
                            If InStr(cfgProxyIPN, "\") Then
                                Dim proxyLogin() As String
                                proxyLogin = Split(cfgProxyIPN, "\")
                                AxMasterVidConf.HttpsProxyCredentialsAccount = proxyLogin(1)
                                AxMasterVidConf.HttpsProxyCredentialsDomain = proxyLogin(0)
                            Else
                                AxMasterVidConf.HttpsProxyCredentialsAccount = cfgProxyIPN
                            End If

                            AxMasterVidConf.HttpsProxyCredentialsPassword = cfgProxyPassword

                            btnConfig.Enabled = False
                            stpFileInfo.Text = GetString("msgStConnecting")
                            stpConnectionStatus.Text = ""
                            stpVideoStatus.Text = ""

                            ' cfgIPN and cfgPassword are saved right after the Logon call, before
                            ' any result is known, so the next prompt offers this account as its
                            ' default.
                            AxMasterVidConf.Logon(strInputText, cfgCommunicationServer, strPassword, True, "")

                            ' Save the IPN of the user
                            cfgIPN = strInputText
                            cfgPassword = strPassword

                        Else
                            ' Si aucun User name / mdp n'a été renseigné. on repasse en mode LOCAL
                            HideConnectingPicture()
                            TabMode.SelectedTab = TabModeLocal
                        End If


                    Else
                        ' If Login By SmartCard

                        If Not smartCardMgr Is Nothing Then

                            ' Smart-card path. Certificates is indexed from 1. With a single
                            ' certificate it is used without asking; with several, frmCertificate
                            ' lists them all, and anything but OK returns to local mode. The logon
                            ' below reads certif.Context, so certif must hold a certificate by
                            ' then.
                            If smartCardMgr.Certificates.Count > 0 Then

                                ' Dans le cas ou un seul certificat est présent dans le token, on sélectionne directement ce certificat sans demande à l'utilisateur => Seule la saisie du PIN est demandée
                                If smartCardMgr.Certificates.Count = 1 Then
                                    Dim ipCertificate As SmartCardLib.ICertificate

                                    ipCertificate = smartCardMgr.Certificates.Item(1)
                                    certif = New Certificate(ipCertificate.Context, ipCertificate.FriendlyName)
                                Else
                                    Dim ipCertificate As SmartCardLib.ICertificate
                                    Dim listCertificate As Certificate

                                    CertificateForm = New frmCertificate

                                    ' Délister tous les certificats disponible dans la ListBoxCertificate
                                    For intIndex = 1 To smartCardMgr.Certificates.Count
                                        ipCertificate = smartCardMgr.Certificates.Item(intIndex)

                                        listCertificate = New Certificate(ipCertificate.Context, ipCertificate.FriendlyName)
                                        CertificateForm.ListBoxCertificate.Items.Add(listCertificate)
                                    Next
                                    ' Afficher la fenêtre de sélection des certificats
                                    If CertificateForm.ShowDialog() <> DialogResult.OK Then
                                        HideConnectingPicture()
                                        MsgBox("[VIDCONF] No Certificate. Please select a certificate")
                                        AddLog("[VIDCONF] No Certificate. Please select a certificate")
                                        TabMode.SelectedTab = TabModeLocal
                                        Exit Sub
                                    End If
                                End If

                                ' Proxy settings are applied the same way as for the password
                                ' logon, with a "DOM\acct" login split into domain and account.
                                AxMasterVidConf.HttpsProxyMode = vcwHttpsProxyModeEnum.vcwHttpsProxyMode_IP
                                AxMasterVidConf.HttpsProxyUseDefaultCredentials = False
                                If InStr(cfgProxyIPN, "\") Then
                                    Dim proxyLogin() As String
                                    proxyLogin = Split(cfgProxyIPN, "\")
                                    AxMasterVidConf.HttpsProxyCredentialsAccount = proxyLogin(1)
                                    AxMasterVidConf.HttpsProxyCredentialsDomain = proxyLogin(0)
                                Else
                                    AxMasterVidConf.HttpsProxyCredentialsAccount = cfgProxyIPN
                                End If
                                AxMasterVidConf.HttpsProxyCredentialsPassword = cfgProxyPassword

                                btnConfig.Enabled = False
                                stpFileInfo.Text = GetString("msgStConnecting")
                                stpConnectionStatus.Text = ""
                                stpVideoStatus.Text = ""

                                ' The certificate logon passes the card's certificate context. The
                                ' challenge that follows arrives in
                                ' AxMasterVidConf_LogonSignatureRequest, which signs it with this
                                ' same certif.
                                isLoginByCertificate = AxMasterVidConf.LogonByCertificate(cfgCommunicationServer, certif.Context)

                                AddLog("[VIDCONF] LogonByCertificate: Login with certificate. return " & isLoginByCertificate)

                            Else
                                ' The token is present but holds no certificate, so assistance
                                ' mode is abandoned.
                                HideConnectingPicture()
                                MsgBox("[VIDCONF] No Certificate. Please insert USB Token !")

                                AddLog("[VIDCONF] No Certificate. Please insert USB Token !")
                                TabMode.SelectedTab = TabModeLocal

                            End If

                        Else
                            ' Without a smart-card manager no certificate logon is possible, so
                            ' the form falls back to local mode and logs a warning.
                            HideConnectingPicture()
                            TabMode.SelectedTab = TabModeLocal

                            AddLog("[VIDCONF] WARN - SmartCard: SmartCardMgr is NULL!")
                        End If

                    End If

                Else
                    HideConnectingPicture()
                End If
            End If
        End If


    End Sub

    ' Receive a Challenge from the serveur
    Private Sub AxMasterVidConf_LogonSignatureRequest(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_LogonSignatureRequestEvent) Handles AxMasterVidConf.LogonSignatureRequest
        ' Answers the server's logon challenge by signing it with the smart card through
        ' certif.Context and passing the signature to LogonChallengeResponse. Both the challenge
        ' and the outcome are logged.
        Dim msg As String
        Dim challengeResponse As Boolean

        ' Log: Challenge received
        msg = "[VIDCONF] LogonSignatureRequest : " & e.challenge
        AddLog(msg)

        If Not smartCardMgr Is Nothing Then

            Dim strSignature As String
            Try
                ' SignChallenge raising an exception is reported as a certificate mismatch: the
                ' user is logged off and returned to the local tab.
                strSignature = smartCardMgr.SignChallenge(certif.Context, e.challenge)
            Catch ex As Exception
                msg = "[VIDCONF] Certificate mismatch"
                AddLog(msg)
                MsgBox("[VIDCONF] Certificate mismatch")
                AxMasterVidConf.Logoff()
                TabMode.SelectedTab = TabModeLocal
            End Try

            challengeResponse = AxMasterVidConf.LogonChallengeResponse(e.challenge, strSignature)

            msg = "[VIDCONF] LogonChallengeResponse: Login with signed challenge. return " & challengeResponse
            AddLog(msg)

        Else
            ' Log: Alert SmartCardMgr is NULL
            msg = "[VIDCONF] WARN - SmartCard: SmartCardMgr is NULL!"
            AddLog(msg)

        End If
    End Sub
#End Region


#Region "File Transfer"


    ''' <summary>
    ''' Called from dc2IF_Ready once the data conference is up. It fetches the file-transfer
    ''' interface into ftIF through GetFileTransferInterface. Since ftIF is a WithEvents field, this
    ''' connects the ft_ handlers below. Received files are written to
    ''' AxVideoGrabberNET1.StoragePath.
    ''' </summary>
    Function StartFileTransferInterface()
        Dim ipErrorCode As Integer
        Dim msg As String
        If dcIF2 Is Nothing Then
            msg = "[VIDCONF_FILE_TRANSFER] Could not get data conference interface II."
            AddLog(msg)

        Else

            msg = "[VIDCONF_FILE_TRANSFER] Retrieve DC Interface II returns : " & ipErrorCode.ToString()
            AddLog(msg)

            msg = "[VIDCONF_FILE_TRANSFER] dcIF2.Availability = " & dcIF2.Availability.ToString()
            AddLog(msg)

            ipErrorCode = dcIF2.GetFileTransferInterface(ftIF)

            msg = "[VIDCONF_FILE_TRANSFER] Retrieve File Transfer Interface returns : " & ipErrorCode.ToString()
            AddLog(msg)
            ftIF.FileTransferReceiveDirectory = AxVideoGrabberNET1.StoragePath
        End If

    End Function
    ''' <summary>
    ''' Also called from dc2IF_Ready. When cfgIsTechliner is nonzero it fetches the
    ''' present-and-share GUI into psIF, which DataReceived shows or hides on "SharingDesktop"
    ''' messages; otherwise it fetches the application-sharing interface into appSharingIF. Nothing
    ''' is fetched while dcIF2 is Nothing.
    ''' </summary>
    Function StartPresentAndShare()
        Dim ipErrorCode As VidConfWrapLib.vcwReturnCodeEnum
        Dim msg As String
        If dcIF2 Is Nothing Then
            msg = "[VIDCONF_PERSENTandSHARE] Could not get data conference interface II."
            AddLog(msg)

        Else

            msg = "[VIDCONF_PERSENTandSHARE] Retrieve DC Interface II returns : " & ipErrorCode.ToString()
            AddLog(msg)

            msg = "[VIDCONF_PERSENTandSHARE] dcIF2.Availability = " & dcIF2.Availability.ToString()
            AddLog(msg)

            msg = "[VIDCONF_PERSENTandSHARE] Retrieve Present and Share Interface returns : " & ipErrorCode.ToString()
            AddLog(msg)
        End If

        If Not dcIF2 Is Nothing Then

            If cfgIsTechliner <> 0 Then

                ipErrorCode = dcIF2.GetPresentAndShareGUI(psIF)

                msg = "[VIDCONF_AppSHARE] Retrieve PresentAndShareGUI Interface: method returns " & ipErrorCode.ToString()
                AddLog(msg)
            Else
                ipErrorCode = dcIF2.GetApplicationSharingInterface(appSharingIF)

                msg = "[VIDCONF_AppSHARE] Retrieve Application Sharing Interface: method returns " & ipErrorCode.ToString()
                AddLog(msg)
            End If

        End If

    End Function
    ''' <summary>
    ''' Stores the file name, size, direction and ID in the FileTransfer_ fields, because the
    ''' Progress and Completed events receive only the transfer ID. The outgoing video is muted
    ''' while sending and unmuted in ft_FileTransferCompleted.
    ''' </summary>
    Private Sub ft_FileTransferStarted(ByVal fileTransferID As String, ByVal fullFilePath As String, ByVal fileSize As UInteger, ByVal isIncomingTransfer As Boolean, ByVal member As VidConfWrapLib.member) Handles ftIF.FileTransferStarted
        Dim msg As String

        SetState(VidConfState, VidConfState_TransferingFile)

        FileTransfer_FileName = System.IO.Path.GetFileName(fullFilePath)
        FileTransfer_FileSize = CLng(fileSize)
        FileTransfer_isIncoming = isIncomingTransfer
        FileTransfer_TransferID = fileTransferID

        If isIncomingTransfer Then
            msg = "[VIDCONF_FILE_TRANSFER]Start receiving file : " & FileTransfer_FileName & " - Size=" & FileTransfer_FileSize.ToString()
            AddLog(msg)
        Else
            AxMasterVidConf.MuteOutgoingVideo = True
            msg = "[VIDCONF_FILE_TRANSFER]Start sending file : " & FileTransfer_FileName & " - Size=" & FileTransfer_FileSize.ToString()
            AddLog(msg)
        End If
    End Sub
    ''' <summary>
    ''' Clears the transfer flag and restores outgoing video. For an incoming file it then fills in
    ''' the vehicle ID, refreshes the image list and, if the user agrees, switches to the local tab
    ''' and selects the received file.
    ''' </summary>
    Private Sub ft_FileTransferCompleted(ByVal fileTransferID As String) Handles ftIF.FileTransferCompleted
        UnSetState(VidConfState, VidConfState_TransferingFile)
        AxMasterVidConf.MuteOutgoingVideo = False
        Application.DoEvents()

        AddLog("[VIDCONF_FILE_TRANSFER]Transfer complete file : " & FileTransfer_FileName & " - Size=" & FileTransfer_FileSize.ToString())

        If FileTransfer_isIncoming = True Then
            ' pre-select the vehicule ID in the combo box based on the file name
            comboIdCar.Text = GetVehiculeIDFromFileName(FileTransfer_FileName)
            If Not comboIdCar.Items.Contains(comboIdCar.Text) And comboIdCar.Text <> "" Then
                comboIdCar.Items.Insert(0, comboIdCar.Text)
            End If

            Dim Result As MsgBoxResult = MsgBox(GetString("msgShowFileReceived") & vbCrLf & FileTransfer_FileName, MsgBoxStyle.YesNo + MsgBoxStyle.Question)

            ' UpdateImageList runs before the answer is checked, so the list includes the new file
            ' whichever button was pressed.
            UpdateImageList()
            If Result = MsgBoxResult.Yes Then
                TabMode.SelectedTab = TabModeLocal
                ' DoEvents lets the tab switch finish before ListView1 is searched for an item
                ' whose text equals the received file name; only the first match is selected and
                ' scrolled into view.
                Application.DoEvents()

                Dim item As ListViewItem
                For Each item In ListView1.Items

                    If item.Text = FileTransfer_FileName Then
                        ListView1.Items.Item(ListView1.Items.IndexOf(item)).Selected = True
                        ListView1.EnsureVisible(ListView1.Items.IndexOf(item))
                        Exit For
                    End If
                Next

            End If

        End If


    End Sub

    Private Sub ft_FileTransferAborted(ByVal fileTransferID As String) Handles ftIF.FileTransferAborted
        AddLog("[VIDCONF_FILE_TRANSFER] FileTransferAborted fileTransferID=" & fileTransferID)
    End Sub

    Private Sub ft_FileTransferProgress(ByVal fileTransferID As String, ByVal transferredBytes As UInteger) Handles ftIF.FileTransferProgress
        Dim strText As String
        If FileTransfer_isIncoming Then
            strText = GetString("msgReceivingFile") & "... "
        Else
            strText = GetString("msgSendingFile") & "... "
        End If
        ' Converting to Long before multiplying keeps 100 × bytes from overflowing UInteger on
        ' files above about 42 MB. For example, 512000 of 1024000 bytes gives 50%. Math.Round
        ' rounds halves to even, so 2.5 shows as 2.
        stpFileInfo.Text = strText & CStr(Math.Round((100 * CLng(transferredBytes)) / FileTransfer_FileSize)) & "%"

    End Sub


#End Region

#Region "Data Conference"
    ''' <summary>
    ''' The data conference is ready only now, so both interface fetches are made here, file
    ''' transfer first and then sharing.
    ''' </summary>
    Private Sub dc2IF_Ready() Handles dcIF2.Ready
        AddLog("Event: DcReady IsReady=" & dcIF2.IsReady.ToString)

        Call StartFileTransferInterface()
        Call StartPresentAndShare()

    End Sub

#End Region


#Region "Add / Remove Participant"

    ''' <summary>
    ''' Only inside a conference are the display name, the fixed 200 bandwidth in both directions
    ''' and the participant arrays updated. A returning member is marked connected again in place. A
    ''' new member takes the first "" slot: with ["a", "", ""], "b" goes to index 1. With no empty
    ''' slot, IndexOf gives -1 and the store raises IndexOutOfRangeException.
    ''' </summary>
    Private Sub AxMasterVidConf_MemberJoined(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_MemberJoinedEvent) Handles AxMasterVidConf.MemberJoined
        Dim memberName As String

        AxMasterVidConf.GetDisplayNameForMember(e.userId, memberName)

        If IsState(VidConfState, VidConfState_InConference) Then

            ConferenceName = AxMasterVidConf.RemoteDisplayName

            cfgTransmitBandwidth = 200
            cfgReceiveBandwidth = 200

            AxMasterVidConf.BandwidthTransmit = cfgTransmitBandwidth
            AxMasterVidConf.BandwidthReceive = cfgReceiveBandwidth

            UpdateControlsState()

            ' il avait été déconnecté
            If Array.IndexOf(ConferenceParticipants, e.userId) > -1 Then
                ConferenceParticipantsConnected(Array.IndexOf(ConferenceParticipants, e.userId)) = True
                ' Il se connecte pour la première fois
            Else
                ConferenceParticipants(Array.IndexOf(ConferenceParticipants, "")) = e.userId
                ConferenceParticipantsConnected(Array.IndexOf(ConferenceParticipants, e.userId)) = True
            End If

            ' The member matching ConferenceCotechParticipant becomes the shown video as soon as
            ' it joins.
            If e.userId = ConferenceCotechParticipant Then
                CurrentlyShowedParticipant = e.userId
            End If

            UpdateVidconfVideoPosition()

            AddLog("[VIDSOFT] Member joined the conference : " & memberName & "(" & e.userId & ")" & " - # of attendees : " & AxMasterVidConf.ConferenceMemberCount)

            RefreshConferenceParticipantList()

        End If

        ' In a peer-to-peer call, whoever joins becomes the shown participant.
        If IsState(VidConfState, VidConfState_InP2PCommunication) Then
            ' affichage par defaut en mode Assistance du premier participant à se connecter
            CurrentlyShowedParticipant = e.userId

        End If


    End Sub

    ''' <summary>
    ''' Marks a leaving member as disconnected and, if it was the one shown, picks another connected
    ''' member. The loop has no early exit, so the last qualifying entry wins. For example, with
    ''' ["a", "b", "c"] connected [False, True, True] after "a" leaves, the result is "c".
    ''' </summary>
    Private Sub AxMasterVidConf_MemberLeft(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_MemberLeftEvent) Handles AxMasterVidConf.MemberLeft

        If IsState(VidConfState, VidConfState_InConference) Then

            Dim memberName As String
            Dim iCounter As Integer

            AxMasterVidConf.GetDisplayNameForMember(e.userId, memberName)

            AddLog("[VIDSOFT] Member left the conference : " & memberName & "(" & e.userId & ")" & " - # of attendees : " & AxMasterVidConf.ConferenceMemberCount)

            ' se mettre en statut deconnecté
            If Array.IndexOf(ConferenceParticipants, e.userId) > -1 Then
                ConferenceParticipantsConnected(Array.IndexOf(ConferenceParticipants, e.userId)) = False
            End If

            ' Si la personne qui est affichée à l'ecran est déconnectée, on choisi la prochaine dans la liste qui est connectée
            If e.userId = CurrentlyShowedParticipant And UBound(ConferenceParticipants) > 0 Then


                For iCounter = 0 To UBound(ConferenceParticipants)

                    If CurrentlyShowedParticipant <> ConferenceParticipants(iCounter) And ConferenceParticipantsConnected(iCounter) Then
                        CurrentlyShowedParticipant = ConferenceParticipants(iCounter)
                    End If
                Next
            End If

            RefreshConferenceParticipantList()

            UpdateVidconfVideoPosition()

        End If

    End Sub

    ''' <summary>
    ''' The slave controls only trigger a new video layout when someone joins them; the participant
    ''' bookkeeping stays with the master control.
    ''' </summary>
    Private Sub AxSlaveVidConf1_MemberJoined(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_MemberJoinedEvent) Handles AxSlaveVidConf1.MemberJoined
        UpdateVidconfVideoPosition()
    End Sub
    Private Sub AxSlaveVidConf2_MemberJoined(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_MemberJoinedEvent) Handles AxSlaveVidConf2.MemberJoined
        UpdateVidconfVideoPosition()
    End Sub
    Private Sub AxSlaveVidConf3_MemberJoined(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_MemberJoinedEvent) Handles AxSlaveVidConf3.MemberJoined
        UpdateVidconfVideoPosition()
    End Sub
    Private Sub AxSlaveVidConf4_MemberJoined(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_MemberJoinedEvent) Handles AxSlaveVidConf4.MemberJoined
        UpdateVidconfVideoPosition()
    End Sub
#End Region
#Region "VidConference Tools"

    ''' <summary>
    ''' Returns True when the local grabber is open, exclusive or not, on
    ''' cfgVisioClipCameraProxyDeviceNumber. It also returns True when, during ActiveAV, the camera
    ''' the conference control reports for GetDeviceIndex(3, …) has "PROXY" in its name, in any
    ''' case. A camIndex of -1 leaves camName empty, so that second test fails.
    ''' </summary>
    Function IsVisioClipProxyOpen() As Boolean
        Dim camName As String = ""
        Dim camIndex As Integer = -1
        ' Si Visioclip local ouvert OU Visioclip distant ouvert
        IsVisioClipProxyOpen = (AxVideoGrabberNET1.CurrentState = vidgrab_NET.TxCurrentState.CameraState_EXCLUSIF Or AxVideoGrabberNET1.CurrentState = vidgrab_NET.TxCurrentState.CameraState_NONEXCLUSIF) And AxVideoGrabberNET1.VideoDevice = cfgVisioClipCameraProxyDeviceNumber

        If IsState(VidConfState, VidConfState_ActiveAV) Then
            AxMasterVidConf.GetDeviceIndex(3, camIndex)
            If camIndex > -1 Then
                camName = AxMasterVidConf.GetDeviceName(3, camIndex)
            End If
        End If


        IsVisioClipProxyOpen = IsVisioClipProxyOpen Or camName.ToUpper.IndexOf("PROXY") > -1

    End Function

#End Region

End Class
