Imports EConTech.Windows.MACUI
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents tbrTransmitBandwidth As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents lblTransmitDescription As System.Windows.Forms.Label
    Friend WithEvents lblTransmitBandwidth As System.Windows.Forms.Label
    Friend WithEvents tbrBrightness As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents lblVehiculeID As System.Windows.Forms.Label
    Friend WithEvents TabMode As System.Windows.Forms.TabControl
    Friend WithEvents TabModeLocal As System.Windows.Forms.TabPage
    Friend WithEvents tbrBrigthnessRemote As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents tmrAudio As System.Windows.Forms.Timer
    Friend WithEvents tbrMediaPlayer As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents btnSpeaker As System.Windows.Forms.PictureBox
    Friend WithEvents tbrMicrophone As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents btnMicrophone As System.Windows.Forms.PictureBox
    Friend WithEvents tbrSpeaker As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents btnFocusRemote As System.Windows.Forms.Label
    Friend WithEvents tbrFocusRemote As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents comboAudioDevices As System.Windows.Forms.ComboBox
    Friend WithEvents comboAudioInputs As System.Windows.Forms.ComboBox
    Friend WithEvents btnFocus As System.Windows.Forms.Label
    Friend WithEvents tbrFocus As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents picBackGround As System.Windows.Forms.PictureBox
    Friend WithEvents btnRecordPhoto As System.Windows.Forms.PictureBox
    Friend WithEvents btnRecordVideo As System.Windows.Forms.PictureBox
    Friend WithEvents edtFrameCount As System.Windows.Forms.Label
    Friend WithEvents btnFullScreen As System.Windows.Forms.PictureBox
    Friend WithEvents btnFlipVertical As System.Windows.Forms.PictureBox
    Friend WithEvents btnFreeHandDraw As System.Windows.Forms.PictureBox
    Friend WithEvents btnShowMedia As System.Windows.Forms.PictureBox
    Friend WithEvents btnStopMedia As System.Windows.Forms.PictureBox
    Friend WithEvents btnStartPreview As System.Windows.Forms.Label
    Friend WithEvents btnConfig As System.Windows.Forms.Label
    Friend WithEvents lblTabModeAssistance As System.Windows.Forms.Label
    Friend WithEvents lblTabModeLocalInLocal As System.Windows.Forms.Label
    Friend WithEvents btnFileSend As System.Windows.Forms.PictureBox
    Friend WithEvents btnExploreDirectory As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrSearchUser = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAutoFocus = New System.Windows.Forms.Timer(Me.components)
        Me.tmrChrono = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRefreshFileList = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAudio = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCameraArrival = New System.Windows.Forms.Timer(Me.components)
        Me.tmrConferenceAvailable = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.imgListUserStates = New System.Windows.Forms.ImageList(Me.components)
        Me.TabMode = New System.Windows.Forms.TabControl
        Me.TabModeLocal = New System.Windows.Forms.TabPage
        Me.TabModeAssistance = New System.Windows.Forms.TabPage
        Me.lblTabModeLocalInLocal = New System.Windows.Forms.Label
        Me.lblTabModeAssistance = New System.Windows.Forms.Label
        Me.picConnectingLocal = New System.Windows.Forms.PictureBox
        Me.lblVehiculeID = New System.Windows.Forms.Label
        Me.comboIdCar = New System.Windows.Forms.ComboBox
        Me.chkFilterFile = New System.Windows.Forms.CheckBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.btnRecordPhoto = New System.Windows.Forms.PictureBox
        Me.btnRecordVideo = New System.Windows.Forms.PictureBox
        Me.btnStopMedia = New System.Windows.Forms.PictureBox
        Me.btnShowMedia = New System.Windows.Forms.PictureBox
        Me.btnFreeHandDraw = New System.Windows.Forms.PictureBox
        Me.btnFlipVertical = New System.Windows.Forms.PictureBox
        Me.btnFullScreen = New System.Windows.Forms.PictureBox
        Me.btnFileSend = New System.Windows.Forms.PictureBox
        Me.btnExploreDirectory = New System.Windows.Forms.PictureBox
        Me.btnDeleteFile = New System.Windows.Forms.PictureBox
        Me.btnStartPreview = New System.Windows.Forms.Label
        Me.btnConfig = New System.Windows.Forms.Label
        Me.AxVideoGrabberNET1 = New Axvidgrab_NET.AxVideoGrabberNET
        Me.tbrMediaPlayer = New EConTech.Windows.MACUI.MACTrackBar
        Me.edtFrameCount = New System.Windows.Forms.Label
        Me.btnBrightness = New System.Windows.Forms.PictureBox
        Me.tbrBrightness = New EConTech.Windows.MACUI.MACTrackBar
        Me.btnFocus = New System.Windows.Forms.Label
        Me.tbrFocus = New EConTech.Windows.MACUI.MACTrackBar
        Me.btnInfinity = New System.Windows.Forms.PictureBox
        Me.comboVideo = New System.Windows.Forms.ComboBox
        Me.comboAudioDevices = New System.Windows.Forms.ComboBox
        Me.comboAudioInputs = New System.Windows.Forms.ComboBox
        Me.picBackGround = New System.Windows.Forms.PictureBox
        Me.lblTabModeLocal = New System.Windows.Forms.Label
        Me.lblTabModeAssistanceInAssistance = New System.Windows.Forms.Label
        Me.picConnectingAssistance = New System.Windows.Forms.PictureBox
        Me.comboCallId = New System.Windows.Forms.ImageCombo
        Me.btnAddUser1 = New System.Windows.Forms.PictureBox
        Me.btnDialUser1 = New System.Windows.Forms.PictureBox
        Me.comboCallId2 = New System.Windows.Forms.ImageCombo
        Me.btnAddUser2 = New System.Windows.Forms.PictureBox
        Me.btnDialUser2 = New System.Windows.Forms.PictureBox
        Me.comboCallId3 = New System.Windows.Forms.ImageCombo
        Me.btnAddUser3 = New System.Windows.Forms.PictureBox
        Me.btnDialUser3 = New System.Windows.Forms.PictureBox
        Me.comboCallId4 = New System.Windows.Forms.ImageCombo
        Me.btnAddUser4 = New System.Windows.Forms.PictureBox
        Me.btnDialUser4 = New System.Windows.Forms.PictureBox
        Me.comboCallId5 = New System.Windows.Forms.ImageCombo
        Me.btnAddUser5 = New System.Windows.Forms.PictureBox
        Me.btnDialUser5 = New System.Windows.Forms.PictureBox
        Me.btnDial = New System.Windows.Forms.PictureBox
        Me.lblRemoteID = New System.Windows.Forms.Label
        Me.btnUseCamera = New System.Windows.Forms.Label
        Me.btnShareDesktop = New System.Windows.Forms.Label
        Me.btnConfigAssistance = New System.Windows.Forms.Label
        Me.btnRecordRemotePhoto = New System.Windows.Forms.PictureBox
        Me.btnRecordRemoteVideo = New System.Windows.Forms.PictureBox
        Me.btnFullScreenRemote = New System.Windows.Forms.PictureBox
        Me.btnVideoPermutation = New System.Windows.Forms.PictureBox
        Me.btnSendFileRemote = New System.Windows.Forms.PictureBox
        Me.btnExploreDirectoryRemote = New System.Windows.Forms.PictureBox
        Me.AxMasterVidConf = New AxVidConfWrapLib.AxVidConfWrap3
        Me.AxSlaveVidConf1 = New AxVidConfWrapLib.AxVidConfWrap3
        Me.AxSlaveVidConf2 = New AxVidConfWrapLib.AxVidConfWrap3
        Me.AxSlaveVidConf3 = New AxVidConfWrapLib.AxVidConfWrap3
        Me.AxSlaveVidConf4 = New AxVidConfWrapLib.AxVidConfWrap3
        Me.btnSpeaker = New System.Windows.Forms.PictureBox
        Me.tbrSpeaker = New EConTech.Windows.MACUI.MACTrackBar
        Me.btnMicrophone = New System.Windows.Forms.PictureBox
        Me.tbrMicrophone = New EConTech.Windows.MACUI.MACTrackBar
        Me.picVUMeter = New System.Windows.Forms.PictureBox
        Me.btnBrightnessRemote = New System.Windows.Forms.PictureBox
        Me.tbrBrigthnessRemote = New EConTech.Windows.MACUI.MACTrackBar
        Me.btnFocusRemote = New System.Windows.Forms.Label
        Me.tbrFocusRemote = New EConTech.Windows.MACUI.MACTrackBar
        Me.btnInfinityRemote = New System.Windows.Forms.PictureBox
        Me.lblFocusLevel = New System.Windows.Forms.Label
        Me.lblFocusDistance = New System.Windows.Forms.Label
        Me.lblTransmitDescription = New System.Windows.Forms.Label
        Me.lblTransmitBWMin = New System.Windows.Forms.Label
        Me.tbrTransmitBandwidth = New EConTech.Windows.MACUI.MACTrackBar
        Me.lblTransmitBandwidth = New System.Windows.Forms.Label
        Me.lblQualityDescription = New System.Windows.Forms.Label
        Me.lblQualityValue = New System.Windows.Forms.Label
        Me.tbrQuality = New EConTech.Windows.MACUI.MACTrackBar
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.picBackGroundAssistance = New System.Windows.Forms.PictureBox
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.stpConnectionStatus = New System.Windows.Forms.StatusBarPanel
        Me.stpVideoStatus = New System.Windows.Forms.StatusBarPanel
        Me.stpFileInfo = New System.Windows.Forms.StatusBarPanel
        Me.stpEmpty = New System.Windows.Forms.StatusBarPanel
        Me.stLog = New System.Windows.Forms.TextBox
        Me.txtFake = New System.Windows.Forms.TextBox
        Me.TabMode.SuspendLayout()
        Me.TabModeLocal.SuspendLayout()
        Me.TabModeAssistance.SuspendLayout()
        CType(Me.picConnectingLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRecordPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRecordVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnStopMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnShowMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFreeHandDraw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFlipVertical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFileSend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnExploreDirectory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDeleteFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnInfinity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackGround, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConnectingAssistance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUser1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDialUser1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUser2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDialUser2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUser3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDialUser3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUser4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDialUser4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUser5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDialUser5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRecordRemotePhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRecordRemoteVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFullScreenRemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnVideoPermutation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSendFileRemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnExploreDirectoryRemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSpeaker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMicrophone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVUMeter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBrightnessRemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnInfinityRemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackGroundAssistance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stpConnectionStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stpVideoStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stpFileInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stpEmpty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrSearchUser
        '
        Me.tmrSearchUser.Interval = 500
        '
        'tmrAutoFocus
        '
        Me.tmrAutoFocus.Interval = 500
        '
        'tmrChrono
        '
        Me.tmrChrono.Interval = 1000
        '
        'tmrRefreshFileList
        '
        Me.tmrRefreshFileList.Interval = 500
        '
        'tmrAudio
        '
        Me.tmrAudio.Interval = 1000
        '
        'tmrCameraArrival
        '
        Me.tmrCameraArrival.Interval = 1000
        '
        'tmrConferenceAvailable
        '
        Me.tmrConferenceAvailable.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgListUserStates
        '
        Me.imgListUserStates.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListUserStates.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListUserStates.TransparentColor = System.Drawing.Color.Transparent
        Me.imgListUserStates.Images.Add(System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("user_offline.png")))
        Me.imgListUserStates.Images.Add(System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("user_online.png")))
        Me.imgListUserStates.Images.Add(System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("user_incall.png")))
        '
        'TabMode
        '
        Me.TabMode.Controls.Add(Me.TabModeLocal)
        Me.TabMode.Controls.Add(Me.TabModeAssistance)
        Me.TabMode.Location = New System.Drawing.Point(-4, -22)
        Me.TabMode.Name = "TabMode"
        Me.TabMode.SelectedIndex = 0
        Me.TabMode.Size = New System.Drawing.Size(1024, 764)
        Me.TabMode.TabIndex = 0
        '
        'TabModeLocal
        '
        Me.TabModeLocal.Controls.Add(Me.lblTabModeLocalInLocal)
        Me.TabModeLocal.Controls.Add(Me.lblTabModeAssistance)
        Me.TabModeLocal.Controls.Add(Me.picConnectingLocal)
        Me.TabModeLocal.Controls.Add(Me.lblVehiculeID)
        Me.TabModeLocal.Controls.Add(Me.comboIdCar)
        Me.TabModeLocal.Controls.Add(Me.chkFilterFile)
        Me.TabModeLocal.Controls.Add(Me.ListView1)
        Me.TabModeLocal.Controls.Add(Me.btnRecordPhoto)
        Me.TabModeLocal.Controls.Add(Me.btnRecordVideo)
        Me.TabModeLocal.Controls.Add(Me.btnStopMedia)
        Me.TabModeLocal.Controls.Add(Me.btnShowMedia)
        Me.TabModeLocal.Controls.Add(Me.btnFreeHandDraw)
        Me.TabModeLocal.Controls.Add(Me.btnFlipVertical)
        Me.TabModeLocal.Controls.Add(Me.btnFullScreen)
        Me.TabModeLocal.Controls.Add(Me.btnFileSend)
        Me.TabModeLocal.Controls.Add(Me.btnExploreDirectory)
        Me.TabModeLocal.Controls.Add(Me.btnDeleteFile)
        Me.TabModeLocal.Controls.Add(Me.btnStartPreview)
        Me.TabModeLocal.Controls.Add(Me.btnConfig)
        Me.TabModeLocal.Controls.Add(Me.AxVideoGrabberNET1)
        Me.TabModeLocal.Controls.Add(Me.tbrMediaPlayer)
        Me.TabModeLocal.Controls.Add(Me.edtFrameCount)
        Me.TabModeLocal.Controls.Add(Me.btnBrightness)
        Me.TabModeLocal.Controls.Add(Me.tbrBrightness)
        Me.TabModeLocal.Controls.Add(Me.btnFocus)
        Me.TabModeLocal.Controls.Add(Me.tbrFocus)
        Me.TabModeLocal.Controls.Add(Me.btnInfinity)
        Me.TabModeLocal.Controls.Add(Me.comboVideo)
        Me.TabModeLocal.Controls.Add(Me.comboAudioDevices)
        Me.TabModeLocal.Controls.Add(Me.comboAudioInputs)
        Me.TabModeLocal.Controls.Add(Me.picBackGround)
        Me.TabModeLocal.Location = New System.Drawing.Point(4, 22)
        Me.TabModeLocal.Name = "TabModeLocal"
        Me.TabModeLocal.Size = New System.Drawing.Size(1016, 738)
        Me.TabModeLocal.TabIndex = 0
        Me.TabModeLocal.Text = "Local"
        '
        'lblTabModeLocalInLocal
        '
        Me.lblTabModeLocalInLocal.BackColor = System.Drawing.Color.Transparent
        Me.lblTabModeLocalInLocal.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabModeLocalInLocal.ForeColor = System.Drawing.Color.Black
        Me.lblTabModeLocalInLocal.Location = New System.Drawing.Point(16, 10)
        Me.lblTabModeLocalInLocal.Name = "lblTabModeLocalInLocal"
        Me.lblTabModeLocalInLocal.Size = New System.Drawing.Size(110, 22)
        Me.lblTabModeLocalInLocal.TabIndex = 1
        Me.lblTabModeLocalInLocal.Text = "Local"
        '
        'lblTabModeAssistance
        '
        Me.lblTabModeAssistance.BackColor = System.Drawing.Color.Transparent
        Me.lblTabModeAssistance.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTabModeAssistance.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabModeAssistance.ForeColor = System.Drawing.Color.Black
        Me.lblTabModeAssistance.Location = New System.Drawing.Point(136, 10)
        Me.lblTabModeAssistance.Name = "lblTabModeAssistance"
        Me.lblTabModeAssistance.Size = New System.Drawing.Size(130, 22)
        Me.lblTabModeAssistance.TabIndex = 2
        Me.lblTabModeAssistance.Text = "Assistance"
        '
        'picConnectingLocal
        '
        Me.picConnectingLocal.BackColor = System.Drawing.Color.Transparent
        Me.picConnectingLocal.Location = New System.Drawing.Point(864, 16)
        Me.picConnectingLocal.Name = "picConnectingLocal"
        Me.picConnectingLocal.Size = New System.Drawing.Size(70, 12)
        Me.picConnectingLocal.Visible = False
        '
        'lblVehiculeID
        '
        Me.lblVehiculeID.BackColor = System.Drawing.Color.Transparent
        Me.lblVehiculeID.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVehiculeID.Location = New System.Drawing.Point(16, 52)
        Me.lblVehiculeID.Name = "lblVehiculeID"
        Me.lblVehiculeID.Size = New System.Drawing.Size(228, 16)
        Me.lblVehiculeID.TabIndex = 3
        Me.lblVehiculeID.Text = "Vehicle ID:"
        '
        'comboIdCar
        '
        Me.comboIdCar.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboIdCar.Location = New System.Drawing.Point(16, 72)
        Me.comboIdCar.Name = "comboIdCar"
        Me.comboIdCar.Size = New System.Drawing.Size(150, 21)
        Me.comboIdCar.TabIndex = 4
        '
        'chkFilterFile
        '
        Me.chkFilterFile.BackColor = System.Drawing.Color.Transparent
        Me.chkFilterFile.Location = New System.Drawing.Point(176, 74)
        Me.chkFilterFile.Name = "chkFilterFile"
        Me.chkFilterFile.Size = New System.Drawing.Size(68, 18)
        Me.chkFilterFile.TabIndex = 5
        Me.chkFilterFile.Text = "Filter"
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(16, 113)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(228, 496)
        Me.ListView1.TabIndex = 6
        Me.ListView1.View = System.Windows.Forms.View.LargeIcon
        '
        'btnRecordPhoto
        '
        Me.btnRecordPhoto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRecordPhoto.Location = New System.Drawing.Point(262, 113)
        Me.btnRecordPhoto.Name = "btnRecordPhoto"
        Me.btnRecordPhoto.Size = New System.Drawing.Size(44, 44)
        '
        'btnRecordVideo
        '
        Me.btnRecordVideo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRecordVideo.Location = New System.Drawing.Point(262, 165)
        Me.btnRecordVideo.Name = "btnRecordVideo"
        Me.btnRecordVideo.Size = New System.Drawing.Size(44, 44)
        '
        'btnStopMedia
        '
        Me.btnStopMedia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStopMedia.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_stop.png"))
        Me.btnStopMedia.Location = New System.Drawing.Point(262, 217)
        Me.btnStopMedia.Name = "btnStopMedia"
        Me.btnStopMedia.Size = New System.Drawing.Size(44, 44)
        '
        'btnShowMedia
        '
        Me.btnShowMedia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnShowMedia.Location = New System.Drawing.Point(262, 269)
        Me.btnShowMedia.Name = "btnShowMedia"
        Me.btnShowMedia.Size = New System.Drawing.Size(44, 44)
        '
        'btnFreeHandDraw
        '
        Me.btnFreeHandDraw.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFreeHandDraw.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_freehanddraw.png"))
        Me.btnFreeHandDraw.Location = New System.Drawing.Point(262, 321)
        Me.btnFreeHandDraw.Name = "btnFreeHandDraw"
        Me.btnFreeHandDraw.Size = New System.Drawing.Size(44, 44)
        '
        'btnFlipVertical
        '
        Me.btnFlipVertical.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlipVertical.Location = New System.Drawing.Point(262, 373)
        Me.btnFlipVertical.Name = "btnFlipVertical"
        Me.btnFlipVertical.Size = New System.Drawing.Size(44, 44)
        '
        'btnFullScreen
        '
        Me.btnFullScreen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFullScreen.Location = New System.Drawing.Point(262, 425)
        Me.btnFullScreen.Name = "btnFullScreen"
        Me.btnFullScreen.Size = New System.Drawing.Size(44, 44)
        '
        'btnFileSend
        '
        Me.btnFileSend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFileSend.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_sendfile.png"))
        Me.btnFileSend.Location = New System.Drawing.Point(262, 477)
        Me.btnFileSend.Name = "btnFileSend"
        Me.btnFileSend.Size = New System.Drawing.Size(44, 44)
        '
        'btnExploreDirectory
        '
        Me.btnExploreDirectory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExploreDirectory.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_folder.png"))
        Me.btnExploreDirectory.Location = New System.Drawing.Point(262, 529)
        Me.btnExploreDirectory.Name = "btnExploreDirectory"
        Me.btnExploreDirectory.Size = New System.Drawing.Size(44, 44)
        '
        'btnDeleteFile
        '
        Me.btnDeleteFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDeleteFile.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_delete.png"))
        Me.btnDeleteFile.Location = New System.Drawing.Point(262, 581)
        Me.btnDeleteFile.Name = "btnDeleteFile"
        Me.btnDeleteFile.Size = New System.Drawing.Size(44, 44)
        '
        'btnStartPreview
        '
        Me.btnStartPreview.BackColor = System.Drawing.Color.Transparent
        Me.btnStartPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStartPreview.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartPreview.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))
        Me.btnStartPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnStartPreview.Location = New System.Drawing.Point(327, 72)
        Me.btnStartPreview.Name = "btnStartPreview"
        Me.btnStartPreview.Size = New System.Drawing.Size(200, 32)
        Me.btnStartPreview.TabIndex = 7
        Me.btnStartPreview.Text = "Show camera"
        Me.btnStartPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnConfig
        '
        Me.btnConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnConfig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConfig.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfig.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))
        Me.btnConfig.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnConfig.Location = New System.Drawing.Point(767, 72)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(200, 32)
        Me.btnConfig.TabIndex = 8
        Me.btnConfig.Text = "Settings"
        Me.btnConfig.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AxVideoGrabberNET1
        '
        Me.AxVideoGrabberNET1.Location = New System.Drawing.Point(327, 113)
        Me.AxVideoGrabberNET1.Name = "AxVideoGrabberNET1"
        Me.AxVideoGrabberNET1.Size = New System.Drawing.Size(640, 480)
        Me.AxVideoGrabberNET1.TabIndex = 9
        '
        'tbrMediaPlayer
        '
        Me.tbrMediaPlayer.LargeChange = 10
        Me.tbrMediaPlayer.Location = New System.Drawing.Point(327, 609)
        Me.tbrMediaPlayer.Maximum = 100
        Me.tbrMediaPlayer.Minimum = 0
        Me.tbrMediaPlayer.Name = "tbrMediaPlayer"
        Me.tbrMediaPlayer.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrMediaPlayer.Size = New System.Drawing.Size(540, 20)
        Me.tbrMediaPlayer.TabIndex = 10
        Me.tbrMediaPlayer.TickFrequency = 10
        Me.tbrMediaPlayer.Value = 0
        '
        'edtFrameCount
        '
        Me.edtFrameCount.BackColor = System.Drawing.Color.Transparent
        Me.edtFrameCount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.edtFrameCount.Location = New System.Drawing.Point(877, 615)
        Me.edtFrameCount.Name = "edtFrameCount"
        Me.edtFrameCount.Size = New System.Drawing.Size(88, 16)
        Me.edtFrameCount.TabIndex = 11
        Me.edtFrameCount.Text = "00:00:00:00"
        '
        'btnBrightness
        '
        Me.btnBrightness.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrightness.Location = New System.Drawing.Point(975, 113)
        Me.btnBrightness.Name = "btnBrightness"
        Me.btnBrightness.Size = New System.Drawing.Size(24, 24)
        '
        'tbrBrightness
        '
        Me.tbrBrightness.LargeChange = 10
        Me.tbrBrightness.Location = New System.Drawing.Point(976, 141)
        Me.tbrBrightness.Maximum = 100
        Me.tbrBrightness.Minimum = 0
        Me.tbrBrightness.Name = "tbrBrightness"
        Me.tbrBrightness.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbrBrightness.Size = New System.Drawing.Size(22, 176)
        Me.tbrBrightness.TabIndex = 12
        Me.tbrBrightness.TickFrequency = 10
        Me.tbrBrightness.Value = 50
        '
        'btnFocus
        '
        Me.btnFocus.BackColor = System.Drawing.Color.Transparent
        Me.btnFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnFocus.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFocus.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFocus.Location = New System.Drawing.Point(975, 329)
        Me.btnFocus.Name = "btnFocus"
        Me.btnFocus.Size = New System.Drawing.Size(24, 18)
        Me.btnFocus.TabIndex = 13
        Me.btnFocus.Text = "AF"
        Me.btnFocus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbrFocus
        '
        Me.tbrFocus.LargeChange = 6553
        Me.tbrFocus.Location = New System.Drawing.Point(976, 351)
        Me.tbrFocus.Maximum = 65535
        Me.tbrFocus.Minimum = 0
        Me.tbrFocus.Name = "tbrFocus"
        Me.tbrFocus.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbrFocus.Size = New System.Drawing.Size(22, 176)
        Me.tbrFocus.TabIndex = 14
        Me.tbrFocus.TickFrequency = 6553
        Me.tbrFocus.Value = 0
        '
        'btnInfinity
        '
        Me.btnInfinity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnInfinity.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_infinity.png"))
        Me.btnInfinity.Location = New System.Drawing.Point(979, 531)
        Me.btnInfinity.Name = "btnInfinity"
        Me.btnInfinity.Size = New System.Drawing.Size(16, 16)
        '
        'comboVideo
        '
        Me.comboVideo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVideo.Location = New System.Drawing.Point(16, 616)
        Me.comboVideo.Name = "comboVideo"
        Me.comboVideo.Size = New System.Drawing.Size(200, 21)
        Me.comboVideo.TabIndex = 15
        Me.comboVideo.Visible = False
        '
        'comboAudioDevices
        '
        Me.comboAudioDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAudioDevices.Location = New System.Drawing.Point(16, 616)
        Me.comboAudioDevices.Name = "comboAudioDevices"
        Me.comboAudioDevices.Size = New System.Drawing.Size(200, 21)
        Me.comboAudioDevices.TabIndex = 16
        Me.comboAudioDevices.Visible = False
        '
        'comboAudioInputs
        '
        Me.comboAudioInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAudioInputs.Location = New System.Drawing.Point(16, 616)
        Me.comboAudioInputs.Name = "comboAudioInputs"
        Me.comboAudioInputs.Size = New System.Drawing.Size(200, 21)
        Me.comboAudioInputs.TabIndex = 17
        Me.comboAudioInputs.Visible = False
        '
        'picBackGround
        '
        Me.picBackGround.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("backgroundUpLeft768.png"))
        Me.picBackGround.Location = New System.Drawing.Point(0, 0)
        Me.picBackGround.Name = "picBackGround"
        Me.picBackGround.Size = New System.Drawing.Size(1024, 764)
        '
        'TabModeAssistance
        '
        Me.TabModeAssistance.Controls.Add(Me.lblTabModeLocal)
        Me.TabModeAssistance.Controls.Add(Me.lblTabModeAssistanceInAssistance)
        Me.TabModeAssistance.Controls.Add(Me.picConnectingAssistance)
        Me.TabModeAssistance.Controls.Add(Me.comboCallId)
        Me.TabModeAssistance.Controls.Add(Me.btnAddUser1)
        Me.TabModeAssistance.Controls.Add(Me.btnDialUser1)
        Me.TabModeAssistance.Controls.Add(Me.comboCallId2)
        Me.TabModeAssistance.Controls.Add(Me.btnAddUser2)
        Me.TabModeAssistance.Controls.Add(Me.btnDialUser2)
        Me.TabModeAssistance.Controls.Add(Me.comboCallId3)
        Me.TabModeAssistance.Controls.Add(Me.btnAddUser3)
        Me.TabModeAssistance.Controls.Add(Me.btnDialUser3)
        Me.TabModeAssistance.Controls.Add(Me.comboCallId4)
        Me.TabModeAssistance.Controls.Add(Me.btnAddUser4)
        Me.TabModeAssistance.Controls.Add(Me.btnDialUser4)
        Me.TabModeAssistance.Controls.Add(Me.comboCallId5)
        Me.TabModeAssistance.Controls.Add(Me.btnAddUser5)
        Me.TabModeAssistance.Controls.Add(Me.btnDialUser5)
        Me.TabModeAssistance.Controls.Add(Me.btnDial)
        Me.TabModeAssistance.Controls.Add(Me.lblRemoteID)
        Me.TabModeAssistance.Controls.Add(Me.btnUseCamera)
        Me.TabModeAssistance.Controls.Add(Me.btnShareDesktop)
        Me.TabModeAssistance.Controls.Add(Me.btnConfigAssistance)
        Me.TabModeAssistance.Controls.Add(Me.btnRecordRemotePhoto)
        Me.TabModeAssistance.Controls.Add(Me.btnRecordRemoteVideo)
        Me.TabModeAssistance.Controls.Add(Me.btnFullScreenRemote)
        Me.TabModeAssistance.Controls.Add(Me.btnVideoPermutation)
        Me.TabModeAssistance.Controls.Add(Me.btnSendFileRemote)
        Me.TabModeAssistance.Controls.Add(Me.btnExploreDirectoryRemote)
        Me.TabModeAssistance.Controls.Add(Me.AxMasterVidConf)
        Me.TabModeAssistance.Controls.Add(Me.AxSlaveVidConf1)
        Me.TabModeAssistance.Controls.Add(Me.AxSlaveVidConf2)
        Me.TabModeAssistance.Controls.Add(Me.AxSlaveVidConf3)
        Me.TabModeAssistance.Controls.Add(Me.AxSlaveVidConf4)
        Me.TabModeAssistance.Controls.Add(Me.btnSpeaker)
        Me.TabModeAssistance.Controls.Add(Me.tbrSpeaker)
        Me.TabModeAssistance.Controls.Add(Me.btnMicrophone)
        Me.TabModeAssistance.Controls.Add(Me.tbrMicrophone)
        Me.TabModeAssistance.Controls.Add(Me.picVUMeter)
        Me.TabModeAssistance.Controls.Add(Me.btnBrightnessRemote)
        Me.TabModeAssistance.Controls.Add(Me.tbrBrigthnessRemote)
        Me.TabModeAssistance.Controls.Add(Me.btnFocusRemote)
        Me.TabModeAssistance.Controls.Add(Me.tbrFocusRemote)
        Me.TabModeAssistance.Controls.Add(Me.btnInfinityRemote)
        Me.TabModeAssistance.Controls.Add(Me.lblFocusLevel)
        Me.TabModeAssistance.Controls.Add(Me.lblFocusDistance)
        Me.TabModeAssistance.Controls.Add(Me.lblTransmitDescription)
        Me.TabModeAssistance.Controls.Add(Me.lblTransmitBWMin)
        Me.TabModeAssistance.Controls.Add(Me.tbrTransmitBandwidth)
        Me.TabModeAssistance.Controls.Add(Me.lblTransmitBandwidth)
        Me.TabModeAssistance.Controls.Add(Me.lblQualityDescription)
        Me.TabModeAssistance.Controls.Add(Me.lblQualityValue)
        Me.TabModeAssistance.Controls.Add(Me.tbrQuality)
        Me.TabModeAssistance.Controls.Add(Me.PictureBox1)
        Me.TabModeAssistance.Controls.Add(Me.PictureBox7)
        Me.TabModeAssistance.Controls.Add(Me.picBackGroundAssistance)
        Me.TabModeAssistance.Location = New System.Drawing.Point(4, 22)
        Me.TabModeAssistance.Name = "TabModeAssistance"
        Me.TabModeAssistance.Size = New System.Drawing.Size(1016, 738)
        Me.TabModeAssistance.TabIndex = 1
        Me.TabModeAssistance.Text = "Assistance"
        '
        'lblTabModeLocal
        '
        Me.lblTabModeLocal.BackColor = System.Drawing.Color.Transparent
        Me.lblTabModeLocal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTabModeLocal.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabModeLocal.ForeColor = System.Drawing.Color.Black
        Me.lblTabModeLocal.Location = New System.Drawing.Point(16, 10)
        Me.lblTabModeLocal.Name = "lblTabModeLocal"
        Me.lblTabModeLocal.Size = New System.Drawing.Size(110, 22)
        Me.lblTabModeLocal.TabIndex = 18
        Me.lblTabModeLocal.Text = "Local"
        '
        'lblTabModeAssistanceInAssistance
        '
        Me.lblTabModeAssistanceInAssistance.BackColor = System.Drawing.Color.Transparent
        Me.lblTabModeAssistanceInAssistance.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabModeAssistanceInAssistance.ForeColor = System.Drawing.Color.Black
        Me.lblTabModeAssistanceInAssistance.Location = New System.Drawing.Point(136, 10)
        Me.lblTabModeAssistanceInAssistance.Name = "lblTabModeAssistanceInAssistance"
        Me.lblTabModeAssistanceInAssistance.Size = New System.Drawing.Size(130, 22)
        Me.lblTabModeAssistanceInAssistance.TabIndex = 19
        Me.lblTabModeAssistanceInAssistance.Text = "Assistance"
        '
        'picConnectingAssistance
        '
        Me.picConnectingAssistance.BackColor = System.Drawing.Color.Transparent
        Me.picConnectingAssistance.Location = New System.Drawing.Point(864, 16)
        Me.picConnectingAssistance.Name = "picConnectingAssistance"
        Me.picConnectingAssistance.Size = New System.Drawing.Size(70, 12)
        Me.picConnectingAssistance.Visible = False
        '
        'comboCallId
        '
        Me.comboCallId.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCallId.ImageList = Me.imgListUserStates
        Me.comboCallId.Location = New System.Drawing.Point(16, 52)
        Me.comboCallId.Name = "comboCallId"
        Me.comboCallId.Size = New System.Drawing.Size(200, 21)
        Me.comboCallId.TabIndex = 20
        '
        'btnAddUser1
        '
        Me.btnAddUser1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddUser1.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_add_user.png"))
        Me.btnAddUser1.Location = New System.Drawing.Point(222, 52)
        Me.btnAddUser1.Name = "btnAddUser1"
        Me.btnAddUser1.Size = New System.Drawing.Size(24, 24)
        Me.btnAddUser1.Visible = False
        '
        'btnDialUser1
        '
        Me.btnDialUser1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDialUser1.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))
        Me.btnDialUser1.Location = New System.Drawing.Point(250, 52)
        Me.btnDialUser1.Name = "btnDialUser1"
        Me.btnDialUser1.Size = New System.Drawing.Size(24, 24)
        Me.btnDialUser1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnDialUser1.Visible = False
        '
        'comboCallId2
        '
        Me.comboCallId2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCallId2.ImageList = Me.imgListUserStates
        Me.comboCallId2.Location = New System.Drawing.Point(16, 80)
        Me.comboCallId2.Name = "comboCallId2"
        Me.comboCallId2.Size = New System.Drawing.Size(200, 21)
        Me.comboCallId2.TabIndex = 21
        Me.comboCallId2.Visible = False
        '
        'btnAddUser2
        '
        Me.btnAddUser2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddUser2.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_add_user.png"))
        Me.btnAddUser2.Location = New System.Drawing.Point(222, 80)
        Me.btnAddUser2.Name = "btnAddUser2"
        Me.btnAddUser2.Size = New System.Drawing.Size(24, 24)
        Me.btnAddUser2.Visible = False
        '
        'btnDialUser2
        '
        Me.btnDialUser2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDialUser2.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))
        Me.btnDialUser2.Location = New System.Drawing.Point(250, 80)
        Me.btnDialUser2.Name = "btnDialUser2"
        Me.btnDialUser2.Size = New System.Drawing.Size(24, 24)
        Me.btnDialUser2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnDialUser2.Visible = False
        '
        'comboCallId3
        '
        Me.comboCallId3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCallId3.ImageList = Me.imgListUserStates
        Me.comboCallId3.Location = New System.Drawing.Point(16, 108)
        Me.comboCallId3.Name = "comboCallId3"
        Me.comboCallId3.Size = New System.Drawing.Size(200, 21)
        Me.comboCallId3.TabIndex = 22
        Me.comboCallId3.Visible = False
        '
        'btnAddUser3
        '
        Me.btnAddUser3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddUser3.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_add_user.png"))
        Me.btnAddUser3.Location = New System.Drawing.Point(222, 108)
        Me.btnAddUser3.Name = "btnAddUser3"
        Me.btnAddUser3.Size = New System.Drawing.Size(24, 24)
        Me.btnAddUser3.Visible = False
        '
        'btnDialUser3
        '
        Me.btnDialUser3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDialUser3.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))
        Me.btnDialUser3.Location = New System.Drawing.Point(250, 108)
        Me.btnDialUser3.Name = "btnDialUser3"
        Me.btnDialUser3.Size = New System.Drawing.Size(24, 24)
        Me.btnDialUser3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnDialUser3.Visible = False
        '
        'comboCallId4
        '
        Me.comboCallId4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCallId4.ImageList = Me.imgListUserStates
        Me.comboCallId4.Location = New System.Drawing.Point(16, 136)
        Me.comboCallId4.Name = "comboCallId4"
        Me.comboCallId4.Size = New System.Drawing.Size(200, 21)
        Me.comboCallId4.TabIndex = 23
        Me.comboCallId4.Visible = False
        '
        'btnAddUser4
        '
        Me.btnAddUser4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddUser4.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_add_user.png"))
        Me.btnAddUser4.Location = New System.Drawing.Point(222, 136)
        Me.btnAddUser4.Name = "btnAddUser4"
        Me.btnAddUser4.Size = New System.Drawing.Size(24, 24)
        Me.btnAddUser4.Visible = False
        '
        'btnDialUser4
        '
        Me.btnDialUser4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDialUser4.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))
        Me.btnDialUser4.Location = New System.Drawing.Point(250, 136)
        Me.btnDialUser4.Name = "btnDialUser4"
        Me.btnDialUser4.Size = New System.Drawing.Size(24, 24)
        Me.btnDialUser4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnDialUser4.Visible = False
        '
        'comboCallId5
        '
        Me.comboCallId5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCallId5.ImageList = Me.imgListUserStates
        Me.comboCallId5.Location = New System.Drawing.Point(16, 164)
        Me.comboCallId5.Name = "comboCallId5"
        Me.comboCallId5.Size = New System.Drawing.Size(200, 21)
        Me.comboCallId5.TabIndex = 24
        Me.comboCallId5.Visible = False
        '
        'btnAddUser5
        '
        Me.btnAddUser5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddUser5.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_add_user.png"))
        Me.btnAddUser5.Location = New System.Drawing.Point(222, 164)
        Me.btnAddUser5.Name = "btnAddUser5"
        Me.btnAddUser5.Size = New System.Drawing.Size(24, 24)
        Me.btnAddUser5.Visible = False
        '
        'btnDialUser5
        '
        Me.btnDialUser5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDialUser5.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))
        Me.btnDialUser5.Location = New System.Drawing.Point(250, 164)
        Me.btnDialUser5.Name = "btnDialUser5"
        Me.btnDialUser5.Size = New System.Drawing.Size(24, 24)
        Me.btnDialUser5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnDialUser5.Visible = False
        '
        'btnDial
        '
        Me.btnDial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDial.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_dial.png"))
        Me.btnDial.Location = New System.Drawing.Point(16, 200)
        Me.btnDial.Name = "btnDial"
        Me.btnDial.Size = New System.Drawing.Size(44, 44)
        '
        'lblRemoteID
        '
        Me.lblRemoteID.BackColor = System.Drawing.Color.Transparent
        Me.lblRemoteID.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteID.Location = New System.Drawing.Point(68, 200)
        Me.lblRemoteID.Name = "lblRemoteID"
        Me.lblRemoteID.Size = New System.Drawing.Size(206, 44)
        Me.lblRemoteID.TabIndex = 25
        Me.lblRemoteID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnUseCamera
        '
        Me.btnUseCamera.BackColor = System.Drawing.Color.Transparent
        Me.btnUseCamera.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUseCamera.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUseCamera.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))
        Me.btnUseCamera.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUseCamera.Location = New System.Drawing.Point(327, 72)
        Me.btnUseCamera.Name = "btnUseCamera"
        Me.btnUseCamera.Size = New System.Drawing.Size(200, 32)
        Me.btnUseCamera.TabIndex = 26
        Me.btnUseCamera.Text = "Show camera"
        Me.btnUseCamera.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnShareDesktop
        '
        Me.btnShareDesktop.BackColor = System.Drawing.Color.Transparent
        Me.btnShareDesktop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnShareDesktop.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShareDesktop.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))
        Me.btnShareDesktop.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnShareDesktop.Location = New System.Drawing.Point(547, 72)
        Me.btnShareDesktop.Name = "btnShareDesktop"
        Me.btnShareDesktop.Size = New System.Drawing.Size(200, 32)
        Me.btnShareDesktop.TabIndex = 27
        Me.btnShareDesktop.Text = "Share my desktop"
        Me.btnShareDesktop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnConfigAssistance
        '
        Me.btnConfigAssistance.BackColor = System.Drawing.Color.Transparent
        Me.btnConfigAssistance.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConfigAssistance.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigAssistance.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_empty_long200x32.png"))
        Me.btnConfigAssistance.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnConfigAssistance.Location = New System.Drawing.Point(767, 72)
        Me.btnConfigAssistance.Name = "btnConfigAssistance"
        Me.btnConfigAssistance.Size = New System.Drawing.Size(200, 32)
        Me.btnConfigAssistance.TabIndex = 28
        Me.btnConfigAssistance.Text = "Settings"
        Me.btnConfigAssistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRecordRemotePhoto
        '
        Me.btnRecordRemotePhoto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRecordRemotePhoto.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_photo.png"))
        Me.btnRecordRemotePhoto.Location = New System.Drawing.Point(262, 113)
        Me.btnRecordRemotePhoto.Name = "btnRecordRemotePhoto"
        Me.btnRecordRemotePhoto.Size = New System.Drawing.Size(44, 44)
        '
        'btnRecordRemoteVideo
        '
        Me.btnRecordRemoteVideo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRecordRemoteVideo.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_video.png"))
        Me.btnRecordRemoteVideo.Location = New System.Drawing.Point(262, 165)
        Me.btnRecordRemoteVideo.Name = "btnRecordRemoteVideo"
        Me.btnRecordRemoteVideo.Size = New System.Drawing.Size(44, 44)
        Me.btnRecordRemoteVideo.Visible = False
        '
        'btnFullScreenRemote
        '
        Me.btnFullScreenRemote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFullScreenRemote.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_fullscreen.png"))
        Me.btnFullScreenRemote.Location = New System.Drawing.Point(262, 217)
        Me.btnFullScreenRemote.Name = "btnFullScreenRemote"
        Me.btnFullScreenRemote.Size = New System.Drawing.Size(44, 44)
        '
        'btnVideoPermutation
        '
        Me.btnVideoPermutation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnVideoPermutation.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_doublearrow.png"))
        Me.btnVideoPermutation.Location = New System.Drawing.Point(262, 269)
        Me.btnVideoPermutation.Name = "btnVideoPermutation"
        Me.btnVideoPermutation.Size = New System.Drawing.Size(44, 44)
        '
        'btnSendFileRemote
        '
        Me.btnSendFileRemote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSendFileRemote.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_sendfile.png"))
        Me.btnSendFileRemote.Location = New System.Drawing.Point(262, 321)
        Me.btnSendFileRemote.Name = "btnSendFileRemote"
        Me.btnSendFileRemote.Size = New System.Drawing.Size(44, 44)
        '
        'btnExploreDirectoryRemote
        '
        Me.btnExploreDirectoryRemote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExploreDirectoryRemote.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_folder.png"))
        Me.btnExploreDirectoryRemote.Location = New System.Drawing.Point(262, 373)
        Me.btnExploreDirectoryRemote.Name = "btnExploreDirectoryRemote"
        Me.btnExploreDirectoryRemote.Size = New System.Drawing.Size(44, 44)
        '
        'AxMasterVidConf
        '
        Me.AxMasterVidConf.Location = New System.Drawing.Point(327, 113)
        Me.AxMasterVidConf.Name = "AxMasterVidConf"
        Me.AxMasterVidConf.Size = New System.Drawing.Size(640, 480)
        Me.AxMasterVidConf.TabIndex = 29
        '
        'AxSlaveVidConf1
        '
        Me.AxSlaveVidConf1.Location = New System.Drawing.Point(16, 400)
        Me.AxSlaveVidConf1.Name = "AxSlaveVidConf1"
        Me.AxSlaveVidConf1.Size = New System.Drawing.Size(224, 168)
        Me.AxSlaveVidConf1.TabIndex = 30
        Me.AxSlaveVidConf1.Visible = False
        '
        'AxSlaveVidConf2
        '
        Me.AxSlaveVidConf2.Location = New System.Drawing.Point(16, 400)
        Me.AxSlaveVidConf2.Name = "AxSlaveVidConf2"
        Me.AxSlaveVidConf2.Size = New System.Drawing.Size(224, 168)
        Me.AxSlaveVidConf2.TabIndex = 31
        Me.AxSlaveVidConf2.Visible = False
        '
        'AxSlaveVidConf3
        '
        Me.AxSlaveVidConf3.Location = New System.Drawing.Point(16, 400)
        Me.AxSlaveVidConf3.Name = "AxSlaveVidConf3"
        Me.AxSlaveVidConf3.Size = New System.Drawing.Size(224, 168)
        Me.AxSlaveVidConf3.TabIndex = 32
        Me.AxSlaveVidConf3.Visible = False
        '
        'AxSlaveVidConf4
        '
        Me.AxSlaveVidConf4.Location = New System.Drawing.Point(16, 400)
        Me.AxSlaveVidConf4.Name = "AxSlaveVidConf4"
        Me.AxSlaveVidConf4.Size = New System.Drawing.Size(224, 168)
        Me.AxSlaveVidConf4.TabIndex = 33
        Me.AxSlaveVidConf4.Visible = False
        '
        'btnSpeaker
        '
        Me.btnSpeaker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeaker.Location = New System.Drawing.Point(16, 580)
        Me.btnSpeaker.Name = "btnSpeaker"
        Me.btnSpeaker.Size = New System.Drawing.Size(24, 24)
        '
        'tbrSpeaker
        '
        Me.tbrSpeaker.LargeChange = 10
        Me.tbrSpeaker.Location = New System.Drawing.Point(44, 582)
        Me.tbrSpeaker.Maximum = 100
        Me.tbrSpeaker.Minimum = 0
        Me.tbrSpeaker.Name = "tbrSpeaker"
        Me.tbrSpeaker.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrSpeaker.Size = New System.Drawing.Size(196, 20)
        Me.tbrSpeaker.TabIndex = 34
        Me.tbrSpeaker.TickFrequency = 10
        Me.tbrSpeaker.Value = 50
        '
        'btnMicrophone
        '
        Me.btnMicrophone.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMicrophone.Location = New System.Drawing.Point(16, 610)
        Me.btnMicrophone.Name = "btnMicrophone"
        Me.btnMicrophone.Size = New System.Drawing.Size(24, 24)
        '
        'tbrMicrophone
        '
        Me.tbrMicrophone.LargeChange = 10
        Me.tbrMicrophone.Location = New System.Drawing.Point(44, 612)
        Me.tbrMicrophone.Maximum = 100
        Me.tbrMicrophone.Minimum = 0
        Me.tbrMicrophone.Name = "tbrMicrophone"
        Me.tbrMicrophone.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrMicrophone.Size = New System.Drawing.Size(196, 20)
        Me.tbrMicrophone.TabIndex = 35
        Me.tbrMicrophone.TickFrequency = 10
        Me.tbrMicrophone.Value = 50
        '
        'picVUMeter
        '
        Me.picVUMeter.Location = New System.Drawing.Point(244, 580)
        Me.picVUMeter.Name = "picVUMeter"
        Me.picVUMeter.Size = New System.Drawing.Size(8, 52)
        Me.picVUMeter.Visible = False
        '
        'btnBrightnessRemote
        '
        Me.btnBrightnessRemote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrightnessRemote.Location = New System.Drawing.Point(975, 113)
        Me.btnBrightnessRemote.Name = "btnBrightnessRemote"
        Me.btnBrightnessRemote.Size = New System.Drawing.Size(24, 24)
        '
        'tbrBrigthnessRemote
        '
        Me.tbrBrigthnessRemote.LargeChange = 10
        Me.tbrBrigthnessRemote.Location = New System.Drawing.Point(976, 141)
        Me.tbrBrigthnessRemote.Maximum = 100
        Me.tbrBrigthnessRemote.Minimum = 0
        Me.tbrBrigthnessRemote.Name = "tbrBrigthnessRemote"
        Me.tbrBrigthnessRemote.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbrBrigthnessRemote.Size = New System.Drawing.Size(22, 176)
        Me.tbrBrigthnessRemote.TabIndex = 36
        Me.tbrBrigthnessRemote.TickFrequency = 10
        Me.tbrBrigthnessRemote.Value = 50
        '
        'btnFocusRemote
        '
        Me.btnFocusRemote.BackColor = System.Drawing.Color.Transparent
        Me.btnFocusRemote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnFocusRemote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFocusRemote.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFocusRemote.Location = New System.Drawing.Point(975, 329)
        Me.btnFocusRemote.Name = "btnFocusRemote"
        Me.btnFocusRemote.Size = New System.Drawing.Size(24, 18)
        Me.btnFocusRemote.TabIndex = 37
        Me.btnFocusRemote.Text = "AF"
        Me.btnFocusRemote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbrFocusRemote
        '
        Me.tbrFocusRemote.LargeChange = 6553
        Me.tbrFocusRemote.Location = New System.Drawing.Point(976, 351)
        Me.tbrFocusRemote.Maximum = 65535
        Me.tbrFocusRemote.Minimum = 0
        Me.tbrFocusRemote.Name = "tbrFocusRemote"
        Me.tbrFocusRemote.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbrFocusRemote.Size = New System.Drawing.Size(22, 176)
        Me.tbrFocusRemote.TabIndex = 38
        Me.tbrFocusRemote.TickFrequency = 6553
        Me.tbrFocusRemote.Value = 0
        '
        'btnInfinityRemote
        '
        Me.btnInfinityRemote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnInfinityRemote.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("btn_infinity.png"))
        Me.btnInfinityRemote.Location = New System.Drawing.Point(979, 531)
        Me.btnInfinityRemote.Name = "btnInfinityRemote"
        Me.btnInfinityRemote.Size = New System.Drawing.Size(16, 16)
        '
        'lblFocusLevel
        '
        Me.lblFocusLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblFocusLevel.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocusLevel.Location = New System.Drawing.Point(969, 551)
        Me.lblFocusLevel.Name = "lblFocusLevel"
        Me.lblFocusLevel.Size = New System.Drawing.Size(31, 12)
        Me.lblFocusLevel.TabIndex = 39
        Me.lblFocusLevel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFocusDistance
        '
        Me.lblFocusDistance.BackColor = System.Drawing.Color.Transparent
        Me.lblFocusDistance.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocusDistance.Location = New System.Drawing.Point(969, 565)
        Me.lblFocusDistance.Name = "lblFocusDistance"
        Me.lblFocusDistance.Size = New System.Drawing.Size(31, 12)
        Me.lblFocusDistance.TabIndex = 40
        Me.lblFocusDistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTransmitDescription
        '
        Me.lblTransmitDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblTransmitDescription.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransmitDescription.Location = New System.Drawing.Point(327, 605)
        Me.lblTransmitDescription.Name = "lblTransmitDescription"
        Me.lblTransmitDescription.Size = New System.Drawing.Size(260, 12)
        Me.lblTransmitDescription.TabIndex = 41
        Me.lblTransmitDescription.Text = "Remote video bandwidth (kb/s)"
        '
        'lblTransmitBWMin
        '
        Me.lblTransmitBWMin.BackColor = System.Drawing.Color.Transparent
        Me.lblTransmitBWMin.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransmitBWMin.Location = New System.Drawing.Point(327, 623)
        Me.lblTransmitBWMin.Name = "lblTransmitBWMin"
        Me.lblTransmitBWMin.Size = New System.Drawing.Size(28, 14)
        Me.lblTransmitBWMin.TabIndex = 42
        Me.lblTransmitBWMin.Text = "27"
        '
        'tbrTransmitBandwidth
        '
        Me.tbrTransmitBandwidth.LargeChange = 50
        Me.tbrTransmitBandwidth.Location = New System.Drawing.Point(357, 613)
        Me.tbrTransmitBandwidth.Maximum = 527
        Me.tbrTransmitBandwidth.Minimum = 27
        Me.tbrTransmitBandwidth.Name = "tbrTransmitBandwidth"
        Me.tbrTransmitBandwidth.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrTransmitBandwidth.Size = New System.Drawing.Size(200, 20)
        Me.tbrTransmitBandwidth.TabIndex = 43
        Me.tbrTransmitBandwidth.TickFrequency = 50
        Me.tbrTransmitBandwidth.Value = 60
        '
        'lblTransmitBandwidth
        '
        Me.lblTransmitBandwidth.BackColor = System.Drawing.Color.Transparent
        Me.lblTransmitBandwidth.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransmitBandwidth.Location = New System.Drawing.Point(561, 623)
        Me.lblTransmitBandwidth.Name = "lblTransmitBandwidth"
        Me.lblTransmitBandwidth.Size = New System.Drawing.Size(60, 14)
        Me.lblTransmitBandwidth.TabIndex = 44
        Me.lblTransmitBandwidth.Text = "527"
        '
        'lblQualityDescription
        '
        Me.lblQualityDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblQualityDescription.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualityDescription.Location = New System.Drawing.Point(815, 605)
        Me.lblQualityDescription.Name = "lblQualityDescription"
        Me.lblQualityDescription.Size = New System.Drawing.Size(150, 12)
        Me.lblQualityDescription.TabIndex = 45
        Me.lblQualityDescription.Text = "Image quality"
        '
        'lblQualityValue
        '
        Me.lblQualityValue.BackColor = System.Drawing.Color.Transparent
        Me.lblQualityValue.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualityValue.Location = New System.Drawing.Point(765, 623)
        Me.lblQualityValue.Name = "lblQualityValue"
        Me.lblQualityValue.Size = New System.Drawing.Size(40, 14)
        Me.lblQualityValue.TabIndex = 46
        Me.lblQualityValue.Text = "50%"
        Me.lblQualityValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbrQuality
        '
        Me.tbrQuality.LargeChange = 10
        Me.tbrQuality.Location = New System.Drawing.Point(815, 613)
        Me.tbrQuality.Maximum = 100
        Me.tbrQuality.Minimum = 0
        Me.tbrQuality.Name = "tbrQuality"
        Me.tbrQuality.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrQuality.Size = New System.Drawing.Size(150, 20)
        Me.tbrQuality.TabIndex = 47
        Me.tbrQuality.TickFrequency = 10
        Me.tbrQuality.Value = 50
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(16, 580)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.Visible = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(16, 610)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox7.Visible = False
        '
        'picBackGroundAssistance
        '
        Me.picBackGroundAssistance.Image = System.Drawing.Image.FromStream(VideoAssistance.APP.GetResource("backgroundUpLeft768.png"))
        Me.picBackGroundAssistance.Location = New System.Drawing.Point(0, 0)
        Me.picBackGroundAssistance.Name = "picBackGroundAssistance"
        Me.picBackGroundAssistance.Size = New System.Drawing.Size(1024, 764)
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 644)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.stpConnectionStatus, Me.stpVideoStatus, Me.stpFileInfo, Me.stpEmpty})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(1000, 22)
        Me.StatusBar1.TabIndex = 48
        '
        'stpConnectionStatus
        '
        Me.stpConnectionStatus.Name = "stpConnectionStatus"
        Me.stpConnectionStatus.Width = 260
        '
        'stpVideoStatus
        '
        Me.stpVideoStatus.Name = "stpVideoStatus"
        Me.stpVideoStatus.Width = 260
        '
        'stpFileInfo
        '
        Me.stpFileInfo.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.stpFileInfo.Name = "stpFileInfo"
        Me.stpFileInfo.Width = 460
        '
        'stpEmpty
        '
        Me.stpEmpty.Name = "stpEmpty"
        Me.stpEmpty.Width = 20
        '
        'stLog
        '
        Me.stLog.Location = New System.Drawing.Point(8, 8)
        Me.stLog.Multiline = True
        Me.stLog.Name = "stLog"
        Me.stLog.ReadOnly = True
        Me.stLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.stLog.Size = New System.Drawing.Size(400, 200)
        Me.stLog.TabIndex = 49
        Me.stLog.Visible = False
        '
        'txtFake
        '
        Me.txtFake.Location = New System.Drawing.Point(-100, -100)
        Me.txtFake.Name = "txtFake"
        Me.txtFake.Size = New System.Drawing.Size(20, 20)
        Me.txtFake.TabIndex = 50
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 666)
        Me.Controls.Add(Me.txtFake)
        Me.Controls.Add(Me.stLog)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.TabMode)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Video Assistance"
        Me.TabMode.ResumeLayout(False)
        Me.TabModeLocal.ResumeLayout(False)
        Me.TabModeAssistance.ResumeLayout(False)
        CType(Me.picConnectingLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRecordPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRecordVideo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnStopMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnShowMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFreeHandDraw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFlipVertical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFileSend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnExploreDirectory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDeleteFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnInfinity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackGround, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConnectingAssistance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUser1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDialUser1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUser2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDialUser2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUser3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDialUser3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUser4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDialUser4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUser5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDialUser5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRecordRemotePhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRecordRemoteVideo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFullScreenRemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnVideoPermutation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSendFileRemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnExploreDirectoryRemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSpeaker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMicrophone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVUMeter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBrightnessRemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnInfinityRemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackGroundAssistance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stpConnectionStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stpVideoStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stpFileInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stpEmpty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
