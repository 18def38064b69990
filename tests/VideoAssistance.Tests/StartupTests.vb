''' <summary>Job 1: the start-up path, first launch.</summary>
Public Class StartupTests

    <Fact>
    Public Sub FirstLaunchOptimizesThenShowsTheLocalTab()
        Dim w = TheProgram.Window()
        Assert.Contains(TheProgram.StartDialogs, Function(d) d.Contains("first start"))
        Ui.Run(Sub()
                   Assert.True(w.AxMasterVidConf.PerformanceOptimization >= 1)
                   Assert.False(w.OptimizationForm.Visible)
                   Assert.False(w.Splash.Visible)
                   Assert.True(w.Visible)
                   Assert.Same(w.TabModeLocal, w.TabMode.SelectedTab)
                   Assert.False(VBTools.GetFirstTimeLaunch())
               End Sub)
    End Sub
End Class
