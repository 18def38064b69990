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
#End Region

End Class
