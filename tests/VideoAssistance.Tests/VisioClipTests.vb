''' <summary>
''' Jobs 12 and 13 with the VisioClip camera (its driver is the VisioClip stand-in): the brightness
''' slider and bulb drive the camera light, the focus buttons and slider drive its lens.
''' </summary>
Public Class VisioClipTests

    ''' <summary>Local tab, preview of the VisioClip proxy camera running.</summary>
    Private Shared Function PreviewTheVisioClip() As frmMain
        Dim w = TheProgram.Window()
        TheProgram.LogOff(w)
        If Not Ui.Run(Function() VBTools.IsState(w.VideoGrabberState, 1)) Then Ui.Raise(w.btnStartPreview, "OnClick")
        Assert.True(TheProgram.Settled(Function() w.IsVisioClipProxyOpen() AndAlso Not w.cfgCameraBusyInVideoGrabber), "the VisioClip preview did not start")
        Return w
    End Function

    ''' <summary>The user moves the slider one step up to the value.</summary>
    Private Shared Sub MoveTo(bar As EConTech.Windows.MACUI.MACTrackBar, value As Integer)
        Ui.Run(Sub() bar.Value = value - 1)
        Ui.Raise(bar, "OnKeyDown", New KeyEventArgs(Keys.Up))
    End Sub

    <Fact>
    Public Sub BrightnessSliderAndBulbSetTheCameraLight()
        Dim w = PreviewTheVisioClip()
        MoveTo(w.tbrBrightness, 75)
        Ui.Run(Sub()
                   Assert.Equal(75 * 654, w.nvsi.LightIntensity)
                   Assert.Equal(Color.Gold, w.tbrBrightness.TrackerColor)
               End Sub)

        ' The bulb turns a bright light off, and a dark one fully on.
        Ui.Raise(w.btnBrightness, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal(0, w.nvsi.LightIntensity)
                   Assert.Equal(w.tbrBrightness.Minimum, w.tbrBrightness.Value)
                   Assert.Equal(Color.Gray, w.tbrBrightness.TrackerColor)
               End Sub)
        Ui.Raise(w.btnBrightness, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal(65535, w.nvsi.LightIntensity)
                   Assert.Equal(w.tbrBrightness.Maximum, w.tbrBrightness.Value)
                   Assert.Equal(Color.Gold, w.tbrBrightness.TrackerColor)
               End Sub)
    End Sub

    <Fact>
    Public Sub ManualFocusMovesTheLensAndAutofocusIsFollowed()
        Dim w = PreviewTheVisioClip()
        If Ui.Run(Function() Not w.cfgAutoFocus) Then Ui.Raise(w.btnFocus, "OnClick")

        ' AF -> MF: the slider drives the lens, up to 65000; infinity is its minimum.
        Ui.Raise(w.btnFocus, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal("MF", w.btnFocus.Text)
                   Assert.True(w.tbrFocus.Enabled)
                   Assert.False(w.nvsi.AutoFocusEnabled)
                   Assert.False(w.tmrAutoFocus.Enabled)
               End Sub)
        MoveTo(w.tbrFocus, 30000)
        Assert.Equal(30000, Ui.Run(Function() w.nvsi.FocusPosition))
        Ui.Raise(w.tbrFocus, "OnKeyDown", New KeyEventArgs(Keys.End))
        Assert.Equal({65000, 65000}, Ui.Run(Function() {w.tbrFocus.Value, w.nvsi.FocusPosition}))
        Ui.Raise(w.btnInfinity, "OnClick")
        Assert.Equal({0, 0}, Ui.Run(Function() {w.tbrFocus.Value, w.nvsi.FocusPosition}))

        ' MF -> AF: the camera focuses by itself and the slider follows it; infinity does nothing.
        Ui.Raise(w.btnFocus, "OnClick")
        Ui.Run(Sub()
                   Assert.Equal("AF", w.btnFocus.Text)
                   Assert.False(w.tbrFocus.Enabled)
                   Assert.True(w.nvsi.AutoFocusEnabled)
               End Sub)
        Assert.True(Ui.WaitFor(Function() w.tbrFocus.Value > 0 AndAlso w.tbrFocus.Value = w.cfgFocusPosition), "the slider does not follow the autofocus")
        Dim before = Ui.Run(Function() w.tbrFocus.Value)
        Ui.Raise(w.btnInfinity, "OnClick")
        Assert.True(Ui.Run(Function() w.tbrFocus.Value) >= before)
    End Sub

    <Fact>
    Public Sub WithoutItsDriverTheVisioClipCountsAsUnplugged()
        Dim w = TheProgram.Window()
        Dim driver = Ui.Run(Function() w.nvsi)
        Try
            Ui.Run(Sub()
                       w.nvsi = Nothing
                       w.RefreshVideoDevices()
                       Assert.False(w.cfgVisioClipCameraDevicePlugged)
                   End Sub)
        Finally
            Ui.Run(Sub()
                       w.nvsi = driver
                       w.RefreshVideoDevices()
                   End Sub)
        End Try
        Assert.True(Ui.Run(Function() w.cfgVisioClipCameraDevicePlugged))
    End Sub
End Class
