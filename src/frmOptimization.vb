' Shows this form topmost near the bottom of the screen, then runs a video performance
' optimization through the main form's conferencing control, but only outside a peer-to-peer
' session. The camera preview and state flags are cleared first. On failure the form closes, and
' the main form's follow-up loading runs if that form has not finished loading.
Imports VideoAssistance.VBTools
Public Class frmOptimization
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub frmOptimization_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Hide()
        'The form has to be positioned in a different place based on presence/absence of the progress form
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        ' For example, on a 1080-pixel-high screen a 200-pixel-high form gets Top = 780, which
        ' leaves 100 pixels below it.
        Me.Top = Screen.PrimaryScreen.Bounds.Height - Me.Height - 100

        TopMost = True
        Me.Show()
        ' Processes pending messages so the form can paint before Optimization runs on the same
        ' thread.
        System.Windows.Forms.Application.DoEvents()
        Optimization()
    End Sub

    Private Sub Optimization()
        If Not IsState(frmMain.DefInstance.VidConfState, frmMain.VidConfState_InP2PCommunication) Then
            frmMain.DefInstance.AxVideoGrabberNET1.StopPreview()
            UnSetState(frmMain.DefInstance.VideoGrabberState, frmMain.VideoGrabberState_ShowCamera)
            frmMain.DefInstance.AxMasterVidConf.Visible = False
            UnSetState(frmMain.DefInstance.VidConfState, frmMain.VidConfState_ActiveAV)

            frmMain.DefInstance.UpdateControlsState()
            System.Windows.Forms.Application.DoEvents()
            frmMain.DefInstance.AxMasterVidConf.ActivateAV()
            Dim OptimizationResult As VidConfWrapLib.vcwReturnCodeEnum
            OptimizationResult = frmMain.DefInstance.AxMasterVidConf.OptimizePerformance(-2)
            If Not OptimizationResult = VidConfWrapLib.vcwReturnCodeEnum.vcErrNone Then ' the objects didn't successfully start their capture work
                MsgBox("Impossible to start Video Optimization. You don't have sufficient privileges on this PC")
                Me.Close()
                If frmMain.DefInstance.FormLoaded = False Then frmMain.DefInstance.FollowMainFormLoading()
            End If
            ' This runs on failure too, after this form has closed.
            frmMain.DefInstance.AxMasterVidConf.DeactivateAV()

            frmMain.DefInstance.AxMasterVidConf.Visible = True
        End If
    End Sub

End Class
