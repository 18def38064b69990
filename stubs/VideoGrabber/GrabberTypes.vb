' Stand-in for the video capture ActiveX control (Axvidgrab_NET / vidgrab_NET): the event argument
' classes, the enums the program uses and the full-screen window of the control (AxVideoGrabberNET.vb).

Namespace Global.Axvidgrab_NET
    Public Class IVideoGrabberNETEvents_OnRecordingStartedEvent
        Public fileName As String
        Public Sub New(ByVal fileName As String)
            Me.fileName = fileName
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnRecordingCompletedEvent
        Public success As Boolean
        Public Sub New(ByVal success As Boolean)
            Me.success = success
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnMouseUpEvent
        Public button As Integer
        Public Sub New(ByVal button As Integer)
            Me.button = button
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnMouseMoveEvent
        Public videoWindow As Integer
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal videoWindow As Integer, ByVal x As Integer, ByVal y As Integer)
            Me.videoWindow = videoWindow
            Me.x = x
            Me.y = y
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnMouseDownEvent
        Public videoWindow As Integer
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal videoWindow As Integer, ByVal x As Integer, ByVal y As Integer)
            Me.videoWindow = videoWindow
            Me.x = x
            Me.y = y
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnLogEvent
        Public severity As String
        Public infoMsg As String
        Public Sub New(ByVal severity As String, ByVal infoMsg As String)
            Me.severity = severity
            Me.infoMsg = infoMsg
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnKeyPressEvent
        ''' <summary>Key code of the pressed key (System.Windows.Forms.Keys value).</summary>
        Public physicalKey As Integer
        Public Sub New(ByVal physicalKey As Integer)
            Me.physicalKey = physicalKey
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnFrameProgressEvent
        Public frameNumber As Integer
        ''' <summary>Pass to GetFrameInfo to read the frame's time.</summary>
        Public frameId As Integer
        Public Sub New(ByVal frameNumber As Integer, ByVal frameId As Integer)
            Me.frameNumber = frameNumber
            Me.frameId = frameId
        End Sub
    End Class

    Public Class IVideoGrabberNETEvents_OnFrameOverlayUsingDCEvent
        ''' <summary>Device context of the frame being shown (Win32 stand-in handle).</summary>
        Public dc As Integer
        Public Sub New(ByVal dc As Integer)
            Me.dc = dc
        End Sub
    End Class

    ' Declared for the program's handler; the simulated devices never come or go.
    Public Class IVideoGrabberNETEvents_OnDeviceArrivalOrRemovalEvent
    End Class

    ''' <summary>Borderless double-buffered window covering the screen (Display_FullScreen); the control paints it and handles its input.</summary>
    Friend Class FullScreenForm
        Inherits Form

        Public Sub New(ByVal area As Rectangle)
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.Manual
            Bounds = area
            BackColor = Color.Black
            ShowInTaskbar = False
            TopMost = True
            DoubleBuffered = True
        End Sub
    End Class
End Namespace

Namespace Global.vidgrab_NET
    Public Enum TxCursors
        NORMAL
        FLEUR
        tcCursor
        tcFreeHand
    End Enum

    ''' <summary>CurrentState values: 0 stopped, 1 preview, 2 recording (3 = player, which has no name here).</summary>
    Public Enum TxCurrentState
        vsCS_Stop = 0
        CameraState_EXCLUSIF = 1
        CameraState_NONEXCLUSIF = 2
    End Enum

    Public Enum TxVideoRotation
        vrNone = 0
        vr90DegLeft = 1
        vr180Deg = 2
        vr90DegRight = 3
    End Enum

    Public Enum TxFrameCaptureDest
        cfdPlayerFile
    End Enum

    Public Enum TxDialog
        dlgVideoDevice = 0
    End Enum
End Namespace
