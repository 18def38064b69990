Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Threading
Imports System.Globalization.CultureInfo
Imports System.Diagnostics
Imports System.Resources
Imports VidConfWrapLib.member

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'LANGAGES

    ' videoconf


#Region " Windows Form Designer generated code "



#End Region

    ''' <summary>
    ''' Builds a wildcard user search from the text typed in the combo, posts it to cfgVidsoftEscURL
    ''' and rebuilds the combo's items from the reply. SearchUserResultEmailUserIdMatch is filled
    ''' alongside the items, so the user id at index i belongs to the email shown by item i. The
    ''' drop-down is forced open, with ForcedDroppedDown set, whether or not any user was found.
    ''' </summary>
    Private Sub SearchUser(ByRef combo As System.Windows.Forms.ImageCombo)
        Dim requete As String

        Dim item As New System.Windows.Forms.ImageComboItem


        Dim XMLData As String

        ' The typed text is wrapped in asterisks before XMLForUserSearch builds the request, so
        ' typing "dup" searches for "*dup*".
        XMLData = XMLForUserSearch("*" & combo.Text & "*")

        Debug.WriteLine("--------------- QUERY -----------")
        Debug.WriteLine(XMLData)
        ' The items are cleared before the request is sent, so results from an earlier search
        ' never mix with new ones, and the no-result entry replaces them too.
        combo.Items.Clear()
        requete = EasyHttp.Send(cfgVidsoftEscURL, XMLData, EasyHttp.HTTPMethod.HTTP_POST, "")
        ' The array is reset to one slot. Each user found writes its id into the last slot and
        ' then grows the array by one, which leaves one spare slot after the loop that is trimmed
        ' below.
        ReDim SearchUserResultEmailUserIdMatch(0)

        ' The reply is scanned as plain text, not parsed as XML. Each "<ListedUser" occurrence
        ' counts as one result.
        If requete.IndexOf("<ListedUser") > 0 Then
            Dim email As String
            Debug.WriteLine("--------------- RESULT -----------")
            Debug.WriteLine(requete)
            Dim userId As String
            ' Each pass eats the front of requete. The Substring here and the ones inside
            ' GetNextXMLValue drop everything up to the value just read, so this IndexOf then
            ' finds the next user still to be read.
            While requete.IndexOf("<ListedUser") > 0
                item = New System.Windows.Forms.ImageComboItem
                ' Skipping 7 characters, the length of "InCall=", leaves requete starting at the
                ' attribute's opening quote, so "true" found at index 1 means the attribute's
                ' value is true.
                requete = requete.Substring(requete.IndexOf("InCall=") + 7)
                Dim InCall As Boolean
                InCall = requete.IndexOf("true") = 1
                ' The values are read strictly forward: each GetNextXMLValue call throws away the
                ' text before it. Within each user, UserId, Email and CurrentOnlineState must
                ' appear in that order.
                userId = GetNextXMLValue(requete, "UserId")
                SearchUserResultEmailUserIdMatch(UBound(SearchUserResultEmailUserIdMatch)) = userId

                email = GetNextXMLValue(requete, "Email")
                Dim online As Boolean = (GetNextXMLValue(requete, "CurrentOnlineState") = "ONLINE")
                ' The image index is chosen as follows: 0 when not online, 1 when online, and 2
                ' when online and in a call. A user marked InCall whose state is not ONLINE still
                ' gets 0.
                If online Then
                    item.ImageIndex = 1
                    If InCall Then
                        item.ImageIndex = 2
                    End If
                Else
                    item.ImageIndex = 0
                End If
                item.Text = email
                combo.Items.Add(item)
                ' Example with two users: the array holds slot 0, grows to slots 0..1 after the
                ' first user and to 0..2 after the second, and the trim below leaves 0..1, holding
                ' both ids.
                ReDim Preserve SearchUserResultEmailUserIdMatch(UBound(SearchUserResultEmailUserIdMatch) + 1)
            End While
            ReDim Preserve SearchUserResultEmailUserIdMatch(UBound(SearchUserResultEmailUserIdMatch) - 1)
            ForcedDroppedDown = True
            combo.DroppedDown = True

        Else
            ' This is the item created at the declaration. It gets only the message text and no
            ' image index.
            item.Text = "No Result found..."
            combo.Items.Add(item)
            ForcedDroppedDown = True
            combo.DroppedDown = True
        End If

    End Sub

    ''' <summary>
    ''' Returns the text between the first "&lt;tag&gt;" and the next "&lt;/tag&gt;". Because data
    ''' is ByRef, the caller's string is left starting just after the opening tag, which is how
    ''' SearchUser walks forward through the reply. Example: data
    ''' "&lt;Email&gt;a@b&lt;/Email&gt;&lt;X&gt;" with tag "Email" returns "a@b", and data becomes
    ''' "a@b&lt;/Email&gt;&lt;X&gt;". If the closing tag is absent, IndexOf gives -1 and
    ''' Substring(0, -1) throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Function GetNextXMLValue(ByRef data As String, ByVal tag As String) As String
        Dim begin_tag As String
        Dim end_tag As String
        Dim XMLValue As String

        begin_tag = "<" & tag & ">"
        end_tag = "</" & tag & ">"
        data = data.Substring(data.IndexOf(begin_tag) + begin_tag.Length)
        XMLValue = data.Substring(0, data.IndexOf(end_tag))

        GetNextXMLValue = XMLValue
    End Function

    ''' <summary>
    ''' Restores the lists and settings that SaveRegistryConfig writes, using the same value names
    ''' under the current user's application key. Each numbered list is read upward from index 0
    ''' until the first missing or empty value, so a gap stops that list. The first-launch default
    ''' server is applied even when the key does not exist.
    ''' </summary>
    Private Sub LoadRegistryConfig()

        Dim cpt As Integer
        Dim Val As String = "-"
        cpt = 0
        Dim RK As RegistryKey

        RK = Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance", False)
        If Not RK Is Nothing Then
            ' Val starts as "-" only so the loop runs at least once. GetValue returns Nothing for
            ' a missing name, and Nothing compares equal to "" in VB string comparison, which ends
            ' the loop.
            While Val <> ""
                Val = RK.GetValue("LastDir" & cpt)

                If Val <> "" Then
                    LastMediaDirs(cpt) = Val
                End If

                cpt = cpt + 1
            End While

            ' LastDirUsed takes priority, and the first remembered directory is the fallback. If
            ' neither exists, CurMediaDir keeps whatever value it already had.
            If RK.GetValue("LastDirUsed", "").Length > 0 Then
                CurMediaDir = RK.GetValue("LastDirUsed")
            ElseIf LastMediaDirs(0) <> "" Then
                CurMediaDir = LastMediaDirs(0)
            End If

            Val = "-"
            cpt = 0
            While Val <> ""
                Val = RK.GetValue("LastServer" & cpt)
                If Val <> "" Then
                    LastCommunicationServers(cpt) = Val
                End If
                cpt = cpt + 1
            End While

            Val = "-"
            cpt = 0
            While Val <> ""
                Val = RK.GetValue("LastCallId" & cpt)
                Try

                    ' Entries containing "..." are skipped because that suffix marks the prompt
                    ' text InitFormLabels puts in these combos. Entries already present in
                    ' comboCallId are also skipped. All five call-id combos receive the same list.
                    If Val <> "" And Val.IndexOf("...") = -1 And comboCallId.Items.IndexOf(Val) = -1 Then
                        comboCallId.Items.Add(Val)
                        comboCallId2.Items.Add(Val)
                        comboCallId3.Items.Add(Val)
                        comboCallId4.Items.Add(Val)
                        comboCallId5.Items.Add(Val)
                    End If
                    cpt = cpt + 1
                Catch
                End Try
            End While

            If RK.GetValue("LastDirUsed") <> "" Then
                CurMediaDir = RK.GetValue("LastDirUsed")
            End If
            cfgCommunicationServer = RK.GetValue("LastServerUsed")
            ' The combo text is blanked, while the saved LastIdCarUsed value goes into cfgIdCar.
            comboIdCar.Text = ""
            cfgIdCar = RK.GetValue("LastIdCarUsed")
            cfgIPN = RK.GetValue("cfgIPN")
            cfgIntranetConnexion = RK.GetValue("cfgIntranetConnexion")
            cfgProxyIPN = RK.GetValue("cfgProxyIPN")

            ' Stored passwords are passed through SimpleCrypt, the same function
            ' SaveRegistryConfig applies before writing them. They are read only when present, so
            ' a missing value leaves the current setting unchanged.
            If RK.GetValue("cfgProxyPassword") <> "" Then cfgProxyPassword = SimpleCrypt(RK.GetValue("cfgProxyPassword"))
            If RK.GetValue("cfgPassword") <> "" Then cfgPassword = SimpleCrypt(RK.GetValue("cfgPassword"))

            cfgVolumePlay = RK.GetValue("cfgVolumePlay")
            ' Any stored volume below 10 is replaced by 50, and the same rule applies to the
            ' record volume below.
            If cfgVolumePlay < 10 Then cfgVolumePlay = 50
            cfgVolumeRecord = RK.GetValue("cfgVolumeRecord")
            If cfgVolumeRecord < 10 Then cfgVolumeRecord = 50

            cfgAudioDevice = RK.GetValue("cfgAudioDevice")
            cfgAudioInput = RK.GetValue("cfgAudioInput")

            cfgVideosource = RK.GetValue("cfgVideosource")

            cfgVideoDevice = RK.GetValue("cfgVideoDevice")


            LastVidconfOCXVersion = RK.GetValue("LastVidconfOCXVersion")
            RK.Close()

        End If

        ' On first launch the default server overrides what the registry held, both as the first
        ' remembered server and as the current one.
        If VBTools.GetFirstTimeLaunch() Then
            LastCommunicationServers(0) = cfgDefaultCommunicationServer
            cfgCommunicationServer = cfgDefaultCommunicationServer
            comboIdCar.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Writes the settings back under the key that LoadRegistryConfig reads, creating the key if it
    ''' is missing. Numbered lists are written for indices 0 to 19 at most, and empty list slots and
    ''' empty credentials are not written, so a value stored earlier under that name stays in the
    ''' registry.
    ''' </summary>
    Public Sub SaveRegistryConfig()
        Dim cpt As Integer
        Dim maxcpt As Integer
        cpt = 0
        maxcpt = 0

        Dim RK As RegistryKey
        RK = Registry.CurrentUser.CreateSubKey("Software\Jalberex\VideoAssistance")

        ' Example: with 30 remembered directories, only LastDir0 to LastDir19 are written, because
        ' maxcpt is capped at 19.
        maxcpt = LastMediaDirs.Length - 1
        If maxcpt > 19 Then
            maxcpt = 19
        End If
        For cpt = 0 To maxcpt
            ' Mise à jour du registre en sauvegardant tous les derniers médias utilisés
            If LastMediaDirs(cpt) <> "" Then
                RK.SetValue("LastDir" & cpt, LastMediaDirs(cpt))
            End If
        Next

        If Not CurMediaDir Is Nothing Then
            RK.SetValue("LastDirUsed", CurMediaDir)
        End If

        maxcpt = LastCommunicationServers.Length - 1
        If maxcpt > 19 Then
            maxcpt = 19
        End If
        For cpt = 0 To maxcpt
            If LastCommunicationServers(cpt) <> "" Then
                RK.SetValue("LastServer" & cpt, LastCommunicationServers(cpt))
            End If
        Next
        If Not cfgCommunicationServer Is Nothing Then
            RK.SetValue("LastServerUsed", cfgCommunicationServer)
        End If

        ' The combo text is saved as LastIdCarUsed, which LoadRegistryConfig loads into cfgIdCar
        ' rather than back into the combo.
        RK.SetValue("LastIdCarUsed", comboIdCar.Text)


        ' The call ids saved here are read back by LoadRegistryConfig into all five call-id
        ' combos.
        maxcpt = Me.comboCallId.Items.Count - 1
        If maxcpt > 19 Then
            maxcpt = 19
        End If
        For cpt = 0 To maxcpt
            RK.SetValue("LastCallId" & cpt, Me.comboCallId.Items(cpt))
        Next
        RK.SetValue("LastCallIdUsed", comboCallId.Text)

        For cpt = 0 To comboCallId.Items.Count - 1
            RK.SetValue("LastCallId" & cpt, comboCallId.Items(cpt))
        Next
        RK.SetValue("LastCallIdUsed", comboCallId.Text)


        ' The IPN and password are written only when non-empty, so clearing them in the
        ' application does not erase what was stored earlier.
        If cfgIPN <> "" Then
            RK.SetValue("cfgIPN", cfgIPN)
        End If

        If cfgPassword <> "" Then
            RK.SetValue("cfgPassword", SimpleCrypt(cfgPassword))
        End If

        RK.SetValue("cfgVolumePlay", cfgVolumePlay)
        RK.SetValue("cfgVolumeRecord", cfgVolumeRecord)
        RK.SetValue("cfgAudioDevice", cfgAudioDevice)
        RK.SetValue("cfgAudioInput", cfgAudioInput)

        RK.SetValue("cfgVideosource", cfgVideosource)
        RK.SetValue("cfgVideoDevice", cfgVideoDevice)

        RK.SetValue("cfgIntranetConnexion", cfgIntranetConnexion)
        If cfgProxyIPN <> "" Then
            RK.SetValue("cfgProxyIPN", cfgProxyIPN)
        End If
        If cfgProxyPassword <> "" Then
            RK.SetValue("cfgProxyPassword", SimpleCrypt(cfgProxyPassword))
        End If
        ' SelectUILangage reads this value back to choose the UI culture at the next start.
        RK.SetValue("cfgLangageConfig", cfgLangageConfig)
        RK.SetValue("LastVidconfOCXVersion", VidconfOCXVersion)
        RK.SetValue("VARelease", cfgVARelease)
        RK.Close()

    End Sub

    ''' <summary>
    ''' Chooses the thread's UI culture from the saved cfgLangageConfig, treating a missing or empty
    ''' value as "Auto". A named setting is matched against column 0 of SupportedCultures and
    ''' applied through the culture name in column 2. It counts as found only if the resulting
    ''' ThreeLetterISOLanguageName equals column 1. Rows are indexed from 1 to nbSupportedCultures.
    ''' </summary>
    Public Sub SelectUILangage()

        Dim ValIn As Integer
        Dim Val As Integer
        Dim Found As Boolean
        Dim RK As RegistryKey

        ValIn = 1
        Found = False

        RK = Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance", False)
        If Not RK Is Nothing Then
            cfgLangageConfig = RK.GetValue("cfgLangageConfig")
            RK.Close()
        Else
            cfgLangageConfig = ""
        End If

        If cfgLangageConfig = "" Then
            cfgLangageConfig = "Auto"
        End If

        ' If a row's name matched but its three-letter check failed, the culture set in the loop
        ' stays applied. The setting then falls back to "Auto", and the pass below judges that
        ' culture.
        If cfgLangageConfig <> "Auto" Then
            Val = ValIn
            While Val <= nbSupportedCultures
                If cfgLangageConfig = SupportedCultures(Val, 0) Then
                    Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(SupportedCultures(Val, 2))
                    Application.DoEvents()
                    If Thread.CurrentThread.CurrentUICulture.ThreeLetterISOLanguageName = SupportedCultures(Val, 1) Then
                        Found = True
                    End If
                End If
                Val = Val + 1
            End While

            If Not Found Then
                cfgLangageConfig = "Auto"
            End If
        End If

        ' In "Auto" mode the current UI culture is kept when its three-letter code appears in
        ' column 1 of the table. Otherwise it is replaced by "en".
        If cfgLangageConfig = "Auto" Then
            Val = ValIn
            While Val <= nbSupportedCultures
                If Thread.CurrentThread.CurrentUICulture.ThreeLetterISOLanguageName = SupportedCultures(Val, 1) Then
                    Found = True
                End If
                Val = Val + 1
            End While
            If Not Found Then
                ' Default language
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
            End If
        End If

        ' CurrentLangage ends up holding the display name of whichever culture is left active.
        CurrentLangage = Thread.CurrentThread.CurrentUICulture.DisplayName

    End Sub

    ''' <summary>
    ''' Fills the texts and tooltips from RMStrings keys. Several controls share one key: both
    ''' explore buttons, both send buttons, both config buttons, and combos 2 to 5.
    ''' </summary>
    Public Sub InitFormLabels()
        ToolTip1.SetToolTip(btnBrightness, RMStrings.GetString("frmMain.btnBrightness.ToolTip"))
        ToolTip1.SetToolTip(btnDeleteFile, RMStrings.GetString("frmMain.btnDeleteFile.ToolTip"))

        ToolTip1.SetToolTip(btnFreeHandDraw, RMStrings.GetString("frmMain.btnFreeHandDraw.ToolTip"))
        ToolTip1.SetToolTip(btnExploreDirectory, RMStrings.GetString("frmMain.btnExploreDirectory.ToolTip"))
        ToolTip1.SetToolTip(btnExploreDirectoryRemote, RMStrings.GetString("frmMain.btnExploreDirectory.ToolTip"))
        ToolTip1.SetToolTip(btnFlipVertical, RMStrings.GetString("frmMain.btnFlipVertical.ToolTip"))
        ToolTip1.SetToolTip(btnFullScreenRemote, RMStrings.GetString("frmMain.btnFullScreenRemote.ToolTip"))
        ToolTip1.SetToolTip(btnRecordPhoto, RMStrings.GetString("frmMain.btnRecordPhoto.ToolTip"))
        ToolTip1.SetToolTip(btnRecordRemotePhoto, RMStrings.GetString("frmMain.btnRecordRemotePhoto.ToolTip"))
        ToolTip1.SetToolTip(btnVideoPermutation, RMStrings.GetString("frmMain.btnVideoPermutation.Tootltip"))

        ToolTip1.SetToolTip(btnRecordVideo, RMStrings.GetString("frmMain.btnRecordVideo.ToolTip"))
        ToolTip1.SetToolTip(btnFileSend, RMStrings.GetString("frmMain.btnSendFileByMail.ToolTip"))
        ToolTip1.SetToolTip(btnSendFileRemote, RMStrings.GetString("frmMain.btnSendFileByMail.ToolTip"))
        ToolTip1.SetToolTip(btnShowMedia, RMStrings.GetString("frmMain.btnShowMedia.ToolTip"))
        ToolTip1.SetToolTip(btnStopMedia, RMStrings.GetString("frmMain.btnStopMedia.ToolTip"))
        ToolTip1.SetToolTip(btnFullScreen, RMStrings.GetString("frmMain.btnFullScreen.ToolTip"))

        btnConfig.Text = RMStrings.GetString("frmMain.btnConfig.Text")
        ToolTip1.SetToolTip(btnConfig, RMStrings.GetString("frmMain.btnConfig.ToolTip"))
        btnConfigAssistance.Text = RMStrings.GetString("frmMain.btnConfig.Text")
        ToolTip1.SetToolTip(btnConfigAssistance, RMStrings.GetString("frmMain.btnConfig.ToolTip"))

        ' The "..." suffix marks this text as a prompt. comboCallId_Click clears it on click, and
        ' LoadRegistryConfig never adds an entry containing it.
        comboCallId.Text = RMStrings.GetString("frmMain.comboCallId.Text") & "..."
        comboCallId2.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId3.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId4.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId5.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."

        btnShareDesktop.Text = RMStrings.GetString("frmMain.btnShareDesktop.Text")
        ToolTip1.SetToolTip(btnShareDesktop, RMStrings.GetString("frmMain.btnShareDesktop.ToolTip"))

        btnStartPreview.Text = RMStrings.GetString("frmMain.btnStartPreview.Text")
        ToolTip1.SetToolTip(btnStartPreview, RMStrings.GetString("frmMain.btnStartPreview.ToolTip"))

        lblTransmitDescription.Text = RMStrings.GetString("frmMain.lblTransmitDescription.Text")
        chkFilterFile.Text = RMStrings.GetString("frmMain.chkFilterFile.Text")
        lblVehiculeID.Text = RMStrings.GetString("frmMain.lblVehiculeID.Text")

        TabModeLocal.Text = RMStrings.GetString("btnMode_Local")
        TabModeAssistance.Text = RMStrings.GetString("frmMain.btnMode.Text")

        ' The title shows cfgVARelease, which SaveRegistryConfig also writes as VARelease.
        Me.Text = "Video Assistance - " & cfgVARelease

    End Sub


    ''' <summary>
    ''' When cfgIsTechliner is 1, the brightness is sent over the data channel only during a
    ''' peer-to-peer call. When it is 0, it is sent during a peer-to-peer call or a conference and
    ''' is also applied locally. Outside both states it is only applied locally. Example: with
    ''' cfgIsTechliner 1 during a conference, no branch matches and only the button is refreshed.
    ''' </summary>
    Private Sub tbrBrigthnessRemote_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrBrigthnessRemote.Scroll
        If IsState(VidConfState, VidConfState_InP2PCommunication) And cfgIsTechliner = 1 Then
            VidConfSendData(cfgDataChannelID, "cfgRemoteBrightness=" & tbrBrigthnessRemote.Value)
        ElseIf IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) And cfgIsTechliner = 0 Then
            VidConfSendData(cfgDataChannelID, "cfgRemoteBrightness=" & tbrBrigthnessRemote.Value)
            MatchVisioClipLightWithTbrRemoteBrightnessValue()
        ElseIf Not IsState(VidConfState, VidConfState_InP2PCommunication, VidConfState_InConference) Then
            MatchVisioClipLightWithTbrRemoteBrightnessValue()
        End If
        RefreshBtnBrightnessRemote()
        txtFake.Focus()
    End Sub

    Private Sub tbrFocusRemote_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrFocusRemote.Scroll

        ' cfgFocusPosition takes the trackbar value before the 65000 clamp below. So 65500 is
        ' stored and sent to the remote side, while the trackbar and nvsi get 65000, and the clamp
        ' happens only when IsVisioClipProxyOpen is true.
        cfgFocusPosition = tbrFocusRemote.Value

        If IsVisioClipProxyOpen() Then
            If tbrFocusRemote.Value > 65000 Then tbrFocusRemote.Value = 65000
            nvsi.FocusPosition = tbrFocusRemote.Value
        End If

        ' The focus is sent only during a peer-to-peer call, and only when the remote camera is
        ' flagged as plugged.
        If IsState(VidConfState, VidConfState_InP2PCommunication) And cfgRemoteVisioClipCameraDevicePlugged Then
            VidConfSendData(cfgDataChannelID, "cfgFocusPosition=" & cfgFocusPosition)
        End If


    End Sub

    Private Sub psIF_ControlStateUpdate(ByVal State As VidConfWrapLib.tagEControlState)
        ' Nothing to do here
    End Sub

    ''' <summary>
    ''' Every control request is accepted automatically when the sharing interface exists, and the
    ''' return code of the reply is logged. When the interface is Nothing, only a log line is
    ''' written.
    ''' </summary>
    Private Sub appSharing_ControlRequested(ByVal member As VidConfWrapLib.member) Handles appSharingIF.ControlRequested
        Dim res As VidConfWrapLib.vcwReturnCodeEnum
        Dim LogString As String = "[PRESENTandSHARE] appSharing_ControlRequested userid=" & member.UserId & ", displayName=" & member.DisplayName
        AddLog(LogString)

        If Not appSharingIF Is Nothing Then

            res = appSharingIF.ReplyToControlRequest(member.UserId, True)
            LogString = "[PRESENTandSHARE] Accept Control Request. ReplyToControlRequest returns " & res.ToString
            AddLog(LogString)

        Else
            LogString = "Event: appSharing_ControlRequested: Cannot answer to control request. AppSharing Interface is Nothing."
            AddLog(LogString)
        End If

    End Sub

    ''' <summary>
    ''' Ensures the configuration subkey named by AxMasterVidConf.ConfigurationRegistrySubKey
    ''' exists, then reopens it writable to set ShowAllDsVcap to 0. The key returned by CreateSubKey
    ''' is closed at once. Any exception is swallowed, so a failure leaves no value and produces no
    ''' message.
    ''' </summary>
    Private Sub CreateVidsoftKeys()
        Dim RK As RegistryKey
        Try
            Registry.CurrentUser.CreateSubKey("Software\VidSoft\VidConference\externalconfig\" & AxMasterVidConf.ConfigurationRegistrySubKey & "\Configuration").Close()
            RK = Registry.CurrentUser.OpenSubKey("Software\VidSoft\VidConference\externalconfig\" & AxMasterVidConf.ConfigurationRegistrySubKey & "\Configuration", True)

            RK.SetValue("ShowAllDsVcap", 0)
            RK.Close()
        Catch
        End Try
    End Sub

    Private Sub SetVisioClipCameraLightIntensity(ByVal intensity As Integer)
        ' Two DoEvents required to process Notice propagation in Vidconf Notice Handler 
        Application.DoEvents()
        nvsi.LightIntensity = intensity
        Application.DoEvents()
        nvsi.LightIntensity = intensity
    End Sub

    ''' <summary>
    ''' Clicking clears the combo only while it shows prompt text containing "...". A real call id
    ''' that was typed or selected is left alone.
    ''' </summary>
    Private Sub comboCallId_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboCallId.Click
        If Me.comboCallId.Text.IndexOf("...") > -1 Then
            Me.comboCallId.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The timer switches itself off after its first tick, so availability is checked once each
    ''' time the timer is enabled. The assistance controls are refreshed whether or not a conference
    ''' service was found.
    ''' </summary>
    Private Sub tmrConferenceAvailable_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrConferenceAvailable.Tick
        ' Mise a jour des indicateurs dans la IHM Historique de la prise en main à distance
        cfgConferenceAvailable = IsConferenceAvailable()
        If Not cfgConferenceAvailable Then
            Dim msg As String
            msg = "No conference service available on the following server : " & vbCrLf & cfgVidsoftEscURL
            AddLog(msg)
        End If
        UpdateControlsTabModeAssistance()
        tmrConferenceAvailable.Enabled = False
    End Sub

    Private Sub AxMasterVidConf_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxMasterVidConf.LostFocus
    End Sub

    Private Sub appSharingIF_ASStateChanged(ByVal State As VidConfWrapLib.tagEASState) Handles appSharingIF.ASStateChanged
        ' Mise a jour des indicateurs dans la IHM Historique de la prise en main
        ' a distance dès que le partage d'application est activé ou désactivé par
        ' l'un des membres de la conférence.
        If appSharingIF.ASState = VidConfWrapLib.tagEASState.asActive Then
            ' Only activation sets cfgDesktopSharingAvailable and refreshes the controls. Any
            ' other state leaves the flag as it was.
            cfgDesktopSharingAvailable = True
            UpdateControlsTabModeAssistance()
        End If
    End Sub

    Private Sub AxMasterVidConf_Proceeding(ByVal sender As System.Object, ByVal e As AxVidConfWrapLib._IVidConfWrap3Events_ProceedingEvent) Handles AxMasterVidConf.Proceeding
    End Sub

End Class
