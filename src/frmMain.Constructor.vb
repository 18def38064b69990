' Builds the main form: the constructor gives the form's shared fields their starting values,
' first the string resources and the language table, then the fixed defaults and the values read
' from the application configuration file. It then records the form as the default instance when
' none exists, selects the interface language, and only after that creates the designer controls.
' Dispose releases the designer component container before handing off to the base form.
#Region "Options"
Option Strict Off
Option Explicit On
#End Region

Imports System
Imports System.Windows.Forms
Imports System.Threading
Imports System.Configuration
Imports VideoAssistance.VBTools

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' Strings are looked up in the embedded "VideoAssistance.strings" resource of the running
        ' assembly.
        RMStrings = New System.Resources.ResourceManager("VideoAssistance.strings", System.Reflection.Assembly.GetExecutingAssembly())
        nbSupportedCultures = 22
        ' Each row holds a display name, a three-letter language code and a .NET culture name; the
        ' table has 23 rows, the "Auto" row followed by 22 languages.
        SupportedCultures = New String(,) { _
            {"Auto", "Auto", "Auto"}, _
            {"čeština", "ces", "cs"}, _
            {"Deutsch", "deu", "de"}, _
            {"English", "eng", "en"}, _
            {"Español", "spa", "es"}, _
            {"Français", "fra", "fr"}, _
            {"עברית", "heb", "he"}, _
            {"Hrvatski", "hrv", "hr"}, _
            {"Italiano", "ita", "it"}, _
            {"Magyar", "hun", "hu"}, _
            {"Nederlands", "nld", "nl"}, _
            {"Polski", "pol", "pl"}, _
            {"Portuguese", "por", "pt"}, _
            {"Română", "ron", "ro"}, _
            {"усский", "rus", "ru"}, _
            {"Türkçe", "tur", "tr"}, _
            {"한국말", "kor", "ko"}, _
            {"漢語；中文", "zho", "zh-CHS"}, _
            {"Dansk", "dan", "da"}, _
            {"Suomi", "fin", "fi"}, _
            {"Norsk", "nor", "no"}, _
            {"Svenska", "swe", "sv"}, _
            {"Slovenščina", "slv", "sl"}}
        isVidConfVersionOK = 0
        OldState = FormWindowState.Normal
        InterfaceWidth = 640
        InterfaceHeight = 480
        VideoWidth = 640
        VideoHeight = 480
        LastVideoWidth = 0
        LastVideoHeight = 0
        VidConfState = 0
        VideoGrabberState = 0
        VidconfOCXVersion = ""
        LastVidconfOCXVersion = ""
        ' A VB array bound of 20 gives indices 0 through 20, so each of these history arrays holds
        ' 21 slots, all Nothing at first.
        LastMediaDirs = New String(20) {}
        LastCommunicationServers = New String(20) {}
        LastIdCars = New String(20) {}
        cfgDefaultCommunicationServer = ConfigurationSettings.AppSettings("cfgDefaultCommunicationServer")
        ' The "@" is always prepended, so a missing cfgDefaultDomainForUsers key still leaves this
        ' field as "@" alone.
        cfgDefaultDomainForUsers = "@" & ConfigurationSettings.AppSettings("cfgDefaultDomainForUsers")
        cfgDefaultProxyURL = ConfigurationSettings.AppSettings("cfgDefaultProxyURL")
        cfgVARelease = ConfigurationSettings.AppSettings("cfgVARelease")
        thumbWidth = 168
        thumbHeight = 126
        CreatingThumbnail = False
        cfgPreviewFrameRate = 15
        cfgFreeHandEnabled = False
        cfgIPN = ""
        cfgPassword = ""
        cfgVolumePlay = 50
        cfgVolumeRecord = 50
        cfgAudioDevice = 0
        cfgAudioInput = 0
        cfgIntranetConnexion = 1
        cfgProxyIPN = ""
        cfgProxyPassword = ""
        cfgIdCar = ""
        cfgLogonByCertificate = 1
        cfgAdvancedParamUnlocked = False
        cfgCameraBrightness = 50
        cfgDataChannelID = "DB72E9AD-ED8C-4D41-A985-E19429372ADA"
        cfgRemoteIsSharing = False
        cfgLocalIsSharing = False
        cfgCameraBusyInVideoGrabber = False
        cfgVideosource = 0
        cfgVideoDevice = 0
        cfgFilterFiles = False
        cfgOpenSingleClick = True
        cfgAllowRecord = True
        cfgAdvancedParams = False
        cfgRotate = 0
        ' A value that is not numeric makes CInt throw InvalidCastException, which escapes the
        ' constructor and stops the form from being built; the same holds for the other CInt reads
        ' below.
        cfgMaxNbMediaFile = CInt(ConfigurationSettings.AppSettings("cfgMaxNbMediaFile"))
        cfgMaxNbMediaFileToKeep = CInt(ConfigurationSettings.AppSettings("cfgMaxNbMediaFileToKeep"))
        cfgMaxDiskUsageForCotech = CInt(ConfigurationSettings.AppSettings("cfgMaxDiskUsageForCotech"))
        cfgMaxDiskUsageForTechliner = CInt(ConfigurationSettings.AppSettings("cfgMaxDiskUsageForTechliner"))
        cfgArchivingDirectory = "Archives\"
        cfgMinFreeDisk = CInt(ConfigurationSettings.AppSettings("cfgMinFreeDisk"))
        cfgReceiveBandwidth = 60
        cfgTransmitBandwidth = 60
        cfgIsTechliner = 0
        cfgFocusPosition = 0
        cfgAutoFocus = True
        cfgRemoteVisioClipCameraDevicePlugged = False
        cfgVisioClipCameraDevicePlugged = False
        cfgVisioClipCameraProxyDeviceNumber = -1
        cfgVisioClipDriverInstalled = False
        cfgVisioClipCameraBrightness = 65535
        cfgVisioClipCameraFocusLevel = 0
        ' The bound is FreeHandMouseMax, so the buffer holds FreeHandMouseMax + 1 rectangles.
        FreeHandMouseDrawing = New VBTools.RECT(FreeHandMouseMax) {}
        FormLoaded = False
        FormClosing = False
        AvoidResize = False
        ShowConfig = False
        cfgVidsoftEscURL = ConfigurationSettings.AppSettings("cfgVidsoftEscURL")
        cfgConferenceAvailable = False
        cfgDesktopSharingAvailable = False
        CurrentlyShowedParticipant = ""
        ConferenceName = ""
        ConferenceCotechParticipant = ""
        VideoDisplayPermutation = False
        ShowEnterVehiculeID = False
        DoNotSearchUser = False
        ForcedDroppedDown = False
        SelectedMediaFile = ""
        nvsi_status = -1

        ' An existing default instance is never replaced; a second frmMain leaves it untouched.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' Assembly.EntryPoint is Nothing when there is no entry method, and any
                    ' exception here is swallowed, leaving the default instance unset.
                    If System.Reflection.Assembly.GetExecutingAssembly().EntryPoint.DeclaringType Is Me.GetType() Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If

        ' Runs before InitializeComponent, so whatever it sets is already in place when the
        ' designer controls are created.
        SelectUILangage()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are released only on an explicit Dispose; on the finalizer path they are left
        ' alone.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed whatever the value of Disposing.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

    Public WithEvents chkFilterFile As System.Windows.Forms.CheckBox
#End Region

End Class
