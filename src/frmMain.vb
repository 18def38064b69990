' Declares the main form's shared state: the hosted controls (several video-conference ActiveX
' wrappers, a video grabber, combos, timers, image buttons) and the configuration, layout,
' conference, file-transfer and device fields the form's code reads and writes. Two groups of
' constants define bit flags that are combined in the integer fields VidConfState and
' VideoGrabberState, so several states can be active together. Most fields are Public or Friend,
' so anything in the assembly can change them, and their values depend on the order in which the
' form's code sets them. Main starts the application by running a new instance of this form on an
' STA thread.
Imports System.Threading
Imports System.Resources.ResourceManager
Imports VidConfWrapLib
Imports EConTech.Windows
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Compatibility
Imports Axvidgrab_NET
Imports System.IO
Imports System.Runtime.InteropServices
Imports SHAREDINTERFACELib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "declaration"
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; assigning a new object to one of
    ''' these fields moves the bound handlers to that object, and setting it to Nothing detaches
    ''' them.
    ''' </summary>
    Friend WithEvents btnAddUser3 As System.Windows.Forms.PictureBox
    Friend WithEvents stpEmpty As System.Windows.Forms.StatusBarPanel
    Friend WithEvents btnAddUser4 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' One of four slave wrappers plus AxMasterVidConf, all of the same AxVidConfWrap3 type, so
    ''' code can treat any of them interchangeably through a variable of that type.
    ''' </summary>
    Friend WithEvents AxSlaveVidConf1 As AxVidConfWrapLib.AxVidConfWrap3
    Friend WithEvents btnAddUser2 As System.Windows.Forms.PictureBox
    Friend WithEvents comboIdCar As System.Windows.Forms.ComboBox
    Friend WithEvents comboCallId As System.Windows.Forms.ImageCombo
    Friend WithEvents tmrRefreshFileList As System.Windows.Forms.Timer
    Friend WithEvents btnAddUser1 As System.Windows.Forms.PictureBox
    Friend WithEvents stLog As System.Windows.Forms.TextBox
    Friend WithEvents comboCallId5 As System.Windows.Forms.ImageCombo
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnVideoPermutation As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents AxSlaveVidConf2 As AxVidConfWrapLib.AxVidConfWrap3
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents comboCallId4 As System.Windows.Forms.ImageCombo
    Friend WithEvents comboVideo As System.Windows.Forms.ComboBox
    Friend WithEvents AxSlaveVidConf3 As AxVidConfWrapLib.AxVidConfWrap3
    Friend WithEvents comboCallId3 As System.Windows.Forms.ImageCombo
    Friend WithEvents AxSlaveVidConf4 As AxVidConfWrapLib.AxVidConfWrap3
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tmrCameraArrival As System.Windows.Forms.Timer
    Friend WithEvents stpVideoStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents comboCallId2 As System.Windows.Forms.ImageCombo
    Friend WithEvents lblFocusLevel As System.Windows.Forms.Label
    Friend WithEvents lblFocusDistance As System.Windows.Forms.Label
    Friend WithEvents btnAddUser5 As System.Windows.Forms.PictureBox
    Friend WithEvents imgListUserStates As System.Windows.Forms.ImageList
    Friend WithEvents tmrChrono As System.Windows.Forms.Timer
    Friend WithEvents btnInfinityRemote As System.Windows.Forms.PictureBox
    Friend WithEvents btnDialUser5 As System.Windows.Forms.PictureBox
    Friend WithEvents stpFileInfo As System.Windows.Forms.StatusBarPanel
    Friend WithEvents btnDialUser4 As System.Windows.Forms.PictureBox
    Friend WithEvents btnInfinity As System.Windows.Forms.PictureBox
    Friend WithEvents btnDialUser3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnDialUser2 As System.Windows.Forms.PictureBox
    Friend WithEvents tmrAutoFocus As System.Windows.Forms.Timer
    Friend WithEvents btnExploreDirectoryRemote As System.Windows.Forms.PictureBox
    Friend WithEvents tmrSearchUser As System.Windows.Forms.Timer
    Friend WithEvents btnShareDesktop As System.Windows.Forms.Label
    Friend WithEvents AxVideoGrabberNET1 As Axvidgrab_NET.AxVideoGrabberNET
    Friend WithEvents btnDialUser1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblQualityValue As System.Windows.Forms.Label
    Friend WithEvents txtFake As System.Windows.Forms.TextBox
    Friend WithEvents tbrQuality As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents lblRemoteID As System.Windows.Forms.Label
    Friend WithEvents lblQualityDescription As System.Windows.Forms.Label
    Friend WithEvents picVUMeter As System.Windows.Forms.PictureBox
    Friend WithEvents AxMasterVidConf As AxVidConfWrapLib.AxVidConfWrap3
    Friend WithEvents picConnectingAssistance As System.Windows.Forms.PictureBox
    Friend WithEvents picConnectingLocal As System.Windows.Forms.PictureBox
    Friend WithEvents tmrConferenceAvailable As System.Windows.Forms.Timer
    Friend WithEvents btnRecordRemoteVideo As System.Windows.Forms.PictureBox
    Friend WithEvents lblTransmitBWMin As System.Windows.Forms.Label
    Friend WithEvents stpConnectionStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents btnConfigAssistance As System.Windows.Forms.Label
    Friend WithEvents btnDial As System.Windows.Forms.PictureBox
    Friend WithEvents btnUseCamera As System.Windows.Forms.Label
    Friend WithEvents btnSendFileRemote As System.Windows.Forms.PictureBox
    Friend WithEvents btnFullScreenRemote As System.Windows.Forms.PictureBox
    Friend WithEvents btnRecordRemotePhoto As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTabModeLocal As System.Windows.Forms.Label
    Friend WithEvents lblTabModeAssistanceInAssistance As System.Windows.Forms.Label
    Friend WithEvents TabModeAssistance As System.Windows.Forms.TabPage
    Friend WithEvents picBackGroundAssistance As System.Windows.Forms.PictureBox
    Friend WithEvents btnBrightnessRemote As System.Windows.Forms.PictureBox
    Friend WithEvents btnBrightness As System.Windows.Forms.PictureBox
    Friend WithEvents btnDeleteFile As System.Windows.Forms.PictureBox

    '__________________________________________________________________________________________________________________________
    'MULTILANGUAGE STRING RESSOURCE TOOLS
    Public RMStrings As System.Resources.ResourceManager
    ''' <summary>
    ''' Until assigned these strings are Nothing, and SupportedCultures stays Nothing until it is
    ''' dimensioned, so reading its bounds before then throws.
    ''' </summary>
    Public CurrentLangage As String
    Public cfgLangageConfig As String
    Public nbSupportedCultures As Integer
    Public SupportedCultures(,) As String

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Shared fields hold one value per application domain, shared across every frmMain instance
    ''' rather than kept per form.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmMain
    Private Shared m_InitializingDefInstance As Boolean

    '__________________________________________________________________________________________________________________________
    'VERSION VARIABLES
    'Application
    Public Const cfgVersion As String = "1.80"
    Public Const cfgMinVidConfVersion As String = "3.10.0.0"
    'VidConfState values (one bit at least)
    Public Const VidConfState_LoggedOn As Integer = &H1S '0
    Public Const VidConfState_ActiveAV As Integer = &H2S '1
    Public Const VidConfState_InP2PCommunication As Integer = &H4S '2
    Public Const VidConfState_LoggingIn As Integer = &H8S '3
    Public Const VidConfState_PauseVideo As Integer = &H10S '4
    Public Const VidConfState_DeskSharing As Integer = &H20S '5
    Public Const VidConfState_DialingOut As Integer = &H40S '6
    Public Const VidConfState_TransferingFile As Integer = &H80S '7
    Public Const VidConfState_CreatingConference As Integer = &H100S '8
    ''' <summary>
    ''' &amp;H200 is bit 9 and the highest flag here, still well inside Short's range of 32767.
    ''' </summary>
    Public Const VidConfState_InConference As Integer = &H200S '9
    'VideoGrabberState values ('one bit at least) 
    Public Const VideoGrabberState_ShowCamera As Integer = &H1S '0
    Public Const VideoGrabberState_ShowPicture As Integer = &H2S '1
    Public Const VideoGrabberState_ShowVideo As Integer = &H4S '2
    Public Const VideoGrabberState_RecordVideo As Integer = &H8S '3
    ''' <summary>
    ''' Paused is bit 4, so a state of ShowVideo Or Paused equals &amp;H4 Or &amp;H10 = &amp;H14
    ''' (20).
    ''' </summary>
    Public Const VideoGrabberState_Paused As Integer = &H10S '4

    '__________________________________________________________________________________________________________________________
    'OVERLAY VARIABLES
    'Lecture variables
    Public Const VisioClipMinLightThreshold As Integer = 32
    ''' <summary>
    ''' The two thresholds form an ordered pair, with the minimum (32) below the full value (78).
    ''' </summary>
    Public Const VisioClipFullLightThreshold As Integer = 78

    '__________________________________________________________________________________________________________________________
    'BITMAP OVERLAY
    '(see declaration of bitmap overlays in local declarations)
    'Old Height
    Public BitmapOverlay_Height As Object
    'Old Width
    Public BitmapOverlay_Width As Object
    'Old Left
    Public BitmapOverlay_Left As Object
    'Old top
    Public BitmapOverlay_Top As Integer

    '__________________________________________________________________________________________________________________________
    'LINES OVERLAY
    '(see declaration of bitmap overlays in local declarations)
    'Last screen specs
    Public Overlays_chkLinesOverlayEnabled As Boolean
    ''' <summary>
    ''' Both overlay switches start False until set.
    ''' </summary>
    Public Overlays_chkBitmapOverlayEnabled As Boolean

    '__________________________________________________________________________________________________________________________
    'OCX LOADING STATE VARIABLE

    Public isVidConfVersionOK As Integer
    '0: Init
    '1: Too old version
    '2: Good version
    'Not enough vidconfm.ocx version display

    '__________________________________________________________________________________________________________________________
    'RESIZE SPECIFIC VARIABLES
    'Last window state
    Public OldState As System.Windows.Forms.FormWindowState
    'Video duration for wmp, to initialize it only once when file has no duration info
    Public VideoDurationInitialized As Boolean
    'Existing size values
    Public InterfaceWidth As Integer
    Public InterfaceHeight As Integer
    ''' <summary>
    ''' These start at zero, so any ratio computed from them before the layout sets them would
    ''' divide by zero.
    ''' </summary>
    Public VideoWidth As Integer
    Public VideoHeight As Integer
    'Last value before full screen
    Public LastVideoWidth As Integer
    ''' <summary>
    ''' Kept separately from VideoWidth and VideoHeight so the pre-full-screen size survives while
    ''' the current size changes.
    ''' </summary>
    Public LastVideoHeight As Integer


    '__________________________________________________________________________________________________________________________
    'LOCAL VARIABLES
    'Conference Access Application AllowRecordStates
    Public VidConfState As Integer
    'GRABBER STATES
    Public VideoGrabberState As Integer
    'Vidconfm.ocx version string used to optimize localization
    Public VidconfOCXVersion As String
    ''' <summary>
    ''' Holding the previous version beside VidconfOCXVersion lets a string comparison show whether
    ''' the control version changed.
    ''' </summary>
    Public LastVidconfOCXVersion As String
    Public FileTransfer_TransferID As String
    Public FileTransfer_FileName As String
    ''' <summary>
    ''' Long is 64-bit, so sizes above Integer's 2,147,483,647 bytes (about 2 GB) still fit.
    ''' </summary>
    Public FileTransfer_FileSize As Long
    Public FileTransfer_isIncoming As Boolean
    'Id cars list
    Public LastMediaDirs() As String
    Public LastCommunicationServers() As String
    Public LastIdCars() As String
    Public cfgDefaultCommunicationServer As String
    Public cfgDefaultDomainForUsers As String
    Public cfgDefaultProxyURL As String
    Public cfgVARelease As String
    Public CurMediaDir As String
    Public CurIdCar As String
    ''' <summary>
    ''' Thumbnail dimensions start at zero until assigned.
    ''' </summary>
    Public thumbWidth As Integer
    Public thumbHeight As Integer
    Public CreatingThumbnail As Boolean
    ''' <summary>
    ''' Zero until configured.
    ''' </summary>
    Public cfgPreviewFrameRate As Integer
    'freeHand Enabled variable (alwys on)
    Public cfgFreeHandEnabled As Boolean
    Public cfgIPN As String
    Public cfgPassword As String
    Public cfgVolumePlay As Integer
    Public cfgVolumeRecord As Integer
    Public cfgAudioDevice As Integer
    Public cfgAudioInput As Integer
    Public cfgIntranetConnexion As Integer
    Public cfgProxyIPN As String
    Public cfgProxyPassword As String
    Public cfgIdCar As String
    Public cfgLogonByCertificate As Integer
    Public cfgAdvancedParamUnlocked As Boolean
    ''' <summary>
    ''' Brightness, bandwidth and device settings are plain integers with no range checks here; any
    ''' limits must be enforced where they are assigned.
    ''' </summary>
    Public cfgCameraBrightness As Integer
    Public cfgRemoteBrightness As Integer
    Public cfgRemoteTransmitBandwidth As Integer
    Public cfgDataChannelID As String
    ''' <summary>
    ''' Separate flags for remote and local sharing, so both can be True at once.
    ''' </summary>
    Public cfgRemoteIsSharing As Boolean
    Public cfgLocalIsSharing As Boolean
    Public cfgCameraBusyInVideoGrabber As Boolean
    Public cfgVideosource As Integer
    Public cfgVideoDevice As Integer
    Public cfgFilterFiles As Boolean
    Public cfgOpenSingleClick As Boolean
    Public cfgAllowRecord As Boolean
    Public cfgAdvancedParams As Boolean
    Public cfgRotate As Integer
    Public cfgMaxNbMediaFile As Integer
    Public cfgMaxNbMediaFileToKeep As Integer
    Public cfgMaxDiskUsageForCotech As Integer
    Public cfgMaxDiskUsageForTechliner As Integer
    Public cfgArchivingDirectory As String
    Public cfgMinFreeDisk As Integer
    Public cfgCommunicationServer As String
    Public cfgReceiveBandwidth As Integer
    Public cfgTransmitBandwidth As Integer
    Public cfgIsTechliner As Integer
    Public cfgFocusPosition As Integer
    ''' <summary>
    ''' Starts False, so autofocus is off until configuration sets it.
    ''' </summary>
    Public cfgAutoFocus As Boolean
    Public cfgRemoteVisioClipCameraDevicePlugged As Boolean
    Public cfgVisioClipCameraDevicePlugged As Boolean
    Public cfgVisioClipCameraProxyDeviceNumber As Integer
    Public cfgVisioClipDriverInstalled As Boolean
    Public cfgVisioClipCameraBrightness As Integer
    ''' <summary>
    ''' Declared Long, unlike the Integer brightness field beside it.
    ''' </summary>
    Public cfgVisioClipCameraFocusLevel As Long

    '__________________________________________________________________________________________________________________________
    'Freehand MOUSE DRAWING VARIABLES
    Const FreeHandMouseMax As Short = 5000
    Public FreeHandMouseDrawingEnabled As Boolean
    ''' <summary>
    ''' Starts at zero; as an index into FreeHandMouseDrawing it must stay within that array's
    ''' bounds.
    ''' </summary>
    Public iFreeHandMouseDrawing As Integer
    ''' <summary>
    ''' Nothing until dimensioned; indexing it earlier throws a NullReferenceException.
    ''' </summary>
    Private FreeHandMouseDrawing() As VBTools.RECT
    'Main window Startup Width
    Private StartupWidth As Object
    'Main window Startup Height
    Private StartupHeight As Integer

    '__________________________________________________________________________________________________________________________
    'FORMS LOADED
    Public FormLoaded As Boolean

    '__________________________________________________________________________________________________________________________
    'FORM UNLOAD SPECIFIC VARIABLES
    'Start Closing Main form
    Public FormClosing As Boolean

    '__________________________________________________________________________________________________________________________
    'AVOID UNWANTED RESIZE EVENTS
    Public AvoidResize As Boolean

    '_______________________________________________________________________________________________________________________
    'CONFIGURATION FORM LOCAL DECLARATIONS
    'An unloaded form is faster to reload
    Public ShowConfig As Boolean
    ''' <summary>
    ''' Form references start as Nothing, and each needs a check or creation before use.
    ''' </summary>
    Private ConfigForm As frmConfig
    'Certificate form

    Private CertificateForm As frmCertificate
    'DeskTop Sharing form
    Private dsForm As frmDesktopSharing
    'Optimization form
    Public OptimizationForm As frmOptimization

    '_______________________________________________________________________________________________________________________
    'SPPLASH SCREEN
    Public Splash As SplashScreen

    '_______________________________________________________________________________________________________________________
    'WEB SITE
    Public cfgMelletecEscURL As String

    '_______________________________________________________________________________________________________________________
    'CONFERENCE NAME LIST DECLARATIONS
    'Right click swith to conference accesss if license available 
    Public cfgConferenceAvailable As Boolean
    'Right click swith to conference accesss if license available 
    Public cfgDesktopSharingAvailable As Boolean
    'Conference arrays
    Public ConferenceParticipants() As String
    ''' <summary>
    ''' Each participant array starts as Nothing and must be allocated before it is indexed; nothing
    ''' in these declarations keeps their lengths in step.
    ''' </summary>
    Public ConferenceParticipantsEmail() As String
    Public ConferenceParticipantsConnected() As Boolean
    Public SearchUserResultEmailUserIdMatch() As String
    ''' <summary>
    ''' Nothing until a participant is assigned.
    ''' </summary>
    Public CurrentlyShowedParticipant As String
    'Tooltip conference name string
    Public ConferenceName As String
    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Public ConferenceCotechParticipant As String

    '_______________________________________________________________________________________________________________________
    'CALL LOCAL AND REMOTE VIDEO GRABBER
    Public VideoDisplayPermutation As Boolean
    ''' <summary>
    ''' These hold references, not copies: pointing them at different wrapper controls changes which
    ''' control the code treats as local or remote without moving any control on the form.
    ''' </summary>
    Public LocalVideo As AxVidConfWrapLib.AxVidConfWrap3
    Public RemoteVideo As AxVidConfWrapLib.AxVidConfWrap3

    '_______________________________________________________________________________________________________________________
    'VehiculeID enter variable
    Public ShowEnterVehiculeID As Boolean
    'Current combo field (used by dial function)
    Public comboCurrent As System.Windows.Forms.ImageCombo

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public DoNotSearchUser As Boolean

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public ForcedDroppedDown As Boolean

    ''' <summary>
    ''' Nothing until a media file is selected.
    ''' </summary>
    Public SelectedMediaFile As String

    ''' <summary>
    ''' Both start as Nothing until created or assigned.
    ''' </summary>
    Public smartCardMgr As SmartCardLib.SmartCardMgr
    Public certif As Certificate

    'VISIOCLIP
    Public nvsi As SHAREDINTERFACELib.VisioClip
    ''' <summary>
    ''' Zero until the VisioClip status is read.
    ''' </summary>
    Public nvsi_status As Integer
    ''' <summary>
    ''' The version strings are Nothing until filled.
    ''' </summary>
    Public nvsi_APIVersion As String
    Public nvsi_DriverVersion As String

#End Region

    ''' <summary>
    ''' Windows Forms and hosted ActiveX controls need a single-threaded apartment; without this
    ''' attribute the COM-based controls declared above may fail to create or raise events.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        ' Application.Run creates a fresh frmMain rather than the shared default instance, pumps
        ' messages on this thread, and returns only when that form closes.
        Application.Run(New frmMain())
    End Sub

End Class
