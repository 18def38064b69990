Option Explicit On

Imports System.Drawing.Color
Imports VideoAssistance.VBTools
Imports VideoAssistance.frmMain

''' <summary>
''' Toolbar shown while the desktop is shared. VidConfState_PauseVideo is set in
''' DefInstance.VidConfState exactly while outgoing camera video is muted.
''' </summary>
Public Class frmDesktopSharing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Filled by the start handler. The stop handler stops the Desktop objects it holds, if any.
    ''' </summary>
    Friend SharableObjects As VidConfWrapLib.ISharableObjects

    Private Sub AppSharingForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' This must run before sharing starts, because starting overwrites the btnSendVideo
        ' caption to match the muted state.
        InitFormLabels()
        ' btnStartDesktopSharing is hidden with zero size, so sharing begins here on load.
        btnStartDesktopSharing_Click(Nothing, Nothing)
    End Sub


    Private Sub btnStartDesktopSharing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStartDesktopSharing.Click
        Dim MyLog As String
        Dim result As Boolean
        Dim i As Integer

        If DefInstance.appSharingIF Is Nothing Then
            MyLog = "[PRESENTandSHARE] WARN : Data Conference Interface II or Present and Share Interface is 'Nothing'"
            AddLog(MyLog)
            Exit Sub
        End If

        CType(DefInstance.appSharingIF, VidConfWrapLib.IApplicationSharing).GetSharableObjects(SharableObjects)
        ' If nothing can be shared, it returns before video is muted or the peer is told anything.
        If SharableObjects Is Nothing OrElse SharableObjects.Count <= 0 OrElse SharableObjects.Item(0) Is Nothing Then
            Exit Sub
        End If

        DefInstance.AxMasterVidConf.MuteOutgoingVideo = True
        SetState(DefInstance.VidConfState, VidConfState_PauseVideo)
        btnSendVideo.Text = DefInstance.RMStrings.GetString("btnDsSendVideo")

        ' Iterate thru content of SharableObjects collection, find one of ObjectType 'Desktop'
        ' and share it. A call to the Share method causes opening dialog window  and 
        ' requests the user if he is agree to share his DESKTOP with other conference participants. 
        ' User can select some shared application on the desktop and allow other people ONLY to 
        ' see it.
        '----------------------------
        result = False
        ' Every Desktop-type object is shared. result keeps the last Share return and stays False
        ' when none is found.
        For i = 0 To SharableObjects.Count - 1
            If SharableObjects.Item(i).ObjectType = VidConfWrapLib.tagESharableObjectType.eDesktop Then
                result = SharableObjects.Item(i).Share(True)
            End If
        Next

        MyLog = "[PRESENTandSHARE] Share object " & SharableObjects.Item(0).Name & " returns " & CStr(result)
        AddLog(MyLog)
        If result = True Then
            ' The peer is told to show the share only if Share reported success.
            VidConfSendData(DefInstance.cfgDataChannelID, "SharingDesktop=1")
        End If
    End Sub


    Private Sub btnStopDesktopSharing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStopDesktopSharing.Click
        AddLog("DesktopSharing : Desktop Sharing is not started yet.")

        ' If presentation was started - stop sharing. This call closes the embedded Application Sharing
        ' viewer form first and requests the user if he agree to cease Desktop Sharing.
        '----------------------------
        If Not SharableObjects Is Nothing Then
            For i As Integer = 0 To SharableObjects.Count - 1
                If SharableObjects.Item(i).ObjectType = VidConfWrapLib.tagESharableObjectType.eDesktop Then
                    SharableObjects.Item(i).Share(False)
                End If
            Next
        End If
        Me.Hide()

        ' WARNING!!!
        ' Closing the conference when Desktop Sharing is active on iVC Pro has led to crashing iVC.
        ' Therefore, resources need to be released before leaving the conference
        '----------------------------
        UnSetState(DefInstance.VidConfState, VidConfState_DeskSharing)
        ' Send a message to our peer to stop application sharing display
        '--------------------------------------------------------------
        VidConfSendData(DefInstance.cfgDataChannelID, "SharingDesktop=0")

        DefInstance.UpdateControlsState()

        DefInstance.WindowState = System.Windows.Forms.FormWindowState.Normal
        ' Setting TopMost and then clearing it brings the main window to the front without leaving
        ' it always on top.
        DefInstance.TopMost = True ' to enable hiding mouse cursor in the Video window by cloaking
        DefInstance.TopMost = False ' to enable hiding mouse cursor in the Video window by cloaking
        DefInstance.Show()

        ' Unmuting and clearing VidConfState_PauseVideo together keeps the toggle consistent for
        ' the next session.
        UnSetState(DefInstance.VidConfState, VidConfState_PauseVideo)
        btnSendVideo.Text = DefInstance.RMStrings.GetString("btnDsStopVideo")
        DefInstance.AxMasterVidConf.MuteOutgoingVideo = False

    End Sub

    Private Sub btnSendVideo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSendVideo.Click

        ' Flips the mute, the caption and VidConfState_PauseVideo together. The caption names the
        ' action the next click will take.
        If IsState(DefInstance.VidConfState, VidConfState_PauseVideo) Then
            DefInstance.AxMasterVidConf.MuteOutgoingVideo = False
            btnSendVideo.Text = DefInstance.RMStrings.GetString("btnDsStopVideo")
            UnSetState(DefInstance.VidConfState, VidConfState_PauseVideo)
        Else
            DefInstance.AxMasterVidConf.MuteOutgoingVideo = True
            btnSendVideo.Text = DefInstance.RMStrings.GetString("btnDsSendVideo")
            SetState(DefInstance.VidConfState, VidConfState_PauseVideo)
        End If

    End Sub

    Private Sub InitFormLabels()
        btnStopDesktopSharing.Text = GetLocalizedString("frmDesktopSharing.btnStopDesktopSharing.Text")
        btnSendVideo.Text = GetLocalizedString("frmDesktopSharing.btnSendVideo.Text")
        Me.Text = GetLocalizedString("frmDesktopSharing.Text")
    End Sub

End Class
