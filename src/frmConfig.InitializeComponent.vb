#Region " Imports "

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Dotnetrix.Controls

#End Region

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    'IL EST NECESSAIRE A LA REALISATION DU FORMULAIRES WINDOWS
    'Ne la modifiez pas a l'aide de l'Editeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConfig))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkIntranetConnexion = New System.Windows.Forms.CheckBox
        Me.RoundedRectangularGroupboxWithToolBar1 = New VideoAssistance.RoundedRectangularGroupboxWithToolBar
        Me.lblAbout = New System.Windows.Forms.Label
        Me.cbofrmConfig = New System.Windows.Forms.ComboBox
        Me.cboVideoDevices = New System.Windows.Forms.ComboBox
        Me.mmoLog = New System.Windows.Forms.TextBox
        Me.cboAudioDevices = New System.Windows.Forms.ComboBox
        Me.cboAudioInputs = New System.Windows.Forms.ComboBox
        Me.tabConfig = New Dotnetrix.Controls.TabControlEX
        Me.tabBasicConfig = New Dotnetrix.Controls.TabPageEX
        Me.GroupBoxWithChamfer5 = New VideoAssistance.GroupBoxWithChamfer
        Me.btnBrowseDir = New VideoAssistance.ElongatedButton
        Me.comboLastDirs = New System.Windows.Forms.ComboBox
        Me.GroupBoxWithChamfer8 = New VideoAssistance.GroupBoxWithChamfer
        Me.cboLangage = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.lblCurrentLangage = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.GroupBoxWithChamfer12 = New VideoAssistance.GroupBoxWithChamfer
        Me.txtProxyIPN = New System.Windows.Forms.TextBox
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tabAdvancedConfig = New Dotnetrix.Controls.TabPageEX
        Me.GroupBoxWithChamfer9 = New VideoAssistance.GroupBoxWithChamfer
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtIPN = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkIsTechliner = New System.Windows.Forms.CheckBox
        Me.chkLogonByCertificate = New System.Windows.Forms.CheckBox
        Me.GroupBoxWithChamfer11 = New VideoAssistance.GroupBoxWithChamfer
        Me.comboServers = New System.Windows.Forms.ComboBox
        Me.btnNewServer = New VideoAssistance.ElongatedButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBoxWithChamfer2 = New VideoAssistance.GroupBoxWithChamfer
        Me.GroupBoxWithChamfer3 = New VideoAssistance.GroupBoxWithChamfer
        Me.btnDeviceDialog = New VideoAssistance.ElongatedButton
        Me.btnOptimization = New VideoAssistance.ElongatedButton
        Me.tabLogs = New Dotnetrix.Controls.TabPageEX
        Me.btnSaveLogs = New VideoAssistance.ElongatedButton
        Me.tabStats = New Dotnetrix.Controls.TabPageEX
        Me.GroupBoxWithChamfer6 = New VideoAssistance.GroupBoxWithChamfer
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblRPacketsLost = New System.Windows.Forms.Label
        Me.lblRResolution = New System.Windows.Forms.Label
        Me.lblRFrameRate = New System.Windows.Forms.Label
        Me.lblRRTT = New System.Windows.Forms.Label
        Me.lblRPackets = New System.Windows.Forms.Label
        Me.lblRBandwidthCurrent = New System.Windows.Forms.Label
        Me.lblRBandwidthMax = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBoxWithChamfer7 = New VideoAssistance.GroupBoxWithChamfer
        Me.lblTPackets = New System.Windows.Forms.Label
        Me.lblTBandwidthCurrent = New System.Windows.Forms.Label
        Me.lblTBandwidthMax = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblTPacketsLost = New System.Windows.Forms.Label
        Me.lblTRTT = New System.Windows.Forms.Label
        Me.lblTResolution = New System.Windows.Forms.Label
        Me.lblTFrameRate = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.tabAbout = New Dotnetrix.Controls.TabPageEX
        Me.GroupBoxWithChamfer1 = New VideoAssistance.GroupBoxWithChamfer
        Me.tbrVolumeRecord = New EConTech.Windows.MACUI.MACTrackBar
        Me.tbrVolumePlay = New EConTech.Windows.MACUI.MACTrackBar
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.GroupBoxWithChamfer10 = New VideoAssistance.GroupBoxWithChamfer
        Me.lblBandwidthReceive = New System.Windows.Forms.Label
        Me.tbrBandwidthTransmit = New EConTech.Windows.MACUI.MACTrackBar
        Me.tbrBandwidthReceive = New EConTech.Windows.MACUI.MACTrackBar
        Me.btnSetBW3G = New VideoAssistance.ElongatedButton
        Me.btnSetBWMini = New VideoAssistance.ElongatedButton
        Me.btnSetBWADSL = New VideoAssistance.ElongatedButton
        Me.btnSetBWMax = New VideoAssistance.ElongatedButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnSetBWSDSL = New VideoAssistance.ElongatedButton
        Me.btnSetBWSDSLplus = New VideoAssistance.ElongatedButton
        Me.lblBandwidthTransmit = New System.Windows.Forms.Label
        Me.btnDefault = New VideoAssistance.ElongatedButton
        Me.btnApply = New VideoAssistance.ElongatedButton
        Me.btnClose = New VideoAssistance.ElongatedButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.tmrStats = New System.Windows.Forms.Timer(Me.components)
        Me.RoundedRectangularGroupboxWithToolBar1.SuspendLayout()
        Me.tabConfig.SuspendLayout()
        Me.tabBasicConfig.SuspendLayout()
        Me.GroupBoxWithChamfer5.SuspendLayout()
        Me.GroupBoxWithChamfer8.SuspendLayout()
        Me.GroupBoxWithChamfer12.SuspendLayout()
        Me.tabAdvancedConfig.SuspendLayout()
        Me.GroupBoxWithChamfer9.SuspendLayout()
        Me.GroupBoxWithChamfer11.SuspendLayout()
        Me.GroupBoxWithChamfer2.SuspendLayout()
        Me.GroupBoxWithChamfer3.SuspendLayout()
        Me.tabLogs.SuspendLayout()
        Me.tabStats.SuspendLayout()
        Me.GroupBoxWithChamfer6.SuspendLayout()
        Me.GroupBoxWithChamfer7.SuspendLayout()
        Me.tabAbout.SuspendLayout()
        Me.GroupBoxWithChamfer1.SuspendLayout()
        Me.GroupBoxWithChamfer10.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkIntranetConnexion
        '
        Me.chkIntranetConnexion.BackColor = System.Drawing.Color.Transparent
        Me.chkIntranetConnexion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIntranetConnexion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkIntranetConnexion.Location = New System.Drawing.Point(16, 24)
        Me.chkIntranetConnexion.Name = "chkIntranetConnexion"
        Me.chkIntranetConnexion.Size = New System.Drawing.Size(216, 24)
        Me.chkIntranetConnexion.TabIndex = 8
        Me.chkIntranetConnexion.Text = " Connexion à travers Proxy"
        Me.ToolTip1.SetToolTip(Me.chkIntranetConnexion, "Cochez cette case si votre connexion à internet nécessite un mot de passe (toujou" & _
                "rs vrai si connexion depuis un poste SPoT)")
        '
        'RoundedRectangularGroupboxWithToolBar1
        '
        Me.RoundedRectangularGroupboxWithToolBar1.BorderWidth = 6
        Me.RoundedRectangularGroupboxWithToolBar1.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.RoundedRectangularGroupboxWithToolBar1.Controls.Add(Me.lblAbout)
        Me.RoundedRectangularGroupboxWithToolBar1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.RoundedRectangularGroupboxWithToolBar1.Location = New System.Drawing.Point(8, 8)
        Me.RoundedRectangularGroupboxWithToolBar1.Name = "RoundedRectangularGroupboxWithToolBar1"
        Me.RoundedRectangularGroupboxWithToolBar1.ShadowColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.RoundedRectangularGroupboxWithToolBar1.Size = New System.Drawing.Size(552, 272)
        Me.RoundedRectangularGroupboxWithToolBar1.TabIndex = 14
        Me.RoundedRectangularGroupboxWithToolBar1.TabStop = False
        Me.RoundedRectangularGroupboxWithToolBar1.Text = "Video Assistance (c) Jalberex 2006-2007"
        Me.RoundedRectangularGroupboxWithToolBar1.ToolbarWidth = 50
        '
        'lblAbout
        '
        Me.lblAbout.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout.Location = New System.Drawing.Point(24, 48)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(512, 224)
        Me.lblAbout.TabIndex = 0
        '
        'cbofrmConfig
        '
        Me.cbofrmConfig.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cbofrmConfig.BackColor = System.Drawing.SystemColors.Window
        Me.cbofrmConfig.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbofrmConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbofrmConfig.DropDownWidth = 200
        Me.cbofrmConfig.Enabled = False
        Me.cbofrmConfig.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbofrmConfig.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbofrmConfig.IntegralHeight = False
        Me.cbofrmConfig.ItemHeight = 16
        Me.cbofrmConfig.Location = New System.Drawing.Point(56, -32)
        Me.cbofrmConfig.Name = "cbofrmConfig"
        Me.cbofrmConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbofrmConfig.Size = New System.Drawing.Size(0, 22)
        Me.cbofrmConfig.TabIndex = 0
        Me.cbofrmConfig.Visible = False
        '
        'cboVideoDevices
        '
        Me.cboVideoDevices.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cboVideoDevices.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboVideoDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVideoDevices.DropDownWidth = 200
        Me.cboVideoDevices.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboVideoDevices.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboVideoDevices.Location = New System.Drawing.Point(16, 26)
        Me.cboVideoDevices.Name = "cboVideoDevices"
        Me.cboVideoDevices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboVideoDevices.Size = New System.Drawing.Size(224, 21)
        Me.cboVideoDevices.TabIndex = 8
        '
        'mmoLog
        '
        Me.mmoLog.AcceptsReturn = True
        Me.mmoLog.AutoSize = False
        Me.mmoLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mmoLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mmoLog.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.mmoLog.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.mmoLog.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mmoLog.Location = New System.Drawing.Point(0, -1)
        Me.mmoLog.MaxLength = 0
        Me.mmoLog.Multiline = True
        Me.mmoLog.Name = "mmoLog"
        Me.mmoLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mmoLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mmoLog.Size = New System.Drawing.Size(568, 284)
        Me.mmoLog.TabIndex = 47
        Me.mmoLog.Text = ""
        '
        'cboAudioDevices
        '
        Me.cboAudioDevices.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cboAudioDevices.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAudioDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAudioDevices.DropDownWidth = 200
        Me.cboAudioDevices.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboAudioDevices.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAudioDevices.Location = New System.Drawing.Point(16, 26)
        Me.cboAudioDevices.Name = "cboAudioDevices"
        Me.cboAudioDevices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAudioDevices.Size = New System.Drawing.Size(144, 21)
        Me.cboAudioDevices.TabIndex = 6
        '
        'cboAudioInputs
        '
        Me.cboAudioInputs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cboAudioInputs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAudioInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAudioInputs.DropDownWidth = 200
        Me.cboAudioInputs.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboAudioInputs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAudioInputs.Location = New System.Drawing.Point(160, 26)
        Me.cboAudioInputs.Name = "cboAudioInputs"
        Me.cboAudioInputs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAudioInputs.Size = New System.Drawing.Size(80, 21)
        Me.cboAudioInputs.TabIndex = 7
        '
        'tabConfig
        '
        Me.tabConfig.Appearance = Dotnetrix.Controls.TabAppearanceEX.Flat
        Me.tabConfig.AutoLoadTabPages = True
        Me.tabConfig.BackColor = System.Drawing.Color.White
        Me.tabConfig.Controls.Add(Me.tabBasicConfig)
        Me.tabConfig.Controls.Add(Me.tabAdvancedConfig)
        Me.tabConfig.Controls.Add(Me.tabLogs)
        Me.tabConfig.Controls.Add(Me.tabStats)
        Me.tabConfig.Controls.Add(Me.tabAbout)
        Me.tabConfig.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.tabConfig.HotColor = System.Drawing.Color.FloralWhite
        Me.tabConfig.HotTrack = True
        Me.tabConfig.ItemSize = New System.Drawing.Size(200, 25)
        Me.tabConfig.Location = New System.Drawing.Point(-4, 0)
        Me.tabConfig.Name = "tabConfig"
        Me.tabConfig.Padding = New System.Drawing.Point(0, 0)
        Me.tabConfig.SelectedIndex = 0
        Me.tabConfig.SelectedTabColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.tabConfig.SelectedTabFontStyle = System.Drawing.FontStyle.Bold
        Me.tabConfig.Size = New System.Drawing.Size(580, 320)
        Me.tabConfig.TabIndex = 68
        Me.tabConfig.UseVisualStyles = False
        '
        'tabBasicConfig
        '
        Me.tabBasicConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tabBasicConfig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabBasicConfig.Controls.Add(Me.GroupBoxWithChamfer5)
        Me.tabBasicConfig.Controls.Add(Me.GroupBoxWithChamfer8)
        Me.tabBasicConfig.Controls.Add(Me.GroupBoxWithChamfer12)
        Me.tabBasicConfig.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.tabBasicConfig.Location = New System.Drawing.Point(4, 29)
        Me.tabBasicConfig.Name = "tabBasicConfig"
        Me.tabBasicConfig.Size = New System.Drawing.Size(572, 287)
        Me.tabBasicConfig.TabIndex = 1
        Me.tabBasicConfig.Text = " Paramètres de base "
        '
        'GroupBoxWithChamfer5
        '
        Me.GroupBoxWithChamfer5.BorderWidth = 6
        Me.GroupBoxWithChamfer5.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer5.Controls.Add(Me.btnBrowseDir)
        Me.GroupBoxWithChamfer5.Controls.Add(Me.comboLastDirs)
        Me.GroupBoxWithChamfer5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer5.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer5.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer5.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer5.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer5.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer5.Location = New System.Drawing.Point(8, 16)
        Me.GroupBoxWithChamfer5.Name = "GroupBoxWithChamfer5"
        Me.GroupBoxWithChamfer5.Size = New System.Drawing.Size(544, 72)
        Me.GroupBoxWithChamfer5.TabIndex = 73
        Me.GroupBoxWithChamfer5.TabStop = False
        Me.GroupBoxWithChamfer5.Text = "Repertoire photos & videos"
        '
        'btnBrowseDir
        '
        Me.btnBrowseDir.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnBrowseDir.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnBrowseDir.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnBrowseDir.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnBrowseDir.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnBrowseDir.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnBrowseDir.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnBrowseDir.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnBrowseDir.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnBrowseDir.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnBrowseDir.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnBrowseDir.Location = New System.Drawing.Point(400, 32)
        Me.btnBrowseDir.PressedFontColor = System.Drawing.Color.Black
        Me.btnBrowseDir.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnBrowseDir.Name = "btnBrowseDir"
        Me.btnBrowseDir.Size = New System.Drawing.Size(112, 21)
        Me.btnBrowseDir.TabIndex = 11
        Me.btnBrowseDir.Text = "Parcourir..."
        '
        'comboLastDirs
        '
        Me.comboLastDirs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.comboLastDirs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLastDirs.DropDownWidth = 400
        Me.comboLastDirs.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.comboLastDirs.Location = New System.Drawing.Point(16, 32)
        Me.comboLastDirs.MaxDropDownItems = 20
        Me.comboLastDirs.Name = "comboLastDirs"
        Me.comboLastDirs.Size = New System.Drawing.Size(368, 21)
        Me.comboLastDirs.TabIndex = 10
        '
        'GroupBoxWithChamfer8
        '
        Me.GroupBoxWithChamfer8.BorderWidth = 6
        Me.GroupBoxWithChamfer8.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer8.Controls.Add(Me.cboLangage)
        Me.GroupBoxWithChamfer8.Controls.Add(Me.Label25)
        Me.GroupBoxWithChamfer8.Controls.Add(Me.lblCurrentLangage)
        Me.GroupBoxWithChamfer8.Controls.Add(Me.Label30)
        Me.GroupBoxWithChamfer8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer8.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer8.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer8.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer8.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer8.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer8.Location = New System.Drawing.Point(288, 104)
        Me.GroupBoxWithChamfer8.Name = "GroupBoxWithChamfer8"
        Me.GroupBoxWithChamfer8.Size = New System.Drawing.Size(272, 112)
        Me.GroupBoxWithChamfer8.TabIndex = 71
        Me.GroupBoxWithChamfer8.TabStop = False
        Me.GroupBoxWithChamfer8.Text = "Langue"
        '
        'cboLangage
        '
        Me.cboLangage.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cboLangage.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLangage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLangage.DropDownWidth = 120
        Me.cboLangage.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboLangage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLangage.Location = New System.Drawing.Point(144, 68)
        Me.cboLangage.Name = "cboLangage"
        Me.cboLangage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLangage.Size = New System.Drawing.Size(112, 21)
        Me.cboLangage.TabIndex = 5
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(16, 40)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 16)
        Me.Label25.TabIndex = 73
        Me.Label25.Text = "Langue en cours :"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurrentLangage
        '
        Me.lblCurrentLangage.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentLangage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentLangage.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCurrentLangage.Location = New System.Drawing.Point(144, 40)
        Me.lblCurrentLangage.Name = "lblCurrentLangage"
        Me.lblCurrentLangage.Size = New System.Drawing.Size(112, 16)
        Me.lblCurrentLangage.TabIndex = 73
        Me.lblCurrentLangage.Text = "French"
        Me.lblCurrentLangage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(-8, 72)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(144, 16)
        Me.Label30.TabIndex = 73
        Me.Label30.Text = "Changer langue :"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxWithChamfer12
        '
        Me.GroupBoxWithChamfer12.BorderWidth = 6
        Me.GroupBoxWithChamfer12.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer12.Controls.Add(Me.txtProxyIPN)
        Me.GroupBoxWithChamfer12.Controls.Add(Me.chkIntranetConnexion)
        Me.GroupBoxWithChamfer12.Controls.Add(Me.txtProxyPassword)
        Me.GroupBoxWithChamfer12.Controls.Add(Me.Label6)
        Me.GroupBoxWithChamfer12.Controls.Add(Me.Label7)
        Me.GroupBoxWithChamfer12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxWithChamfer12.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer12.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer12.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer12.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer12.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer12.Location = New System.Drawing.Point(8, 104)
        Me.GroupBoxWithChamfer12.Name = "GroupBoxWithChamfer12"
        Me.GroupBoxWithChamfer12.Size = New System.Drawing.Size(272, 160)
        Me.GroupBoxWithChamfer12.TabIndex = 70
        Me.GroupBoxWithChamfer12.TabStop = False
        Me.GroupBoxWithChamfer12.Text = "Mode de communication"
        '
        'txtProxyIPN
        '
        Me.txtProxyIPN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtProxyIPN.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtProxyIPN.Location = New System.Drawing.Point(24, 72)
        Me.txtProxyIPN.MaxLength = 500
        Me.txtProxyIPN.Name = "txtProxyIPN"
        Me.txtProxyIPN.Size = New System.Drawing.Size(152, 21)
        Me.txtProxyIPN.TabIndex = 9
        Me.txtProxyIPN.Text = ""
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtProxyPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtProxyPassword.Location = New System.Drawing.Point(24, 120)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(152, 21)
        Me.txtProxyPassword.TabIndex = 10
        Me.txtProxyPassword.Text = ""
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(24, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 16)
        Me.Label6.TabIndex = 72
        Me.Label6.Text = "IPN Jalberex :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(24, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(152, 16)
        Me.Label7.TabIndex = 72
        Me.Label7.Text = "Mot de passe Internet :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabAdvancedConfig
        '
        Me.tabAdvancedConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tabAdvancedConfig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabAdvancedConfig.Controls.Add(Me.GroupBoxWithChamfer9)
        Me.tabAdvancedConfig.Controls.Add(Me.GroupBoxWithChamfer11)
        Me.tabAdvancedConfig.Controls.Add(Me.GroupBoxWithChamfer2)
        Me.tabAdvancedConfig.Controls.Add(Me.GroupBoxWithChamfer3)
        Me.tabAdvancedConfig.Controls.Add(Me.cbofrmConfig)
        Me.tabAdvancedConfig.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.tabAdvancedConfig.Location = New System.Drawing.Point(4, 29)
        Me.tabAdvancedConfig.Name = "tabAdvancedConfig"
        Me.tabAdvancedConfig.Size = New System.Drawing.Size(572, 287)
        Me.tabAdvancedConfig.TabIndex = 0
        Me.tabAdvancedConfig.Text = " Paramètres administrateur "
        '
        'GroupBoxWithChamfer9
        '
        Me.GroupBoxWithChamfer9.BorderWidth = 6
        Me.GroupBoxWithChamfer9.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer9.Controls.Add(Me.Label1)
        Me.GroupBoxWithChamfer9.Controls.Add(Me.txtIPN)
        Me.GroupBoxWithChamfer9.Controls.Add(Me.txtPassword)
        Me.GroupBoxWithChamfer9.Controls.Add(Me.Label2)
        Me.GroupBoxWithChamfer9.Controls.Add(Me.chkIsTechliner)
        Me.GroupBoxWithChamfer9.Controls.Add(Me.chkLogonByCertificate)
        Me.GroupBoxWithChamfer9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxWithChamfer9.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer9.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer9.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer9.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer9.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer9.Location = New System.Drawing.Point(8, 104)
        Me.GroupBoxWithChamfer9.Name = "GroupBoxWithChamfer9"
        Me.GroupBoxWithChamfer9.Size = New System.Drawing.Size(288, 168)
        Me.GroupBoxWithChamfer9.TabIndex = 74
        Me.GroupBoxWithChamfer9.TabStop = False
        Me.GroupBoxWithChamfer9.Text = "Identification"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(-24, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 72
        Me.Label1.Text = "Nom utilisateur :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIPN
        '
        Me.txtIPN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtIPN.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtIPN.Location = New System.Drawing.Point(144, 72)
        Me.txtIPN.Name = "txtIPN"
        Me.txtIPN.Size = New System.Drawing.Size(128, 22)
        Me.txtIPN.TabIndex = 1
        Me.txtIPN.Text = ""
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtPassword.Location = New System.Drawing.Point(144, 104)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(128, 22)
        Me.txtPassword.TabIndex = 2
        Me.txtPassword.Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(-40, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 16)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Mot de passe :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkIsTechliner
        '
        Me.chkIsTechliner.BackColor = System.Drawing.Color.Transparent
        Me.chkIsTechliner.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIsTechliner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkIsTechliner.Location = New System.Drawing.Point(32, 128)
        Me.chkIsTechliner.Name = "chkIsTechliner"
        Me.chkIsTechliner.Size = New System.Drawing.Size(224, 24)
        Me.chkIsTechliner.TabIndex = 3
        Me.chkIsTechliner.Text = " Mode Techliner"
        Me.chkIsTechliner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLogonByCertificate
        '
        Me.chkLogonByCertificate.BackColor = System.Drawing.Color.Transparent
        Me.chkLogonByCertificate.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLogonByCertificate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkLogonByCertificate.Location = New System.Drawing.Point(64, 32)
        Me.chkLogonByCertificate.Name = "chkLogonByCertificate"
        Me.chkLogonByCertificate.Size = New System.Drawing.Size(192, 24)
        Me.chkLogonByCertificate.TabIndex = 3
        Me.chkLogonByCertificate.Text = "Logon with Token"
        Me.chkLogonByCertificate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxWithChamfer11
        '
        Me.GroupBoxWithChamfer11.BorderWidth = 6
        Me.GroupBoxWithChamfer11.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer11.Controls.Add(Me.comboServers)
        Me.GroupBoxWithChamfer11.Controls.Add(Me.btnNewServer)
        Me.GroupBoxWithChamfer11.Controls.Add(Me.Label3)
        Me.GroupBoxWithChamfer11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxWithChamfer11.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer11.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer11.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer11.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer11.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer11.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxWithChamfer11.Name = "GroupBoxWithChamfer11"
        Me.GroupBoxWithChamfer11.Size = New System.Drawing.Size(552, 88)
        Me.GroupBoxWithChamfer11.TabIndex = 73
        Me.GroupBoxWithChamfer11.TabStop = False
        Me.GroupBoxWithChamfer11.Text = "Serveur de communication"
        '
        'comboServers
        '
        Me.comboServers.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.comboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboServers.DropDownWidth = 200
        Me.comboServers.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.comboServers.Location = New System.Drawing.Point(16, 48)
        Me.comboServers.MaxDropDownItems = 20
        Me.comboServers.Name = "comboServers"
        Me.comboServers.Size = New System.Drawing.Size(344, 22)
        Me.comboServers.TabIndex = 6
        '
        'btnNewServer
        '
        Me.btnNewServer.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnNewServer.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnNewServer.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnNewServer.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnNewServer.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnNewServer.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnNewServer.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnNewServer.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnNewServer.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnNewServer.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewServer.Location = New System.Drawing.Point(376, 47)
        Me.btnNewServer.PressedFontColor = System.Drawing.Color.Black
        Me.btnNewServer.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnNewServer.Name = "btnNewServer"
        Me.btnNewServer.Size = New System.Drawing.Size(160, 24)
        Me.btnNewServer.TabIndex = 7
        Me.btnNewServer.Text = "Nouveau serveur"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(16, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 16)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "Adresse du serveur :"
        '
        'GroupBoxWithChamfer2
        '
        Me.GroupBoxWithChamfer2.BorderWidth = 6
        Me.GroupBoxWithChamfer2.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer2.Controls.Add(Me.cboAudioDevices)
        Me.GroupBoxWithChamfer2.Controls.Add(Me.cboAudioInputs)
        Me.GroupBoxWithChamfer2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer2.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer2.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer2.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer2.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer2.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer2.Location = New System.Drawing.Point(304, 208)
        Me.GroupBoxWithChamfer2.Name = "GroupBoxWithChamfer2"
        Me.GroupBoxWithChamfer2.Size = New System.Drawing.Size(256, 63)
        Me.GroupBoxWithChamfer2.TabIndex = 69
        Me.GroupBoxWithChamfer2.TabStop = False
        Me.GroupBoxWithChamfer2.Text = "Peripheriques audio"
        '
        'GroupBoxWithChamfer3
        '
        Me.GroupBoxWithChamfer3.BorderWidth = 6
        Me.GroupBoxWithChamfer3.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer3.Controls.Add(Me.cboVideoDevices)
        Me.GroupBoxWithChamfer3.Controls.Add(Me.btnDeviceDialog)
        Me.GroupBoxWithChamfer3.Controls.Add(Me.btnOptimization)
        Me.GroupBoxWithChamfer3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer3.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer3.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer3.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer3.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer3.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer3.Location = New System.Drawing.Point(304, 104)
        Me.GroupBoxWithChamfer3.Name = "GroupBoxWithChamfer3"
        Me.GroupBoxWithChamfer3.Size = New System.Drawing.Size(256, 96)
        Me.GroupBoxWithChamfer3.TabIndex = 69
        Me.GroupBoxWithChamfer3.TabStop = False
        Me.GroupBoxWithChamfer3.Text = "Source video (Camera)"
        '
        'btnDeviceDialog
        '
        Me.btnDeviceDialog.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnDeviceDialog.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnDeviceDialog.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnDeviceDialog.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnDeviceDialog.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnDeviceDialog.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnDeviceDialog.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnDeviceDialog.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnDeviceDialog.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnDeviceDialog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeviceDialog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDeviceDialog.Location = New System.Drawing.Point(16, 56)
        Me.btnDeviceDialog.PressedFontColor = System.Drawing.Color.Black
        Me.btnDeviceDialog.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnDeviceDialog.Name = "btnDeviceDialog"
        Me.btnDeviceDialog.Size = New System.Drawing.Size(80, 21)
        Me.btnDeviceDialog.TabIndex = 9
        Me.btnDeviceDialog.Text = "Config..."
        '
        'btnOptimization
        '
        Me.btnOptimization.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnOptimization.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnOptimization.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnOptimization.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnOptimization.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnOptimization.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnOptimization.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnOptimization.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnOptimization.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnOptimization.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptimization.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptimization.Location = New System.Drawing.Point(104, 56)
        Me.btnOptimization.PressedFontColor = System.Drawing.Color.Black
        Me.btnOptimization.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnOptimization.Name = "btnOptimization"
        Me.btnOptimization.Size = New System.Drawing.Size(136, 21)
        Me.btnOptimization.TabIndex = 9
        Me.btnOptimization.Text = " Video Optimization"
        '
        'tabLogs
        '
        Me.tabLogs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tabLogs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabLogs.Controls.Add(Me.btnSaveLogs)
        Me.tabLogs.Controls.Add(Me.mmoLog)
        Me.tabLogs.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.tabLogs.Location = New System.Drawing.Point(4, 29)
        Me.tabLogs.Name = "tabLogs"
        Me.tabLogs.Size = New System.Drawing.Size(572, 287)
        Me.tabLogs.TabIndex = 2
        Me.tabLogs.Text = " Logs "
        '
        'btnSaveLogs
        '
        Me.btnSaveLogs.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSaveLogs.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSaveLogs.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSaveLogs.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSaveLogs.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSaveLogs.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSaveLogs.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSaveLogs.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSaveLogs.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSaveLogs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveLogs.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSaveLogs.Location = New System.Drawing.Point(472, 0)
        Me.btnSaveLogs.PressedFontColor = System.Drawing.Color.Black
        Me.btnSaveLogs.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSaveLogs.Name = "btnSaveLogs"
        Me.btnSaveLogs.Size = New System.Drawing.Size(80, 16)
        Me.btnSaveLogs.TabIndex = 13
        Me.btnSaveLogs.Text = " Save Logs"
        '
        'tabStats
        '
        Me.tabStats.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tabStats.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabStats.Controls.Add(Me.GroupBoxWithChamfer6)
        Me.tabStats.Controls.Add(Me.GroupBoxWithChamfer7)
        Me.tabStats.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.tabStats.Location = New System.Drawing.Point(4, 29)
        Me.tabStats.Name = "tabStats"
        Me.tabStats.Size = New System.Drawing.Size(572, 287)
        Me.tabStats.TabIndex = 3
        Me.tabStats.Text = "Stats d'appel"
        '
        'GroupBoxWithChamfer6
        '
        Me.GroupBoxWithChamfer6.BorderWidth = 6
        Me.GroupBoxWithChamfer6.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label12)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label10)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label9)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label8)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRPacketsLost)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRResolution)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRFrameRate)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRRTT)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRPackets)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRBandwidthCurrent)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.lblRBandwidthMax)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label22)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label19)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label18)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label11)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label13)
        Me.GroupBoxWithChamfer6.Controls.Add(Me.Label14)
        Me.GroupBoxWithChamfer6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer6.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer6.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer6.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer6.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer6.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxWithChamfer6.Name = "GroupBoxWithChamfer6"
        Me.GroupBoxWithChamfer6.Size = New System.Drawing.Size(272, 272)
        Me.GroupBoxWithChamfer6.TabIndex = 70
        Me.GroupBoxWithChamfer6.TabStop = False
        Me.GroupBoxWithChamfer6.Text = "Statistiques en émission"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(24, 192)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(144, 16)
        Me.Label12.TabIndex = 81
        Me.Label12.Text = "Résolution :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(24, 96)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 16)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "Paquets reçus :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(24, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(144, 16)
        Me.Label9.TabIndex = 79
        Me.Label9.Text = "Débit actuel :"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(24, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 16)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "Débit Max :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRPacketsLost
        '
        Me.lblRPacketsLost.BackColor = System.Drawing.Color.Transparent
        Me.lblRPacketsLost.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRPacketsLost.Location = New System.Drawing.Point(168, 128)
        Me.lblRPacketsLost.Name = "lblRPacketsLost"
        Me.lblRPacketsLost.Size = New System.Drawing.Size(80, 16)
        Me.lblRPacketsLost.TabIndex = 15
        Me.lblRPacketsLost.Text = "0"
        Me.lblRPacketsLost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRResolution
        '
        Me.lblRResolution.BackColor = System.Drawing.Color.Transparent
        Me.lblRResolution.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRResolution.Location = New System.Drawing.Point(168, 192)
        Me.lblRResolution.Name = "lblRResolution"
        Me.lblRResolution.Size = New System.Drawing.Size(80, 16)
        Me.lblRResolution.TabIndex = 15
        Me.lblRResolution.Text = "0"
        Me.lblRResolution.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRFrameRate
        '
        Me.lblRFrameRate.BackColor = System.Drawing.Color.Transparent
        Me.lblRFrameRate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRFrameRate.Location = New System.Drawing.Point(168, 224)
        Me.lblRFrameRate.Name = "lblRFrameRate"
        Me.lblRFrameRate.Size = New System.Drawing.Size(36, 16)
        Me.lblRFrameRate.TabIndex = 15
        Me.lblRFrameRate.Text = "0"
        Me.lblRFrameRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRRTT
        '
        Me.lblRRTT.BackColor = System.Drawing.Color.Transparent
        Me.lblRRTT.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRRTT.Location = New System.Drawing.Point(168, 160)
        Me.lblRRTT.Name = "lblRRTT"
        Me.lblRRTT.Size = New System.Drawing.Size(36, 16)
        Me.lblRRTT.TabIndex = 15
        Me.lblRRTT.Text = "0"
        Me.lblRRTT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRPackets
        '
        Me.lblRPackets.BackColor = System.Drawing.Color.Transparent
        Me.lblRPackets.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRPackets.Location = New System.Drawing.Point(168, 96)
        Me.lblRPackets.Name = "lblRPackets"
        Me.lblRPackets.Size = New System.Drawing.Size(80, 16)
        Me.lblRPackets.TabIndex = 15
        Me.lblRPackets.Text = "0"
        Me.lblRPackets.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRBandwidthCurrent
        '
        Me.lblRBandwidthCurrent.BackColor = System.Drawing.Color.Transparent
        Me.lblRBandwidthCurrent.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRBandwidthCurrent.Location = New System.Drawing.Point(168, 64)
        Me.lblRBandwidthCurrent.Name = "lblRBandwidthCurrent"
        Me.lblRBandwidthCurrent.Size = New System.Drawing.Size(36, 16)
        Me.lblRBandwidthCurrent.TabIndex = 14
        Me.lblRBandwidthCurrent.Text = "0"
        Me.lblRBandwidthCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRBandwidthMax
        '
        Me.lblRBandwidthMax.BackColor = System.Drawing.Color.Transparent
        Me.lblRBandwidthMax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRBandwidthMax.Location = New System.Drawing.Point(168, 32)
        Me.lblRBandwidthMax.Name = "lblRBandwidthMax"
        Me.lblRBandwidthMax.Size = New System.Drawing.Size(36, 16)
        Me.lblRBandwidthMax.TabIndex = 13
        Me.lblRBandwidthMax.Text = "0"
        Me.lblRBandwidthMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(208, 160)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(36, 16)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "ms"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(208, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(36, 16)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "kb/s"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(208, 32)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 16)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "kb/s"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(24, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(144, 16)
        Me.Label11.TabIndex = 80
        Me.Label11.Text = "Paquets perdus :"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(24, 160)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(144, 16)
        Me.Label13.TabIndex = 81
        Me.Label13.Text = "Délai réseau :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(24, 224)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(144, 16)
        Me.Label14.TabIndex = 81
        Me.Label14.Text = "Images /s :"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxWithChamfer7
        '
        Me.GroupBoxWithChamfer7.BorderWidth = 6
        Me.GroupBoxWithChamfer7.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTPackets)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTBandwidthCurrent)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTBandwidthMax)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label29)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label31)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label32)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTPacketsLost)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTRTT)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTResolution)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.lblTFrameRate)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label15)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label16)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label17)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label20)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label21)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label23)
        Me.GroupBoxWithChamfer7.Controls.Add(Me.Label24)
        Me.GroupBoxWithChamfer7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer7.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer7.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer7.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer7.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer7.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer7.Location = New System.Drawing.Point(288, 8)
        Me.GroupBoxWithChamfer7.Name = "GroupBoxWithChamfer7"
        Me.GroupBoxWithChamfer7.Size = New System.Drawing.Size(272, 272)
        Me.GroupBoxWithChamfer7.TabIndex = 70
        Me.GroupBoxWithChamfer7.TabStop = False
        Me.GroupBoxWithChamfer7.Text = "Statistiques en récéption"
        '
        'lblTPackets
        '
        Me.lblTPackets.BackColor = System.Drawing.Color.Transparent
        Me.lblTPackets.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTPackets.Location = New System.Drawing.Point(168, 96)
        Me.lblTPackets.Name = "lblTPackets"
        Me.lblTPackets.Size = New System.Drawing.Size(80, 16)
        Me.lblTPackets.TabIndex = 30
        Me.lblTPackets.Text = "0"
        Me.lblTPackets.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTBandwidthCurrent
        '
        Me.lblTBandwidthCurrent.BackColor = System.Drawing.Color.Transparent
        Me.lblTBandwidthCurrent.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTBandwidthCurrent.Location = New System.Drawing.Point(168, 64)
        Me.lblTBandwidthCurrent.Name = "lblTBandwidthCurrent"
        Me.lblTBandwidthCurrent.Size = New System.Drawing.Size(36, 16)
        Me.lblTBandwidthCurrent.TabIndex = 27
        Me.lblTBandwidthCurrent.Text = "0"
        Me.lblTBandwidthCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTBandwidthMax
        '
        Me.lblTBandwidthMax.BackColor = System.Drawing.Color.Transparent
        Me.lblTBandwidthMax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTBandwidthMax.Location = New System.Drawing.Point(168, 32)
        Me.lblTBandwidthMax.Name = "lblTBandwidthMax"
        Me.lblTBandwidthMax.Size = New System.Drawing.Size(36, 16)
        Me.lblTBandwidthMax.TabIndex = 26
        Me.lblTBandwidthMax.Text = "0"
        Me.lblTBandwidthMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(208, 160)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(36, 16)
        Me.Label29.TabIndex = 24
        Me.Label29.Text = "ms"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(208, 64)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 16)
        Me.Label31.TabIndex = 22
        Me.Label31.Text = "kb/s"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(208, 32)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(36, 16)
        Me.Label32.TabIndex = 21
        Me.Label32.Text = "kb/s"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTPacketsLost
        '
        Me.lblTPacketsLost.BackColor = System.Drawing.Color.Transparent
        Me.lblTPacketsLost.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTPacketsLost.Location = New System.Drawing.Point(168, 128)
        Me.lblTPacketsLost.Name = "lblTPacketsLost"
        Me.lblTPacketsLost.Size = New System.Drawing.Size(80, 16)
        Me.lblTPacketsLost.TabIndex = 29
        Me.lblTPacketsLost.Text = "0"
        Me.lblTPacketsLost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTRTT
        '
        Me.lblTRTT.BackColor = System.Drawing.Color.Transparent
        Me.lblTRTT.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTRTT.Location = New System.Drawing.Point(168, 160)
        Me.lblTRTT.Name = "lblTRTT"
        Me.lblTRTT.Size = New System.Drawing.Size(36, 16)
        Me.lblTRTT.TabIndex = 28
        Me.lblTRTT.Text = "0"
        Me.lblTRTT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTResolution
        '
        Me.lblTResolution.BackColor = System.Drawing.Color.Transparent
        Me.lblTResolution.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTResolution.Location = New System.Drawing.Point(168, 192)
        Me.lblTResolution.Name = "lblTResolution"
        Me.lblTResolution.Size = New System.Drawing.Size(80, 16)
        Me.lblTResolution.TabIndex = 15
        Me.lblTResolution.Text = "0"
        Me.lblTResolution.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTFrameRate
        '
        Me.lblTFrameRate.BackColor = System.Drawing.Color.Transparent
        Me.lblTFrameRate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTFrameRate.Location = New System.Drawing.Point(168, 224)
        Me.lblTFrameRate.Name = "lblTFrameRate"
        Me.lblTFrameRate.Size = New System.Drawing.Size(36, 16)
        Me.lblTFrameRate.TabIndex = 15
        Me.lblTFrameRate.Text = "0"
        Me.lblTFrameRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(24, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(144, 16)
        Me.Label15.TabIndex = 78
        Me.Label15.Text = "Débit Max :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(24, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 16)
        Me.Label16.TabIndex = 81
        Me.Label16.Text = "Résolution :"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(24, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(144, 16)
        Me.Label17.TabIndex = 80
        Me.Label17.Text = "Paquets perdus :"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(24, 96)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(144, 16)
        Me.Label20.TabIndex = 80
        Me.Label20.Text = "Paquets reçus :"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(24, 64)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(144, 16)
        Me.Label21.TabIndex = 79
        Me.Label21.Text = "Débit actuel :"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(24, 224)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(144, 16)
        Me.Label23.TabIndex = 81
        Me.Label23.Text = "Images /s :"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(24, 160)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(144, 16)
        Me.Label24.TabIndex = 81
        Me.Label24.Text = "Délai réseau :"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabAbout
        '
        Me.tabAbout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tabAbout.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabAbout.Controls.Add(Me.GroupBoxWithChamfer1)
        Me.tabAbout.Controls.Add(Me.GroupBoxWithChamfer10)
        Me.tabAbout.Controls.Add(Me.RoundedRectangularGroupboxWithToolBar1)
        Me.tabAbout.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.tabAbout.Location = New System.Drawing.Point(4, 29)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Size = New System.Drawing.Size(572, 287)
        Me.tabAbout.TabIndex = 4
        Me.tabAbout.Text = "A propos..."
        '
        'GroupBoxWithChamfer1
        '
        Me.GroupBoxWithChamfer1.BorderWidth = 6
        Me.GroupBoxWithChamfer1.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer1.Controls.Add(Me.tbrVolumeRecord)
        Me.GroupBoxWithChamfer1.Controls.Add(Me.tbrVolumePlay)
        Me.GroupBoxWithChamfer1.Controls.Add(Me.Label26)
        Me.GroupBoxWithChamfer1.Controls.Add(Me.Label33)
        Me.GroupBoxWithChamfer1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxWithChamfer1.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer1.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer1.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer1.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer1.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer1.Location = New System.Drawing.Point(336, 136)
        Me.GroupBoxWithChamfer1.Name = "GroupBoxWithChamfer1"
        Me.GroupBoxWithChamfer1.Size = New System.Drawing.Size(232, 107)
        Me.GroupBoxWithChamfer1.TabIndex = 72
        Me.GroupBoxWithChamfer1.TabStop = False
        Me.GroupBoxWithChamfer1.Text = "Niveaux audio"
        Me.GroupBoxWithChamfer1.Visible = False
        '
        'tbrVolumeRecord
        '
        Me.tbrVolumeRecord.AutoSize = True
        Me.tbrVolumeRecord.BackColor = System.Drawing.Color.Transparent
        Me.tbrVolumeRecord.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.tbrVolumeRecord.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tbrVolumeRecord.ForeColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.tbrVolumeRecord.IndentHeight = 0
        Me.tbrVolumeRecord.IndentWidth = 4
        Me.tbrVolumeRecord.LargeChange = 10
        Me.tbrVolumeRecord.Location = New System.Drawing.Point(16, 80)
        Me.tbrVolumeRecord.Maximum = 100
        Me.tbrVolumeRecord.Minimum = 0
        Me.tbrVolumeRecord.Name = "tbrVolumeRecord"
        Me.tbrVolumeRecord.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrVolumeRecord.Size = New System.Drawing.Size(200, 16)
        Me.tbrVolumeRecord.SmallChange = 10
        Me.tbrVolumeRecord.TabIndex = 2
        Me.tbrVolumeRecord.TextTickStyle = System.Windows.Forms.TickStyle.None
        Me.tbrVolumeRecord.TickColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.tbrVolumeRecord.TickFrequency = 10
        Me.tbrVolumeRecord.TickHeight = 4
        Me.tbrVolumeRecord.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbrVolumeRecord.TrackerColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.tbrVolumeRecord.TrackerSize = New System.Drawing.Size(8, 16)
        Me.tbrVolumeRecord.TrackLineColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.tbrVolumeRecord.TrackLineHeight = 3
        Me.tbrVolumeRecord.Value = 0
        '
        'tbrVolumePlay
        '
        Me.tbrVolumePlay.AutoSize = True
        Me.tbrVolumePlay.BackColor = System.Drawing.Color.Transparent
        Me.tbrVolumePlay.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.tbrVolumePlay.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tbrVolumePlay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.tbrVolumePlay.IndentHeight = 0
        Me.tbrVolumePlay.IndentWidth = 4
        Me.tbrVolumePlay.LargeChange = 10
        Me.tbrVolumePlay.Location = New System.Drawing.Point(16, 40)
        Me.tbrVolumePlay.Maximum = 100
        Me.tbrVolumePlay.Minimum = 0
        Me.tbrVolumePlay.Name = "tbrVolumePlay"
        Me.tbrVolumePlay.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrVolumePlay.Size = New System.Drawing.Size(200, 16)
        Me.tbrVolumePlay.SmallChange = 10
        Me.tbrVolumePlay.TabIndex = 1
        Me.tbrVolumePlay.TextTickStyle = System.Windows.Forms.TickStyle.None
        Me.tbrVolumePlay.TickColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.tbrVolumePlay.TickFrequency = 10
        Me.tbrVolumePlay.TickHeight = 4
        Me.tbrVolumePlay.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbrVolumePlay.TrackerColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.tbrVolumePlay.TrackerSize = New System.Drawing.Size(8, 16)
        Me.tbrVolumePlay.TrackLineColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.tbrVolumePlay.TrackLineHeight = 3
        Me.tbrVolumePlay.Value = 0
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(24, 64)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(176, 16)
        Me.Label26.TabIndex = 73
        Me.Label26.Text = "Volume micro :"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(24, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(176, 16)
        Me.Label33.TabIndex = 73
        Me.Label33.Text = "Volume ecoute :"
        '
        'GroupBoxWithChamfer10
        '
        Me.GroupBoxWithChamfer10.BorderWidth = 6
        Me.GroupBoxWithChamfer10.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.GroupBoxWithChamfer10.Controls.Add(Me.lblBandwidthReceive)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.tbrBandwidthTransmit)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.tbrBandwidthReceive)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.btnSetBW3G)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.btnSetBWMini)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.btnSetBWADSL)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.btnSetBWMax)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.Label4)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.Label5)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.btnSetBWSDSL)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.btnSetBWSDSLplus)
        Me.GroupBoxWithChamfer10.Controls.Add(Me.lblBandwidthTransmit)
        Me.GroupBoxWithChamfer10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupBoxWithChamfer10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxWithChamfer10.GradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.GroupBoxWithChamfer10.GradientTopColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.GroupBoxWithChamfer10.HeaderTextColor = System.Drawing.Color.Black
        Me.GroupBoxWithChamfer10.InteriorGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GroupBoxWithChamfer10.InteriorGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.GroupBoxWithChamfer10.Location = New System.Drawing.Point(128, 65)
        Me.GroupBoxWithChamfer10.Name = "GroupBoxWithChamfer10"
        Me.GroupBoxWithChamfer10.Size = New System.Drawing.Size(312, 152)
        Me.GroupBoxWithChamfer10.TabIndex = 71
        Me.GroupBoxWithChamfer10.TabStop = False
        Me.GroupBoxWithChamfer10.Text = "Débit réseau"
        Me.GroupBoxWithChamfer10.Visible = False
        '
        'lblBandwidthReceive
        '
        Me.lblBandwidthReceive.BackColor = System.Drawing.Color.Transparent
        Me.lblBandwidthReceive.Location = New System.Drawing.Point(232, 54)
        Me.lblBandwidthReceive.Name = "lblBandwidthReceive"
        Me.lblBandwidthReceive.Size = New System.Drawing.Size(64, 16)
        Me.lblBandwidthReceive.TabIndex = 73
        Me.lblBandwidthReceive.Text = "500k/s"
        '
        'tbrBandwidthTransmit
        '
        Me.tbrBandwidthTransmit.AutoSize = True
        Me.tbrBandwidthTransmit.BackColor = System.Drawing.Color.Transparent
        Me.tbrBandwidthTransmit.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.tbrBandwidthTransmit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tbrBandwidthTransmit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.tbrBandwidthTransmit.IndentHeight = 0
        Me.tbrBandwidthTransmit.IndentWidth = 4
        Me.tbrBandwidthTransmit.LargeChange = 5
        Me.tbrBandwidthTransmit.Location = New System.Drawing.Point(16, 93)
        Me.tbrBandwidthTransmit.Maximum = 527
        Me.tbrBandwidthTransmit.Minimum = 27
        Me.tbrBandwidthTransmit.Name = "tbrBandwidthTransmit"
        Me.tbrBandwidthTransmit.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrBandwidthTransmit.Size = New System.Drawing.Size(208, 21)
        Me.tbrBandwidthTransmit.TabIndex = 5
        Me.tbrBandwidthTransmit.TextTickStyle = System.Windows.Forms.TickStyle.None
        Me.tbrBandwidthTransmit.TickColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.tbrBandwidthTransmit.TickFrequency = 50
        Me.tbrBandwidthTransmit.TickHeight = 4
        Me.tbrBandwidthTransmit.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.tbrBandwidthTransmit.TrackerColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.tbrBandwidthTransmit.TrackerSize = New System.Drawing.Size(8, 16)
        Me.tbrBandwidthTransmit.TrackLineColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.tbrBandwidthTransmit.TrackLineHeight = 3
        Me.tbrBandwidthTransmit.Value = 27
        '
        'tbrBandwidthReceive
        '
        Me.tbrBandwidthReceive.AutoSize = True
        Me.tbrBandwidthReceive.BackColor = System.Drawing.Color.Transparent
        Me.tbrBandwidthReceive.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.tbrBandwidthReceive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tbrBandwidthReceive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.tbrBandwidthReceive.IndentHeight = 0
        Me.tbrBandwidthReceive.IndentWidth = 4
        Me.tbrBandwidthReceive.LargeChange = 5
        Me.tbrBandwidthReceive.Location = New System.Drawing.Point(16, 51)
        Me.tbrBandwidthReceive.Maximum = 527
        Me.tbrBandwidthReceive.Minimum = 27
        Me.tbrBandwidthReceive.Name = "tbrBandwidthReceive"
        Me.tbrBandwidthReceive.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tbrBandwidthReceive.Size = New System.Drawing.Size(208, 21)
        Me.tbrBandwidthReceive.TabIndex = 4
        Me.tbrBandwidthReceive.TextTickStyle = System.Windows.Forms.TickStyle.None
        Me.tbrBandwidthReceive.TickColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.tbrBandwidthReceive.TickFrequency = 50
        Me.tbrBandwidthReceive.TickHeight = 4
        Me.tbrBandwidthReceive.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.tbrBandwidthReceive.TrackerColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.tbrBandwidthReceive.TrackerSize = New System.Drawing.Size(8, 16)
        Me.tbrBandwidthReceive.TrackLineColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.tbrBandwidthReceive.TrackLineHeight = 3
        Me.tbrBandwidthReceive.Value = 27
        '
        'btnSetBW3G
        '
        Me.btnSetBW3G.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBW3G.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBW3G.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBW3G.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBW3G.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSetBW3G.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSetBW3G.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSetBW3G.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSetBW3G.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSetBW3G.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetBW3G.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetBW3G.Location = New System.Drawing.Point(44, 75)
        Me.btnSetBW3G.PressedFontColor = System.Drawing.Color.Black
        Me.btnSetBW3G.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSetBW3G.Name = "btnSetBW3G"
        Me.btnSetBW3G.Size = New System.Drawing.Size(27, 16)
        Me.btnSetBW3G.TabIndex = 69
        Me.btnSetBW3G.Text = " 3G"
        '
        'btnSetBWMini
        '
        Me.btnSetBWMini.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWMini.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWMini.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWMini.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWMini.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSetBWMini.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSetBWMini.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSetBWMini.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSetBWMini.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSetBWMini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetBWMini.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetBWMini.Location = New System.Drawing.Point(11, 75)
        Me.btnSetBWMini.PressedFontColor = System.Drawing.Color.Black
        Me.btnSetBWMini.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSetBWMini.Name = "btnSetBWMini"
        Me.btnSetBWMini.Size = New System.Drawing.Size(35, 16)
        Me.btnSetBWMini.TabIndex = 69
        Me.btnSetBWMini.Text = " Mini"
        '
        'btnSetBWADSL
        '
        Me.btnSetBWADSL.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWADSL.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWADSL.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWADSL.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWADSL.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSetBWADSL.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSetBWADSL.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSetBWADSL.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSetBWADSL.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSetBWADSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetBWADSL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetBWADSL.Location = New System.Drawing.Point(72, 75)
        Me.btnSetBWADSL.PressedFontColor = System.Drawing.Color.Black
        Me.btnSetBWADSL.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSetBWADSL.Name = "btnSetBWADSL"
        Me.btnSetBWADSL.Size = New System.Drawing.Size(43, 16)
        Me.btnSetBWADSL.TabIndex = 69
        Me.btnSetBWADSL.Text = " ADSL"
        '
        'btnSetBWMax
        '
        Me.btnSetBWMax.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWMax.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWMax.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWMax.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWMax.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSetBWMax.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSetBWMax.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSetBWMax.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSetBWMax.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSetBWMax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetBWMax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetBWMax.Location = New System.Drawing.Point(202, 75)
        Me.btnSetBWMax.PressedFontColor = System.Drawing.Color.Black
        Me.btnSetBWMax.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSetBWMax.Name = "btnSetBWMax"
        Me.btnSetBWMax.Size = New System.Drawing.Size(43, 16)
        Me.btnSetBWMax.TabIndex = 69
        Me.btnSetBWMax.Text = " Max"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(24, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(208, 16)
        Me.Label4.TabIndex = 72
        Me.Label4.Text = "Débit en réception (kb/s)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(24, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 16)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "Débit en émission (kb/s)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSetBWSDSL
        '
        Me.btnSetBWSDSL.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWSDSL.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWSDSL.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWSDSL.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWSDSL.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSetBWSDSL.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSetBWSDSL.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSetBWSDSL.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSetBWSDSL.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSetBWSDSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetBWSDSL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetBWSDSL.Location = New System.Drawing.Point(117, 75)
        Me.btnSetBWSDSL.PressedFontColor = System.Drawing.Color.Black
        Me.btnSetBWSDSL.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSetBWSDSL.Name = "btnSetBWSDSL"
        Me.btnSetBWSDSL.Size = New System.Drawing.Size(40, 16)
        Me.btnSetBWSDSL.TabIndex = 69
        Me.btnSetBWSDSL.Text = " SDSL"
        '
        'btnSetBWSDSLplus
        '
        Me.btnSetBWSDSLplus.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWSDSLplus.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWSDSLplus.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnSetBWSDSLplus.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnSetBWSDSLplus.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnSetBWSDSLplus.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnSetBWSDSLplus.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnSetBWSDSLplus.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnSetBWSDSLplus.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnSetBWSDSLplus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSetBWSDSLplus.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetBWSDSLplus.Location = New System.Drawing.Point(158, 75)
        Me.btnSetBWSDSLplus.PressedFontColor = System.Drawing.Color.Black
        Me.btnSetBWSDSLplus.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnSetBWSDSLplus.Name = "btnSetBWSDSLplus"
        Me.btnSetBWSDSLplus.Size = New System.Drawing.Size(45, 16)
        Me.btnSetBWSDSLplus.TabIndex = 69
        Me.btnSetBWSDSLplus.Text = " SDSL+"
        '
        'lblBandwidthTransmit
        '
        Me.lblBandwidthTransmit.BackColor = System.Drawing.Color.Transparent
        Me.lblBandwidthTransmit.Location = New System.Drawing.Point(232, 94)
        Me.lblBandwidthTransmit.Name = "lblBandwidthTransmit"
        Me.lblBandwidthTransmit.Size = New System.Drawing.Size(64, 16)
        Me.lblBandwidthTransmit.TabIndex = 73
        Me.lblBandwidthTransmit.Text = "500k/s"
        '
        'btnDefault
        '
        Me.btnDefault.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnDefault.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnDefault.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnDefault.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnDefault.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnDefault.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnDefault.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnDefault.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnDefault.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnDefault.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnDefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDefault.Location = New System.Drawing.Point(16, 327)
        Me.btnDefault.PressedFontColor = System.Drawing.Color.Black
        Me.btnDefault.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(176, 31)
        Me.btnDefault.TabIndex = 12
        Me.btnDefault.Text = " Parametres par defaut"
        '
        'btnApply
        '
        Me.btnApply.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnApply.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnApply.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnApply.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnApply.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnApply.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnApply.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnApply.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnApply.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnApply.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnApply.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnApply.Location = New System.Drawing.Point(208, 327)
        Me.btnApply.PressedFontColor = System.Drawing.Color.Black
        Me.btnApply.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(152, 31)
        Me.btnApply.TabIndex = 13
        Me.btnApply.Text = "Appliquer"
        '
        'btnClose
        '
        Me.btnClose.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnClose.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnClose.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.btnClose.BorderTopColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnClose.ColorScheme = VideoAssistance.EnmColorScheme.Green
        Me.btnClose.DefaultBorderColor = System.Drawing.Color.FromArgb(CType(CType(167, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.btnClose.DisabledFontColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnClose.DisbaledBottomColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.btnClose.DisabledTopColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClose.Location = New System.Drawing.Point(376, 327)
        Me.btnClose.PressedFontColor = System.Drawing.Color.Black
        Me.btnClose.FontColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(176, 31)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = " Appliquer & Fermer"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Photos and videos folder"
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'tmrStats
        '
        Me.tmrStats.Enabled = True
        Me.tmrStats.Interval = 2000
        '
        'frmConfig
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(574, 367)
        Me.Controls.Add(Me.tabConfig)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnApply)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmConfig"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = " Paramètres Video Assistance"
        Me.RoundedRectangularGroupboxWithToolBar1.ResumeLayout(False)
        Me.tabConfig.ResumeLayout(False)
        Me.tabBasicConfig.ResumeLayout(False)
        Me.GroupBoxWithChamfer5.ResumeLayout(False)
        Me.GroupBoxWithChamfer8.ResumeLayout(False)
        Me.GroupBoxWithChamfer12.ResumeLayout(False)
        Me.tabAdvancedConfig.ResumeLayout(False)
        Me.GroupBoxWithChamfer9.ResumeLayout(False)
        Me.GroupBoxWithChamfer11.ResumeLayout(False)
        Me.GroupBoxWithChamfer2.ResumeLayout(False)
        Me.GroupBoxWithChamfer3.ResumeLayout(False)
        Me.tabLogs.ResumeLayout(False)
        Me.tabStats.ResumeLayout(False)
        Me.GroupBoxWithChamfer6.ResumeLayout(False)
        Me.GroupBoxWithChamfer7.ResumeLayout(False)
        Me.tabAbout.ResumeLayout(False)
        Me.GroupBoxWithChamfer1.ResumeLayout(False)
        Me.GroupBoxWithChamfer10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
