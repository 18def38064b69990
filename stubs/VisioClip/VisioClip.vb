' Stand-in for the VisioClip camera driver's shared interface (SHAREDINTERFACELib), which frmMain
' creates as New VisioClipClass. The camera counts as plugged unless VA_STUB_VISIOCLIP is "0"; its
' settings (focus, autofocus, light, microphone gain) are kept as set, and with autofocus on the lens
' moves by itself towards the position where the simulated scene is sharp.
Namespace Global.SHAREDINTERFACELib
    Public Interface VisioClip
        ReadOnly Property SILState As Integer
        ReadOnly Property Version As Integer
        Property FocusPosition As Integer
        Property AutoFocusEnabled As Boolean
        Property LightIntensity As Integer
        Property MicrophoneGain As Integer
    End Interface

    Public Class VisioClipClass
        Implements VisioClip

        Private Const ApiVersion As Integer = &H10002      ' 1.2, high 16 bits major, low 16 bits minor
        Private Const DriverVersion As Integer = &H20005   ' 2.5
        Private Const NotPlugged As Integer = -2
        Private light As Integer

        ' The packed API version of a plugged camera, else -2.
        Public ReadOnly Property SILState As Integer Implements VisioClip.SILState
            Get
                If Environment.GetEnvironmentVariable("VA_STUB_VISIOCLIP") = "0" Then Return NotPlugged
                Return ApiVersion
            End Get
        End Property

        Public ReadOnly Property Version As Integer Implements VisioClip.Version
            Get
                Return DriverVersion
            End Get
        End Property

        Private Const SharpFocus As Integer = 12000        ' lens position where the simulated scene is sharp
        Private focus As Integer

        ' With autofocus on, each reading finds the lens a step (at most 3000) nearer the sharp position.
        Public Property FocusPosition As Integer Implements VisioClip.FocusPosition
            Get
                If AutoFocusEnabled Then focus += Math.Sign(SharpFocus - focus) * Math.Min(3000, Math.Abs(SharpFocus - focus))
                Return focus
            End Get
            Set(ByVal value As Integer)
                focus = Math.Max(0, Math.Min(65535, value))
            End Set
        End Property

        ' Callers write Booleans as well as the COM values 0 and -1.
        Public Property AutoFocusEnabled As Boolean Implements VisioClip.AutoFocusEnabled

        Public Property LightIntensity As Integer Implements VisioClip.LightIntensity
            Get
                Return light
            End Get
            Set(ByVal value As Integer)
                light = Math.Max(0, Math.Min(65535, value))
            End Set
        End Property

        Public Property MicrophoneGain As Integer Implements VisioClip.MicrophoneGain
    End Class
End Namespace
