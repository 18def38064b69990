''' <summary>Job 1: the start-up path, first launch.</summary>
Public Class StartupTests

    <Fact>
    Public Sub FirstLaunchOptimizesThenShowsTheLocalTab()
        Dim w = TheProgram.Window()
        ' StartDialogs is the snapshot taken when the window was first created. It still holds the
        ' first-launch message if this test runs after others.
        Assert.Contains(TheProgram.StartDialogs, Function(d) d.Contains("first start"))
        Ui.Run(Sub()
                   Assert.True(w.AxMasterVidConf.PerformanceOptimization >= 1)
                   Assert.False(w.OptimizationForm.Visible)
                   Assert.False(w.Splash.Visible)
                   Assert.True(w.Visible)
                   Assert.Same(w.TabModeLocal, w.TabMode.SelectedTab)
                   ' The first-launch flag is cleared once the start has run.
                   Assert.False(VBTools.GetFirstTimeLaunch())
               End Sub)
    End Sub

    <Fact>
    Public Sub AnOlderConferenceControlIsOfferedTheDownload()
        Dim w = TheProgram.Window()
        ' The Ready handler is private, so reflection calls it as though the control had raised
        ' the event.
        Dim ready = GetType(frmMain).GetMethod("AxMasterVidConf_Ready", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The real version is kept and put back in Finally for the tests that follow.
        Dim version = Ui.Run(Function() w.AxMasterVidConf.Version)
        Try
            ' Compared part by part: 3.9 comes before the 3.10 the program needs.
            Ui.ClearDialogs()
            ' The queued "No" declines the download offer the older version brings up.
            Ui.Answer("No")
            Ui.Run(Sub()
                       w.AxMasterVidConf.Version = "3.9.0.0 stand-in"
                       ready.Invoke(w, {w.AxMasterVidConf, New AxVidConfWrapLib._IVidConfWrap3Events_ReadyEvent(0)})
                   End Sub)
            ' The message names the version found, as set just above.
            Assert.True(Ui.DialogShown("OCXVersion found: 3.9.0.0"))
        Finally
            Ui.Run(Sub() w.AxMasterVidConf.Version = version)
        End Try
    End Sub
End Class
