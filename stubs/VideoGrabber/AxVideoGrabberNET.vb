' Stand-in for the video capture ActiveX control (assembly Axvidgrab_NET) that drives the local mode:
' camera preview, photos, recording and a player. There is no camera here: the devices are simulated
' (VA_STUB_VIDEO_DEVICES / VA_STUB_AUDIO_DEVICES) and give a moving test picture with the time.
' Photos are JPEG files; recordings use a format of this stand-in (a header, then each frame as a
' time stamp and a length-prefixed JPEG) that its player reads back. The overlay event hands each
' frame to the Win32 stand-in (StubRegisterFrame) so the program's GDI calls draw on it.
Imports System.Diagnostics
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports vidgrab_NET

Namespace Global.Axvidgrab_NET
    ''' <summary>
    ''' Inherits Control rather than AxHost, unlike an AxImp-generated wrapper: no ActiveX object is
    ''' created or registered, and every property here is a plain field or computed value.
    ''' </summary>
    Public Class AxVideoGrabberNET
        Inherits Control

        Public Event OnAudioDeviceSelected(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnPlayerEndOfStream(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnDblClick(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' OnDeviceLost and OnDeviceArrivalOrRemoval are declared but never raised, because the
        ''' device lists come from environment variables and never change while the control runs,
        ''' whereas the real control raises them when capture hardware goes away or is plugged in.
        ''' </summary>
        Public Event OnDeviceLost(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnDiskFull(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnPlayerOpened(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnPreviewStarted(ByVal sender As Object, ByVal e As EventArgs)
        Public Shadows Event OnResize(ByVal sender As Object, ByVal e As EventArgs)
        Public Shadows Event OnKeyPress(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnKeyPressEvent)
        Public Event OnFrameProgress(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnFrameProgressEvent)
        Public Event OnDeviceArrivalOrRemoval(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnDeviceArrivalOrRemovalEvent)
        Public Event OnFrameOverlayUsingDC(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnFrameOverlayUsingDCEvent)
        Public Event OnLog(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnLogEvent)
        Public Shadows Event OnMouseDown(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnMouseDownEvent)
        Public Shadows Event OnMouseMove(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnMouseMoveEvent)
        Public Shadows Event OnMouseUp(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnMouseUpEvent)
        Public Event OnRecordingCompleted(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnRecordingCompletedEvent)
        Public Event OnRecordingStarted(ByVal sender As Object, ByVal e As IVideoGrabberNETEvents_OnRecordingStartedEvent)

        ' Frame hand-over of the Win32 stand-in: the frame becomes a "dc" the GDI calls draw on.
        Private Declare Function StubRegisterFrame Lib "user32" (ByVal scan0 As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal stride As Integer) As IntPtr
        Private Declare Sub StubReleaseFrame Lib "user32" (ByVal dc As IntPtr)

        Private Const RecordingMagic As String = "VASTUBREC1"   ' then width, height (Int32), frame rate (Double)
        Private Shared ReadOnly CameraSizes As Size() = {New Size(320, 240), New Size(640, 480), New Size(800, 600), New Size(1280, 960)}
        Private Shared ReadOnly VideoSourceNames As String() = {"Camera"}
        Private Shared ReadOnly AudioInputNames As String() = {"Microphone", "Line In"}

        Private ReadOnly videoNames As String() = DeviceNames("VA_STUB_VIDEO_DEVICES", "VisioClip Proxy;USB Video Camera")
        Private ReadOnly audioNames As String() = DeviceNames("VA_STUB_AUDIO_DEVICES", "USB Audio Device")
        Private WithEvents frameTimer As New Timer()
        Private state As Integer                ' 0 stopped, 1 preview, 2 recording, 3 player
        Private previewPaused As Boolean
        Private logoShown As Boolean
        Private videoSize As New Size(640, 480)
        Private background As Bitmap            ' test picture without its moving parts
        Private sourceFrame As Bitmap           ' latest camera or player picture, unprocessed
        Private shownFrame As Bitmap            ' sourceFrame with brightness, rotation and overlay: shown and captured
        Private overlayUnavailable As Boolean
        Private fullScreen As FullScreenForm
        Private previewClock As New Stopwatch()
        Private previewFrames As Integer
        Private ReadOnly infoTimes(31) As Long, infoRates(31) As Double  ' GetFrameInfo, by frameId Mod 32
        Private nextFrameId As Integer
        Private recWriter As BinaryWriter
        Private ReadOnly recClock As New Stopwatch()
        Private recFrames As Integer
        Private recPaused As Boolean
        Private recSize As Size
        Private playerStream As FileStream      ' open recording (Nothing for a still picture)
        Private playerStill As Bitmap
        Private ReadOnly playerOffsets As New List(Of Long)
        Private ReadOnly playerTimes As New List(Of Long)  ' milliseconds from the start
        Private playerRate As Double
        Private playerPos As Integer
        Private playerRunning As Boolean
        Private brightness As Integer
        Private rotation As TxVideoRotation
        Private cursorKind As TxCursors
        Private audioIndex As Integer = -1
        Private rate As Double = 15
        Private overlayRect As Rectangle

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.Black
        End Sub

#Region "Settings kept as set"
        Public Property ASFVideoBitRate As Integer
        Public Property ASFVideoHeight As Integer
        Public Property ASFVideoWidth As Integer
        ''' <summary>
        ''' The audio settings in this region are only stored. Nothing is captured or played, and
        ''' recordings carry no sound track, unlike the real control, which records and renders
        ''' audio from the chosen device.
        ''' </summary>
        Public Property AudioFormat As Integer
        Public Property AudioInput As Integer
        Public Property AudioInputLevel As Integer
        Public Property AudioInputMono As Boolean
        Public Property AudioRecording As Boolean
        Public Property AutoRefreshPreview As Boolean
        Public Property BorderStyle As Integer
        Public Property Display_AspectRatio As Integer
        Public Property Display_AutoSize As Boolean
        Public Property FrameGrabber As Integer
        Public Property HoldRecording As Boolean
        Public Property LicenseString As String = ""   ' kept only: no key is checked or unlocked here
        Public Property LogoLayout As Integer
        Public Property MuteAudioRendering As Boolean
        Public Property PlayerFileName As String = ""
        Public Property PlayerRefreshPausedDisplay As Boolean
        Public Property PlayerRefreshPausedDisplayFrameRate As Double = 25
        Public Property RecordingFileName As String = ""
        ''' <summary>
        ''' RecordingMethod and the ASF settings are never read. StartRecording always writes the
        ''' format that begins with RecordingMagic, instead of the standard video file the real
        ''' control writes.
        ''' </summary>
        Public Property RecordingMethod As Integer
        Public Property SpeakerControl As Boolean
        Public Property SpeakerVolume As Integer
        Public Property StoragePath As String = ""
        Public Property VideoDevice As Integer
        Public Property VideoSource As Integer

        Private logoHandle As Integer, imageOverlayHandle As Integer
        Private overlayEnabled As Boolean

        ''' <summary>The handle is kept; its picture cannot be read back here, the idle picture is black.</summary>
        Public Sub SetLogoFromHBitmap(ByVal hBitmap As Integer)
            logoHandle = hBitmap
        End Sub

        ''' <summary>The handle is kept; a plain marker stands for the picture while ImageOverlayEnabled.</summary>
        Public Sub SetImageOverlayFromHBitmap(ByVal hBitmap As Integer)
            imageOverlayHandle = hBitmap
        End Sub

        ''' <summary>Only the rectangle (frame coordinates) is used.</summary>
        Public Sub SetImageOverlayAttributes(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer,
                                             ByVal opt1 As Boolean, ByVal opt2 As Boolean, ByVal opt3 As Integer, ByVal opt4 As Boolean, ByVal opt5 As Integer)
            overlayRect = New Rectangle(left, top, width, height)
            RefreshDisplay()
        End Sub

        Public Property ImageOverlayEnabled As Boolean
            Get
                Return overlayEnabled
            End Get
            Set(ByVal value As Boolean)
                overlayEnabled = value
                RefreshDisplay()
            End Set
        End Property

        Public ReadOnly Property Version As String
            Get
                Return "1.0 (simulated capture stand-in)"
            End Get
        End Property
#End Region

#Region "Devices"
        Private Shared Function DeviceNames(ByVal variable As String, ByVal defaultValue As String) As String()
            Dim value As String = Environment.GetEnvironmentVariable(variable)
            If value Is Nothing Then value = defaultValue
            Dim names As New List(Of String)
            For Each name As String In value.Split(";"c)
                If name.Trim() <> "" Then names.Add(name.Trim())
            Next
            Return names.ToArray()
        End Function

        ' The list form the program parses: each name followed by CR LF.
        Private Shared Function NameList(ByVal names As String(), ByVal suffix As String) As String
            Dim list As String = ""
            For Each name As String In names
                list &= name & suffix & vbCrLf
            Next
            Return list
        End Function

        Public ReadOnly Property VideoDevices As String
            Get
                Return NameList(videoNames, " (WDM)")
            End Get
        End Property

        Public ReadOnly Property VideoDevicesCount As Integer
            Get
                Return videoNames.Length
            End Get
        End Property

        Public ReadOnly Property VideoSources As String
            Get
                Return NameList(VideoSourceNames, "")
            End Get
        End Property

        Public ReadOnly Property AudioDevices As String
            Get
                Return NameList(audioNames, "")
            End Get
        End Property

        Public ReadOnly Property AudioInputs As String
            Get
                Return NameList(AudioInputNames, "")
            End Get
        End Property

        ''' <summary>-1 until a device is chosen; choosing another raises OnAudioDeviceSelected.</summary>
        Public Property AudioDevice As Integer
            Get
                Return audioIndex
            End Get
            Set(ByVal value As Integer)
                If value = audioIndex Then Return
                audioIndex = value
                RaiseEvent OnAudioDeviceSelected(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property AudioDeviceName As String
            Get
                Return If(audioIndex >= 0 AndAlso audioIndex < audioNames.Length, audioNames(audioIndex), "")
            End Get
        End Property

        Private ReadOnly Property VideoDeviceName As String
            Get
                Return If(VideoDevice >= 0 AndAlso VideoDevice < videoNames.Length, videoNames(VideoDevice), "")
            End Get
        End Property

        ''' <summary>The simulated cameras offer a few 4:3 sizes; the one nearest in area is used.</summary>
        Public Sub UseNearestVideoSize(ByVal width As Integer, ByVal height As Integer, ByVal stretch As Boolean)
            Dim best As Size = CameraSizes(0)
            For Each s As Size In CameraSizes
                If Math.Abs(s.Width * s.Height - width * height) < Math.Abs(best.Width * best.Height - width * height) Then best = s
            Next
            videoSize = best
            If background IsNot Nothing Then background.Dispose()
            background = Nothing
        End Sub

        Public ReadOnly Property VideoWidth As Integer
            Get
                Return videoSize.Width
            End Get
        End Property

        Public ReadOnly Property VideoHeight As Integer
            Get
                Return videoSize.Height
            End Get
        End Property

        ''' <summary>Small modal dialog with the current device's settings.</summary>
        Public Sub ShowDialog(ByVal dialog As TxDialog)
            ' The dialog argument is ignored. Every kind opens the same read-only box built from
            ' this control's fields, whereas the real control opens the capture device's own
            ' settings page for the kind asked.
            Using dlg As New Form(), info As New Label(), ok As New Button()
                dlg.Text = "Video device"
                dlg.FormBorderStyle = FormBorderStyle.FixedDialog
                dlg.StartPosition = FormStartPosition.CenterScreen
                dlg.MinimizeBox = False
                dlg.MaximizeBox = False
                dlg.ClientSize = New Size(320, 150)
                info.SetBounds(12, 12, 296, 92)
                info.Text = "Device: " & VideoDeviceName & vbCrLf & "Input: " & VideoSourceNames(0) & vbCrLf &
                    "Size: " & videoSize.Width & " x " & videoSize.Height & vbCrLf & "Frame rate: " & rate & " fps" & vbCrLf &
                    "Brightness: " & brightness & "   Rotation: " & rotation.ToString()
                ok.Text = "OK"
                ok.DialogResult = DialogResult.OK
                ok.SetBounds(232, 112, 76, 26)
                dlg.Controls.Add(info)
                dlg.Controls.Add(ok)
                dlg.AcceptButton = ok
                dlg.ShowDialog()
            End Using
        End Sub
#End Region

#Region "State, preview and processing"
        ''' <summary>0 stopped, 1 preview, 2 recording, 3 player.</summary>
        Public ReadOnly Property CurrentState As Integer
            Get
                Return state
            End Get
        End Property

        Public Property FrameRate As Double
            Get
                Return rate
            End Get
            Set(ByVal value As Double)
                If value > 0 Then rate = value
                UpdateTimer()
            End Set
        End Property

        Public ReadOnly Property CurrentFrameRate As Double
            Get
                Return If(state = 3, playerRate, If(state = 0, 0, rate))
            End Get
        End Property

        ''' <summary>-100 .. 100, applied to every frame shown.</summary>
        Public Property VideoProcessing_Brightness As Integer
            Get
                Return brightness
            End Get
            Set(ByVal value As Integer)
                brightness = Math.Max(-100, Math.Min(100, value))
                Render()
            End Set
        End Property

        Public Property VideoProcessing_Rotation As TxVideoRotation
            Get
                Return rotation
            End Get
            Set(ByVal value As TxVideoRotation)
                rotation = value
                Render()
            End Set
        End Property

        Public Property VideoCursor As TxCursors
            Get
                Return cursorKind
            End Get
            Set(ByVal value As TxCursors)
                cursorKind = value
                Select Case value
                    Case TxCursors.FLEUR : Cursor = Cursors.SizeAll
                    Case TxCursors.tcFreeHand : Cursor = Cursors.Cross
                    Case Else : Cursor = Cursors.Default
                End Select
                If fullScreen IsNot Nothing Then fullScreen.Cursor = Cursor
            End Set
        End Property

        ''' <summary>True shows the idle (black) picture until a preview or the player starts, or it is set False.</summary>
        Public Property LogoDisplayed As Boolean
            Get
                Return logoShown
            End Get
            Set(ByVal value As Boolean)
                logoShown = value
                RefreshDisplay()
            End Set
        End Property

        Public Function StartPreview() As Boolean
            If state = 1 OrElse state = 2 Then Return True
            If VideoDeviceName = "" Then
                Log("error", "StartPreview: no video device #" & VideoDevice)
                Return False
            End If
            ClosePlayer()
            state = 1
            previewPaused = False
            logoShown = False
            previewFrames = 0
            previewClock.Restart()
            UpdateTimer()
            CameraFrame()
            RaiseEvent OnPreviewStarted(Me, EventArgs.Empty)
            Return True
        End Function

        Public Sub PausePreview()
            If state = 1 OrElse state = 2 Then previewPaused = True
            UpdateTimer()
        End Sub

        Public Sub ResumePreview()
            previewPaused = False
            UpdateTimer()
        End Sub

        Public Sub StopPreview()
            If state = 2 Then StopRecording()
            If state <> 1 Then Return
            state = 0
            previewPaused = False
            previewClock.Reset()
            SetSource(Nothing)
            UpdateTimer()
        End Sub

        Public Sub [Stop]()
            StopPreview()
            ClosePlayer()
        End Sub

        ' Frames come at FrameRate while previewing, at the player's rate while it runs, and a paused
        ' picture is shown again (with a fresh overlay) at PlayerRefreshPausedDisplayFrameRate.
        Private Sub UpdateTimer()
            Dim fps As Double = 0
            If (state = 1 OrElse state = 2) AndAlso Not previewPaused Then
                fps = rate
            ElseIf state = 3 AndAlso playerRunning Then
                fps = playerRate
            ElseIf state <> 0 AndAlso PlayerRefreshPausedDisplay Then
                fps = PlayerRefreshPausedDisplayFrameRate
            End If
            If fps > 0 Then
                Dim interval As Integer = Math.Max(1, CInt(1000 / fps))
                If frameTimer.Interval <> interval Then frameTimer.Interval = interval
            End If
            frameTimer.Enabled = fps > 0
        End Sub

        Private Sub frameTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles frameTimer.Tick
            If (state = 1 OrElse state = 2) AndAlso Not previewPaused Then
                CameraFrame()
            ElseIf state = 3 AndAlso playerRunning Then
                If playerPos + 1 < playerTimes.Count Then
                    ShowPlayerFrame(playerPos + 1)
                Else
                    playerRunning = False
                    UpdateTimer()
                    RaiseEvent OnPlayerEndOfStream(Me, EventArgs.Empty)
                End If
            Else
                Render()
            End If
        End Sub

        Private Sub CameraFrame()
            SetSource(TestPicture())
            previewFrames += 1
            If state = 2 Then
                If Not recPaused Then WriteRecordingFrame()
                FrameProgress(recFrames, recClock.ElapsedMilliseconds, rate)
            Else
                FrameProgress(previewFrames, previewClock.ElapsedMilliseconds, rate)
            End If
        End Sub

        ' Colour bars, a ball moving to and fro, the device name and the time.
        Private Function TestPicture() As Bitmap
            Dim w As Integer = videoSize.Width, h As Integer = videoSize.Height, barsHeight As Integer = h * 2 \ 3
            If background Is Nothing Then
                background = New Bitmap(w, h, PixelFormat.Format32bppArgb)
                Dim bars As Color() = {Color.White, Color.Yellow, Color.Cyan, Color.Lime, Color.Magenta, Color.Red, Color.Blue, Color.Black}
                Using g As Graphics = Graphics.FromImage(background)
                    g.Clear(Color.FromArgb(40, 40, 40))
                    For i As Integer = 0 To bars.Length - 1
                        Using b As New SolidBrush(bars(i))
                            g.FillRectangle(b, i * w \ bars.Length, 0, w \ bars.Length + 1, barsHeight)
                        End Using
                    Next
                End Using
            End If
            Dim frame As Bitmap = background.Clone(New Rectangle(0, 0, w, h), PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(frame), f As New Font(FontFamily.GenericSansSerif, h / 24.0F)
                Dim ball As Integer = h \ 8
                Dim x As Integer = CInt((w - ball) * (0.5 + 0.5 * Math.Sin(previewClock.Elapsed.TotalSeconds * 1.5)))
                g.FillEllipse(Brushes.Orange, x, barsHeight - ball \ 2, ball, ball)
                g.DrawString(VideoDeviceName & vbCrLf & DateTime.Now.ToString("HH:mm:ss.ff"), f, Brushes.White, 10, barsHeight + ball \ 2 + 4)
            End Using
            Return frame
        End Function

        Private Sub SetSource(ByVal frame As Bitmap)
            If sourceFrame IsNot Nothing Then sourceFrame.Dispose()
            sourceFrame = frame
            Render()
        End Sub

        ' sourceFrame -> brightness -> rotation -> overlay drawn by the program -> shownFrame.
        Private Sub Render()
            Dim old As Bitmap = shownFrame
            shownFrame = Nothing
            If sourceFrame IsNot Nothing Then
                Dim frame As Bitmap = sourceFrame.Clone(New Rectangle(Point.Empty, sourceFrame.Size), PixelFormat.Format32bppArgb)
                If brightness <> 0 Then ApplyBrightness(frame)
                Select Case rotation
                    Case TxVideoRotation.vr90DegLeft : frame.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    Case TxVideoRotation.vr180Deg : frame.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case TxVideoRotation.vr90DegRight : frame.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End Select
                DrawOverlay(frame)
                shownFrame = frame
            End If
            If old IsNot Nothing Then old.Dispose()
            RefreshDisplay()
        End Sub

        Private Sub ApplyBrightness(ByVal frame As Bitmap)
            Dim table(255) As Byte
            For i As Integer = 0 To 255
                table(i) = CByte(Math.Max(0, Math.Min(255, i + brightness * 255 \ 100)))
            Next
            Dim data As BitmapData = frame.LockBits(New Rectangle(Point.Empty, frame.Size), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
            Dim bytes(data.Stride * data.Height - 1) As Byte
            Marshal.Copy(data.Scan0, bytes, 0, bytes.Length)
            For i As Integer = 0 To bytes.Length - 4 Step 4
                bytes(i) = table(bytes(i))
                bytes(i + 1) = table(bytes(i + 1))
                bytes(i + 2) = table(bytes(i + 2))
            Next
            Marshal.Copy(bytes, 0, data.Scan0, bytes.Length)
            frame.UnlockBits(data)
        End Sub

        Private Sub DrawOverlay(ByVal frame As Bitmap)
            ' The system user32 exports neither StubRegisterFrame nor StubReleaseFrame. There the
            ' first frame throws EntryPointNotFoundException and overlays stay off for this
            ' control's lifetime, so OnFrameOverlayUsingDC is never raised and the program's
            ' drawing never reaches the picture, unlike the real control, which hands a device
            ' context for each frame.
            If overlayUnavailable Then Return
            Dim data As BitmapData = frame.LockBits(New Rectangle(Point.Empty, frame.Size), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
            Try
                Dim dc As IntPtr = StubRegisterFrame(data.Scan0, data.Width, data.Height, data.Stride)
                If dc <> IntPtr.Zero Then
                    Try
                        RaiseEvent OnFrameOverlayUsingDC(Me, New IVideoGrabberNETEvents_OnFrameOverlayUsingDCEvent(dc.ToInt32()))
                    Finally
                        StubReleaseFrame(dc)
                    End Try
                End If
            Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
                overlayUnavailable = True
                Log("warning", "frame overlay unavailable: " & ex.Message)
            Finally
                frame.UnlockBits(data)
            End Try
        End Sub

        Private Sub FrameProgress(ByVal frameNumber As Integer, ByVal milliseconds As Long, ByVal fps As Double)
            Dim id As Integer = nextFrameId
            nextFrameId = (nextFrameId + 1) And &H7FFFFFFF
            infoTimes(id Mod 32) = milliseconds
            infoRates(id Mod 32) = fps
            RaiseEvent OnFrameProgress(Me, New IVideoGrabberNETEvents_OnFrameProgressEvent(frameNumber, id))
        End Sub

        ''' <summary>Time of a frame of OnFrameProgress: info 2 hours, 3 minutes, 4 seconds, 5 frames within the second.</summary>
        Public Function GetFrameInfo(ByVal frameId As Integer, ByVal info As Integer) As Integer
            Dim ms As Long = infoTimes(frameId Mod 32)
            Select Case info
                Case 2 : Return CInt(ms \ 3600000)
                Case 3 : Return CInt((ms \ 60000) Mod 60)
                Case 4 : Return CInt((ms \ 1000) Mod 60)
                Case 5 : Return CInt(Math.Floor((ms Mod 1000) * infoRates(frameId Mod 32) / 1000))
            End Select
            Return 0
        End Function

        Private Sub Log(ByVal severity As String, ByVal message As String)
            RaiseEvent OnLog(Me, New IVideoGrabberNETEvents_OnLogEvent(severity, message))
        End Sub
#End Region

#Region "Photos and recording"
        ''' <summary>Writes the picture shown (overlays included) as a JPEG file.</summary>
        Public Function CaptureFrameTo(ByVal dest As TxFrameCaptureDest, ByVal fileName As String) As Boolean
            ' The dest argument is ignored: the file is always JPEG, whatever dest or the file
            ' name's extension asks for. In the real control, dest chooses the kind of
            ' destination.
            If shownFrame Is Nothing Then
                Log("error", "CaptureFrameTo: no picture")
                Return False
            End If
            Try
                ' Through a FileStream, whose path Mono maps (MONO_IOMAP); Image.Save(path) hands it to GDI+ as is.
                Using file As New FileStream(fileName, FileMode.Create)
                    shownFrame.Save(file, ImageFormat.Jpeg)
                End Using
                Return True
            Catch ex As Exception
                Log("error", "CaptureFrameTo " & fileName & ": " & ex.Message)
                Return False
            End Try
        End Function

        Public Function CaptureFrameSyncTo(ByVal dest As TxFrameCaptureDest, ByVal fileName As String) As Boolean
            Return CaptureFrameTo(dest, fileName)
        End Function

        Public ReadOnly Property RecordingWidth As Integer
            Get
                Return recSize.Width
            End Get
        End Property

        Public ReadOnly Property RecordingHeight As Integer
            Get
                Return recSize.Height
            End Get
        End Property

        ''' <summary>Starts the camera if needed and records its frames into RecordingFileName.</summary>
        Public Function StartRecording() As Boolean
            ' Only frames from the simulated camera are recorded, at the preview rate. The
            ' recorded size is fixed when recording starts, so later rotation or size changes
            ' leave the header's width and height out of step with the frames.
            If state = 2 OrElse (state <> 1 AndAlso Not StartPreview()) Then Return False
            Try
                recWriter = New BinaryWriter(New FileStream(RecordingFileName, FileMode.Create, FileAccess.Write, FileShare.Read))
                recSize = If(shownFrame Is Nothing, videoSize, shownFrame.Size)
                recWriter.Write(System.Text.Encoding.ASCII.GetBytes(RecordingMagic))
                recWriter.Write(recSize.Width)
                recWriter.Write(recSize.Height)
                recWriter.Write(rate)
            Catch ex As Exception
                Log("error", "StartRecording " & RecordingFileName & ": " & ex.Message)
                If recWriter IsNot Nothing Then recWriter.Close()
                recWriter = Nothing
                Return False
            End Try
            state = 2
            recPaused = False
            recFrames = 0
            recClock.Restart()
            RaiseEvent OnRecordingStarted(Me, New IVideoGrabberNETEvents_OnRecordingStartedEvent(RecordingFileName))
            Return True
        End Function

        Private Sub WriteRecordingFrame()
            Try
                Using jpeg As New MemoryStream()
                    shownFrame.Save(jpeg, ImageFormat.Jpeg)
                    recWriter.Write(recClock.ElapsedMilliseconds)
                    recWriter.Write(CInt(jpeg.Length))
                    recWriter.Write(jpeg.ToArray())
                End Using
                recFrames += 1
            Catch ex As IOException
                Log("error", "recording: " & ex.Message)
                EndRecording(False)
                RaiseEvent OnDiskFull(Me, EventArgs.Empty)
            End Try
        End Sub

        Public Sub PauseRecording()
            recPaused = True
            recClock.Stop()
        End Sub

        Public Sub ResumeRecording()
            recPaused = False
            If state = 2 Then recClock.Start()
        End Sub

        ''' <summary>Ends the recording; the preview goes on.</summary>
        Public Sub StopRecording()
            If state = 2 Then EndRecording(True)
        End Sub

        Private Sub EndRecording(ByVal success As Boolean)
            Try
                recWriter.Close()
            Catch ex As IOException
                success = False
            End Try
            recWriter = Nothing
            recClock.Stop()
            state = 1
            RaiseEvent OnRecordingCompleted(Me, New IVideoGrabberNETEvents_OnRecordingCompletedEvent(success))
        End Sub
#End Region

#Region "Player"
        ''' <summary>Opens PlayerFileName (a recording of this stand-in or a picture) and plays it.</summary>
        Public Function OpenPlayer() As Boolean
            ' OpenPlayerFile reads only recordings that begin with RecordingMagic, or single
            ' pictures Image.FromStream can decode. Ordinary video files fail here, either as a
            ' picture that cannot be decoded or with no frame found, and the player does not open,
            ' unlike the real control, which plays standard media files.
            If Not OpenPlayerFile() Then Return False
            ShowPlayerFrame(0)
            RunPlayer()
            Return True
        End Function

        ''' <summary>Opens at a frame; runs if asked, unless the player was paused before. The stop position is not used.</summary>
        Public Function OpenPlayerAtFramePositions(ByVal startFrame As Long, ByVal stopFrame As Long, ByVal opt As Boolean, ByVal run As Boolean) As Boolean
            Dim wasPaused As Boolean = state = 3 AndAlso Not playerRunning
            If Not OpenPlayerFile() Then Return False
            ShowPlayerFrame(CInt(Math.Min(startFrame, Integer.MaxValue)))
            If run AndAlso Not wasPaused Then RunPlayer()
            Return True
        End Function

        ''' <summary>Opens at a time (100 ns units); runs if asked. The stop position is not used.</summary>
        Public Function OpenPlayerAtTimePositions(ByVal startTime As Long, ByVal stopTime As Long, ByVal opt As Boolean, ByVal run As Boolean) As Boolean
            If Not OpenPlayerFile() Then Return False
            Dim frame As Integer = playerTimes.FindIndex(Function(t) (t - playerTimes(0)) * 10000 >= startTime)
            ShowPlayerFrame(If(frame < 0, playerTimes.Count - 1, frame))
            If run Then RunPlayer()
            Return True
        End Function

        Private Function OpenPlayerFile() As Boolean
            If state = 2 Then
                Log("error", "OpenPlayer: recording in progress")
                Return False
            End If
            ClosePlayer()
            StopPreview()
            Dim stream As FileStream = Nothing
            Try
                stream = New FileStream(PlayerFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                Dim reader As New BinaryReader(stream)
                Dim magic As Byte() = reader.ReadBytes(RecordingMagic.Length)
                If System.Text.Encoding.ASCII.GetString(magic) = RecordingMagic Then
                    reader.ReadInt32()
                    reader.ReadInt32()
                    playerRate = reader.ReadDouble()
                    Do While stream.Position + 12 <= stream.Length
                        Dim time As Long = reader.ReadInt64()
                        Dim length As Integer = reader.ReadInt32()
                        If stream.Position + length > stream.Length Then Exit Do
                        playerTimes.Add(time)
                        playerOffsets.Add(stream.Position - 4)
                        stream.Seek(length, SeekOrigin.Current)
                    Loop
                    If playerTimes.Count = 0 Then Throw New InvalidDataException("no frame")
                    Dim span As Long = playerTimes(playerTimes.Count - 1) - playerTimes(0)
                    If playerTimes.Count > 1 AndAlso span > 0 Then playerRate = (playerTimes.Count - 1) * 1000.0 / span
                    playerStream = stream
                Else
                    stream.Position = 0
                    Using picture As Image = Image.FromStream(stream)
                        playerStill = ToArgb(picture)
                    End Using
                    stream.Dispose()
                    playerTimes.Add(0)
                    playerRate = rate
                End If
            Catch ex As Exception
                Log("error", "OpenPlayer " & PlayerFileName & ": " & ex.Message)
                If stream IsNot Nothing Then stream.Dispose()
                playerTimes.Clear()
                playerOffsets.Clear()
                Return False
            End Try
            state = 3
            logoShown = False
            playerRunning = False
            playerPos = 0
            RaiseEvent OnPlayerOpened(Me, EventArgs.Empty)
            UpdateTimer()
            Return True
        End Function

        Private Shared Function ToArgb(ByVal picture As Image) As Bitmap
            Dim frame As New Bitmap(picture.Width, picture.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(frame)
                g.DrawImage(picture, 0, 0, picture.Width, picture.Height)
            End Using
            Return frame
        End Function

        Private Sub ShowPlayerFrame(ByVal index As Integer)
            If state <> 3 Then Return
            playerPos = Math.Max(0, Math.Min(playerTimes.Count - 1, index))
            ' A still picture counts as one frame. RunPlayer refuses to run it, so
            ' OnPlayerEndOfStream is never raised for it.
            If playerStream Is Nothing Then
                SetSource(CType(playerStill.Clone(), Bitmap))
            Else
                playerStream.Position = playerOffsets(playerPos)
                Dim reader As New BinaryReader(playerStream)
                Using jpeg As New MemoryStream(reader.ReadBytes(reader.ReadInt32())), picture As Image = Image.FromStream(jpeg)
                    SetSource(ToArgb(picture))
                End Using
            End If
            FrameProgress(playerPos, playerTimes(playerPos) - playerTimes(0), playerRate)
        End Sub

        Public ReadOnly Property PlayerFrameCount As Integer
            Get
                Return playerTimes.Count
            End Get
        End Property

        Public ReadOnly Property PlayerFrameRate As Double
            Get
                Return playerRate
            End Get
        End Property

        ''' <summary>Frame shown, from 0; setting it seeks.</summary>
        Public Property PlayerFramePosition As Integer
            Get
                Return playerPos
            End Get
            Set(ByVal value As Integer)
                ShowPlayerFrame(value)
            End Set
        End Property

        Public Sub RunPlayer()
            If state <> 3 OrElse playerStream Is Nothing Then Return
            playerRunning = True
            UpdateTimer()
        End Sub

        Public Sub PausePlayer()
            playerRunning = False
            UpdateTimer()
        End Sub

        ''' <summary>Stops and goes back to the first frame.</summary>
        Public Sub StopPlayer()
            PausePlayer()
            ShowPlayerFrame(0)
        End Sub

        Public Sub ClosePlayer()
            If playerStream IsNot Nothing Then playerStream.Dispose()
            If playerStill IsNot Nothing Then playerStill.Dispose()
            playerStream = Nothing
            playerStill = Nothing
            playerTimes.Clear()
            playerOffsets.Clear()
            playerRunning = False
            playerPos = 0
            If state = 3 Then
                state = 0
                SetSource(Nothing)
                UpdateTimer()
            End If
        End Sub
#End Region

#Region "Display, mouse, keys and full screen"
        Public ReadOnly Property Display_Width As Integer
            Get
                Return Width
            End Get
        End Property

        Public ReadOnly Property Display_VideoWidth As Integer
            Get
                Return PictureRect(ClientSize).Width
            End Get
        End Property

        Public ReadOnly Property Display_VideoHeight As Integer
            Get
                Return PictureRect(ClientSize).Height
            End Get
        End Property

        Private Sub RefreshDisplay()
            Invalidate()
            If fullScreen IsNot Nothing Then fullScreen.Invalidate()
        End Sub

        Private ReadOnly Property FrameSize As Size
            Get
                Return If(shownFrame Is Nothing, videoSize, shownFrame.Size)
            End Get
        End Property

        ' Where the picture goes in an area: as large as fits, aspect kept, centred.
        Private Function PictureRect(ByVal area As Size) As Rectangle
            Dim scale As Double = Math.Min(area.Width / FrameSize.Width, area.Height / FrameSize.Height)
            Dim w As Integer = CInt(FrameSize.Width * scale), h As Integer = CInt(FrameSize.Height * scale)
            Return New Rectangle((area.Width - w) \ 2, (area.Height - h) \ 2, w, h)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            PaintPicture(e.Graphics, ClientSize)
        End Sub

        Private Sub PaintPicture(ByVal g As Graphics, ByVal area As Size)
            g.Clear(Color.Black)
            Dim r As Rectangle = PictureRect(area)
            If shownFrame IsNot Nothing AndAlso Not logoShown Then g.DrawImage(shownFrame, r)
            If overlayEnabled AndAlso r.Width > 0 Then
                Dim s As Double = r.Width / FrameSize.Width
                Using marker As New SolidBrush(Color.FromArgb(200, Color.Red))
                    g.FillEllipse(marker, CSng(r.X + overlayRect.X * s), CSng(r.Y + overlayRect.Y * s), CSng(overlayRect.Width * s), CSng(overlayRect.Height * s))
                End Using
            End If
        End Sub

        ' Video coordinates of a point of the area; videoWindow 0 over the picture, -1 elsewhere.
        Private Function ToVideo(ByVal p As Point, ByVal area As Size, ByRef x As Integer, ByRef y As Integer) As Integer
            Dim r As Rectangle = PictureRect(area)
            x = CInt((p.X - r.X) * FrameSize.Width / Math.Max(1, r.Width))
            y = CInt((p.Y - r.Y) * FrameSize.Height / Math.Max(1, r.Height))
            Return If(shownFrame IsNot Nothing AndAlso r.Contains(p), 0, -1)
        End Function

        ' Input of the control and of the full-screen window (sender).
        Private Sub Picture_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
            If sender Is Me Then Focus()
            Dim x, y As Integer
            Dim window As Integer = ToVideo(e.Location, CType(sender, Control).ClientSize, x, y)
            RaiseEvent OnMouseDown(Me, New IVideoGrabberNETEvents_OnMouseDownEvent(window, x, y))
        End Sub

        Private Sub Picture_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
            Dim x, y As Integer
            Dim window As Integer = ToVideo(e.Location, CType(sender, Control).ClientSize, x, y)
            RaiseEvent OnMouseMove(Me, New IVideoGrabberNETEvents_OnMouseMoveEvent(window, x, y))
        End Sub

        Private Sub Picture_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
            Dim button As Integer = 0
            If e.Button = MouseButtons.Left Then button = 1
            If e.Button = MouseButtons.Right Then button = 2
            If e.Button = MouseButtons.Middle Then button = 4
            RaiseEvent OnMouseUp(Me, New IVideoGrabberNETEvents_OnMouseUpEvent(button))
            KeepFullScreenFocus(sender)
        End Sub

        Private Sub Picture_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
            RaiseEvent OnDblClick(Me, EventArgs.Empty)
        End Sub

        Private Sub Picture_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            RaiseEvent OnKeyPress(Me, New IVideoGrabberNETEvents_OnKeyPressEvent(e.KeyCode))
            If sender IsNot Me AndAlso e.KeyCode = Keys.Escape Then Display_FullScreen = False
            KeepFullScreenFocus(sender)
        End Sub

        ' A dialog the program opens from these events takes the keyboard; once it is closed the
        ' full-screen window takes it back, so its keys (Esc, P, D...) keep working.
        Private Sub KeepFullScreenFocus(ByVal sender As Object)
            If fullScreen IsNot Nothing AndAlso sender Is fullScreen Then fullScreen.Focus()
        End Sub

        Private Sub Control_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
            RaiseEvent OnResize(Me, EventArgs.Empty)
        End Sub

        ''' <summary>True shows the picture in a borderless full-screen window; Esc leaves it.</summary>
        Public Property Display_FullScreen As Boolean
            Get
                Return fullScreen IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso fullScreen Is Nothing Then
                    fullScreen = New FullScreenForm(Screen.FromControl(Me).Bounds) With {.Cursor = Cursor}
                    AddHandler fullScreen.Paint, Sub(s, e) PaintPicture(e.Graphics, CType(s, Control).ClientSize)
                    AddHandler fullScreen.MouseDown, AddressOf Picture_MouseDown
                    AddHandler fullScreen.MouseMove, AddressOf Picture_MouseMove
                    AddHandler fullScreen.MouseUp, AddressOf Picture_MouseUp
                    AddHandler fullScreen.DoubleClick, AddressOf Picture_DoubleClick
                    AddHandler fullScreen.KeyDown, AddressOf Picture_KeyDown
                    AddHandler fullScreen.FormClosed, Sub(s, e) If fullScreen Is s Then fullScreen = Nothing
                    fullScreen.Show()
                    fullScreen.Activate()
                ElseIf Not value AndAlso fullScreen IsNot Nothing Then
                    Dim window As FullScreenForm = fullScreen
                    fullScreen = Nothing
                    window.Close()
                    Focus()
                End If
            End Set
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                [Stop]()
                Display_FullScreen = False
                frameTimer.Dispose()
                If background IsNot Nothing Then background.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
#End Region
    End Class
End Namespace
