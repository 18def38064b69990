' Partial designer half of the configuration form. It declares the tab pages, the device combo
' boxes, the statistics labels, the bandwidth buttons, the volume track bars and two timers that
' the rest of the class works with. The constructor builds the controls through
' InitializeComponent. Dispose releases the components container. One field copies a setting from
' the main form's default instance when the form is created.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class frmConfig
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that any Handles clause in the class stays attached, even when the
    ''' control is reassigned.
    ''' </summary>
    Friend WithEvents tabStats As Dotnetrix.Controls.TabPageEX
    Friend WithEvents tabBasicConfig As Dotnetrix.Controls.TabPageEX
    Friend WithEvents tabAdvancedConfig As Dotnetrix.Controls.TabPageEX
    Friend WithEvents tabLogs As Dotnetrix.Controls.TabPageEX
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cboAudioInputs As System.Windows.Forms.ComboBox
    Public WithEvents cboAudioDevices As System.Windows.Forms.ComboBox
    Public WithEvents mmoLog As System.Windows.Forms.TextBox
    Public WithEvents grbVsVideoCaptureDevice As System.Windows.Forms.GroupBox
    Friend WithEvents tmrStats As System.Windows.Forms.Timer
    Public WithEvents cboVideoDevices As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Statistics labels are grouped by an R or T prefix, covering maximum and current bandwidth,
    ''' packets, packets lost, round-trip time, resolution and frame rate.
    ''' </summary>
    Friend WithEvents lblRBandwidthMax As System.Windows.Forms.Label
    Public WithEvents cbofrmConfig As System.Windows.Forms.ComboBox
    Friend WithEvents lblRBandwidthCurrent As System.Windows.Forms.Label
    Friend WithEvents lblRPackets As System.Windows.Forms.Label
    Friend WithEvents lblRPacketsLost As System.Windows.Forms.Label
    Friend WithEvents lblRResolution As System.Windows.Forms.Label
    Friend WithEvents lblRFrameRate As System.Windows.Forms.Label
    Friend WithEvents tabAbout As Dotnetrix.Controls.TabPageEX
    Friend WithEvents lblTBandwidthCurrent As System.Windows.Forms.Label
    Friend WithEvents lblTRTT As System.Windows.Forms.Label
    Friend WithEvents lblTPacketsLost As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblTBandwidthMax As System.Windows.Forms.Label
    Friend WithEvents lblTPackets As System.Windows.Forms.Label
    Friend WithEvents lblRRTT As System.Windows.Forms.Label
    ''' <summary>
    ''' Three bandwidth preset buttons use the custom ElongatedButton control.
    ''' </summary>
    Friend WithEvents btnSetBWMax As VideoAssistance.ElongatedButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSetBWSDSL As VideoAssistance.ElongatedButton
    Friend WithEvents btnSetBWSDSLplus As VideoAssistance.ElongatedButton
    Friend WithEvents lblBandwidthTransmit As System.Windows.Forms.Label
    Friend WithEvents GroupBoxWithChamfer1 As VideoAssistance.GroupBoxWithChamfer
    ''' <summary>
    ''' Record and playback volume sliders.
    ''' </summary>
    Friend WithEvents tbrVolumeRecord As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents tbrVolumePlay As EConTech.Windows.MACUI.MACTrackBar
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Stays False until other code in the class sets it.
    ''' </summary>
    Public FormLoaded As Boolean = False
    ''' <summary>
    ''' Initialized after MyBase.New and before InitializeComponent, so frmMain.DefInstance must
    ''' already be usable when the form is created. The value is a snapshot, so later changes to
    ''' cfgIsTechliner do not reach this field.
    ''' </summary>
    Public isTechlinerOld As Integer = frmMain.DefInstance.cfgIsTechliner

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only for an explicit Dispose call. The container, and the components
        ' it tracks, are released only then.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths.
        MyBase.Dispose(Disposing)
    End Sub
End Class
