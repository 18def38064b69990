' Stand-in for the video-conference ActiveX control (AxVidConfWrapLib): the argument classes of
' its events, with the fields the program reads.
Namespace Global.AxVidConfWrapLib
    Public Class _IVidConfWrap3Events_ReadyEvent
        Public result As Integer
        Public Sub New(ByVal result As Integer)
            Me.result = result
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_ProceedingEvent : End Class
    Public Class _IVidConfWrap3Events_AcceptedEvent : End Class
    Public Class _IVidConfWrap3Events_ConferenceClosedEvent : End Class

    Public Class _IVidConfWrap3Events_OptimizePerformanceProgressEvent
        Public currentTest As Integer
        Public currentStep As Integer
        Public done As Boolean
        Public Sub New(ByVal currentTest As Integer, ByVal currentStep As Integer, ByVal done As Boolean)
            Me.currentTest = currentTest
            Me.currentStep = currentStep
            Me.done = done
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_LogonFailedEvent
        Public errorCode As Integer
        Public Sub New(ByVal errorCode As Integer)
            Me.errorCode = errorCode
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_LogonSignatureRequestEvent
        Public challenge As String
        Public Sub New(ByVal challenge As String)
            Me.challenge = challenge
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_IncomingCallEvent
        Public subject As String
        Public Sub New(ByVal subject As String)
            Me.subject = subject
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_MemberJoinedEvent
        Public userId As String
        Public Sub New(ByVal userId As String)
            Me.userId = userId
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_MemberLeftEvent
        Public userId As String
        Public Sub New(ByVal userId As String)
            Me.userId = userId
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_DataReceivedEvent
        Public data As String
        Public Sub New(ByVal data As String)
            Me.data = data
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_DataChannelCreatedEvent
        Public channelID As String
        Public Sub New(ByVal channelID As String)
            Me.channelID = channelID
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_DataChannelRejectedEvent
        Public channelID As String
        Public Sub New(ByVal channelID As String)
            Me.channelID = channelID
        End Sub
    End Class

    Public Class _IVidConfWrap3Events_DataChannelClosedEvent
        Public channelID As String
        Public Sub New(ByVal channelID As String)
            Me.channelID = channelID
        End Sub
    End Class
End Namespace
