' Stand-in for the video-conference ActiveX control (AxVidConfWrapLib.AxVidConfWrap3), an
' in-process simulation of the conference client: logon against the users file shared with the
' conference server stand-in, calls and conferences, data channel, data conference, call figures
' and a painted simulated picture. The control initialised in mode 1 (master) runs the call and
' reads the actions of the remote side from the remote-party file (VA_STUB_REMOTE); the controls
' initialised in mode 2 (slaves) each show one joined member.
Imports Microsoft.Win32
Imports VidConfWrapLib

Namespace Global.AxVidConfWrapLib
    Public Class AxVidConfWrap3
        Inherits Control
        Public Event LoggedOn(ByVal sender As Object, ByVal e As EventArgs)
        Public Event LoggedOff(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Proceeding(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_ProceedingEvent)
        Public Event OptimizePerformanceProgress(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_OptimizePerformanceProgressEvent)
        Public Event IncomingCall(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_IncomingCallEvent)
        Public Event Ready(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_ReadyEvent)
        Public Event Accepted(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_AcceptedEvent)
        Public Event LogonFailed(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_LogonFailedEvent)
        Public Event ConferenceClosed(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_ConferenceClosedEvent)
        Public Event DataChannelClosed(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_DataChannelClosedEvent)
        Public Event DataChannelRejected(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_DataChannelRejectedEvent)
        Public Event DataChannelCreated(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_DataChannelCreatedEvent)
        Public Event DataReceived(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_DataReceivedEvent)
        Public Event LogonSignatureRequest(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_LogonSignatureRequestEvent)
        Public Event MemberJoined(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_MemberJoinedEvent)
        Public Event MemberLeft(ByVal sender As Object, ByVal e As _IVidConfWrap3Events_MemberLeftEvent)

        Private Shared master As AxVidConfWrap3
        Private Shared ReadOnly slaves As New List(Of AxVidConfWrap3)
        Private mode As Integer
        Private WithEvents tick As New Timer With {.Interval = 200}
        Private lastTick As DateTime = DateTime.Now
        Private avActive As Boolean
        Private fullScreen As Form
        Private ReadOnly deviceIndex(3) As Integer
        Private maxRx As New Size(640, 480)
        ' logon
        Private localUser As Account
        Private pendingLogon As Account
        Private challengeSent As String
        Private certificateContext As Object
        ' call: callSeq changes whenever a call starts or ends, so deferred steps of an old call are dropped
        Private callSeq As Integer
        Private dialing As String = ""
        Private incoming As String = ""
        Private connected As Boolean
        Private conference As Boolean
        Private callStart As DateTime
        Private rxBytes, txBytes As Double
        Private ReadOnly members As New List(Of String)
        Private ReadOnly channels As New List(Of String)
        Private openChannel As String = ""
        Private dc As DataConference2
        Private remoteId As String = ""
        Private remoteName As String = ""
        ' remote-party file
        Private remotePos As Long
        Private busy As Boolean

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = Color.Black
        End Sub

        Public Property AutoAccept As Boolean
        Public Property AvoidGrabberReconfiguration As Boolean
        Public Property BandwidthReceive As Integer = 256
        Public Property BandwidthTransmit As Integer = 256
        Public Property Brightness As Integer = 50
        Public Property ConfigurationRegistrySubKey As String = ""
        Public Property DisplayLocalVideo As Boolean
        Public Property EnableRingingSound As Boolean
        Public Property HttpsProxyCredentialsAccount As String = ""
        Public Property HttpsProxyCredentialsDomain As String = ""
        Public Property HttpsProxyCredentialsPassword As String = ""
        Public Property HttpsProxyMode As vcwHttpsProxyModeEnum
        Public Property HttpsProxyUseDefaultCredentials As Boolean
        Public Property MaxDataShare As Integer
        Public Property MaxVideoCaptureSize As Integer
        Public Property MicLevel As Integer
        Public Property MuteIncomingAudio As Boolean
        Public Property MuteIncomingVideo As Boolean
        Public Property MuteOutgoingAudio As Boolean
        Public Property MuteOutgoingVideo As Boolean
        Public Property ReceiveRestrictions As Integer
        Public Property RemoteRecordingPermitted As Boolean
        Public Property RingingSoundType As Integer
        Public Property ShowAllDsVideoCaptureDevices As Boolean
        Public Property Smoothness As Integer = 50
        Public Property VideoDisplayMode As Integer
        Public Property Volume As Integer
        ' Settable, so that a test can stand for another installed version.
        Public Property Version As String = "3.10.0.0 stand-in"

        Public Function Initialize(ByVal mode As Integer, ByVal name As String) As Integer
            Me.mode = mode
            If mode = 1 Then
                master = Me
                remotePos = If(File.Exists(RemoteFile()), New FileInfo(RemoteFile()).Length, 0)
            ElseIf Not slaves.Contains(Me) Then
                slaves.Add(Me)
            End If
            tick.Start()
            RaiseEvent Ready(Me, New _IVidConfWrap3Events_ReadyEvent(0))
            Return 0
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                tick.Dispose()
                slaves.Remove(Me)
                If master Is Me Then master = Nothing
                DisplayVideoAsFullScreen = False
            End If
            MyBase.Dispose(disposing)
        End Sub

        Public Function ActivateAV() As Integer
            avActive = True
            Invalidate()
            Return 0
        End Function

        Public Function DeactivateAV() As Integer
            avActive = False
            Invalidate()
            Return 0
        End Function

        Public Sub SetEchoHandlingMode(ByVal mode As Integer)
        End Sub

#Region "Devices"
        Public ReadOnly Property VideoCaptureDeviceCount As Integer
            Get
                Return Devices(3).Length
            End Get
        End Property

        Public ReadOnly Property AudioRecordingDeviceCount As Integer
            Get
                Return Devices(1).Length
            End Get
        End Property

        Public ReadOnly Property AudioPlaybackDeviceCount As Integer
            Get
                Return Devices(2).Length
            End Get
        End Property

        ' kind 1 audio recording, 2 audio playback, 3 video capture
        Public Function GetDeviceName(ByVal kind As Integer, ByVal index As Integer) As String
            Dim names = Devices(kind)
            Return If(index >= 0 AndAlso index < names.Length, names(index), "")
        End Function

        Public Sub GetDeviceIndex(ByVal kind As Integer, ByRef index As Integer)
            index = If(Devices(kind).Length > 0, deviceIndex(kind), -1)
        End Sub

        Public Sub SetDeviceIndex(ByVal kind As Integer, ByVal index As Integer)
            deviceIndex(kind) = index
            Invalidate()
        End Sub
#End Region

#Region "Optimization"
        ' The key the host program creates for the control's settings:
        ' HKCU\Software\<vendor>\<product>\externalconfig\<ConfigurationRegistrySubKey>\Configuration
        Private Function ConfigKey() As RegistryKey
            If ConfigurationRegistrySubKey = "" Then Return Nothing
            Using software = Registry.CurrentUser.OpenSubKey("Software")
                For Each vendor In If(software Is Nothing, New String() {}, software.GetSubKeyNames())
                    Using v = software.OpenSubKey(vendor)
                        For Each product In v.GetSubKeyNames()
                            Dim k = v.OpenSubKey(product & "\externalconfig\" & ConfigurationRegistrySubKey & "\Configuration", True)
                            If k IsNot Nothing Then Return k
                        Next
                    End Using
                Next
            End Using
            Return Nothing
        End Function

        Public ReadOnly Property PerformanceOptimization As Integer
            Get
                Using k = ConfigKey()
                    Return If(k Is Nothing, 0, CInt(k.GetValue("PerformanceOptimization", 0)))
                End Using
            End Get
        End Property

        ' Four tests of four steps, one step every 150 ms; each step renders frames and the measured
        ' frame rate (at least 1) is stored as the result.
        Public Function OptimizePerformance(ByVal mode As Integer) As vcwReturnCodeEnum
            Dim test = 0, stp = 0, frames = 0
            Dim watch As New System.Diagnostics.Stopwatch
            Dim t As New Timer With {.Interval = 150}
            AddHandler t.Tick, Sub()
                                   watch.Start()
                                   Using b As New Bitmap(352, 288), g = Graphics.FromImage(b)
                                       For i = 1 To 3
                                           Render(g, b.Width, b.Height)
                                           frames += 1
                                       Next
                                   End Using
                                   watch.Stop()
                                   stp += 1
                                   If stp > 4 Then test += 1 : stp = 1
                                   If test < 4 Then
                                       RaiseEvent OptimizePerformanceProgress(Me, New _IVidConfWrap3Events_OptimizePerformanceProgressEvent(test, stp, False))
                                       Return
                                   End If
                                   t.Stop()
                                   t.Dispose()
                                   Using k = ConfigKey()
                                       If k IsNot Nothing Then k.SetValue("PerformanceOptimization", Math.Max(1, CInt(frames * 1000 / Math.Max(1, watch.ElapsedMilliseconds))))
                                   End Using
                                   RaiseEvent OptimizePerformanceProgress(Me, New _IVidConfWrap3Events_OptimizePerformanceProgressEvent(3, 4, True))
                               End Sub
            t.Start()
            Return vcwReturnCodeEnum.vcErrNone
        End Function
#End Region

#Region "Logon"
        Public ReadOnly Property LocalDisplayName As String
            Get
                Return If(localUser Is Nothing, "", localUser.DisplayName)
            End Get
        End Property

        Public ReadOnly Property CurrentUserId As String
            Get
                Return If(localUser Is Nothing, "", localUser.Id)
            End Get
        End Property

        ' Error 8 without a server, 11 for an unknown user, 12 for a wrong password.
        Public Function Logon(ByVal userId As String, ByVal server As String, ByVal password As String, ByVal savePassword As Boolean, ByVal domain As String) As Integer
            Dim a = FindAccount(userId)
            StartLogon(a, If(server = "", 8, If(a Is Nothing, 11, If(a.Password <> password, 12, 0))))
            Return 0
        End Function

        Public Function LogonByCertificate(ByVal server As String, ByVal context As Object) As Boolean
            If server = "" Then
                StartLogon(Nothing, 8)
                Return False
            End If
            certificateContext = context
            challengeSent = Guid.NewGuid().ToString("N")
            Dim challenge = challengeSent
            Later(300, Sub() RaiseEvent LogonSignatureRequest(Me, New _IVidConfWrap3Events_LogonSignatureRequestEvent(challenge)))
            Return True
        End Function

        ' The signature must be the card's (smart card stand-in): SHA-256 hex of "<context>:<challenge>".
        Public Function LogonChallengeResponse(ByVal challenge As String, ByVal signature As String) As Boolean
            Dim expected = ""
            Using sha = System.Security.Cryptography.SHA256.Create()
                expected = BitConverter.ToString(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(CStr(certificateContext) & ":" & challenge))).Replace("-", "")
            End Using
            Dim valid = challengeSent IsNot Nothing AndAlso challenge = challengeSent AndAlso String.Equals(signature, expected, StringComparison.OrdinalIgnoreCase)
            challengeSent = Nothing
            Dim a = If(valid, CertificateOwner(), Nothing)
            StartLogon(a, If(Not valid, 12, If(a Is Nothing, 11, 0)))
            Return valid
        End Function

        ' The account the certificate names by its friendly name (user id, e-mail or display name):
        ' context n is the n-th certificate of the card (VA_STUB_CARD_CERTS, as the smart card
        ' stand-in lists them); any other context is taken as the name itself.
        Private Function CertificateOwner() As Account
            Dim names As New List(Of String)
            For Each friendly In Setting("VA_STUB_CARD_CERTS", "").Split(";"c)
                If friendly.Trim() <> "" Then names.Add(friendly.Trim())
            Next
            Dim n As Integer
            Dim key = CStr(certificateContext)
            If Integer.TryParse(key, n) AndAlso n >= 1 AndAlso n <= names.Count Then key = names(n - 1)
            Return FindAccount(key)
        End Function

        Private Sub StartLogon(ByVal a As Account, ByVal errorCode As Integer)
            pendingLogon = If(errorCode = 0, a, Nothing)
            Later(300, Sub()
                           If errorCode <> 0 Then
                               RaiseEvent LogonFailed(Me, New _IVidConfWrap3Events_LogonFailedEvent(errorCode))
                           ElseIf pendingLogon Is a Then
                               pendingLogon = Nothing
                               localUser = a
                               RaiseEvent LoggedOn(Me, EventArgs.Empty)
                           End If
                       End Sub)
        End Sub

        Public Sub Logoff()
            pendingLogon = Nothing
            If localUser Is Nothing Then Return
            EndCall(False)
            localUser = Nothing
            RaiseEvent LoggedOff(Me, EventArgs.Empty)
        End Sub
#End Region

#Region "Calls"
        Friend ReadOnly Property IsConnected As Boolean
            Get
                Return connected
            End Get
        End Property

        Friend Function RemoteMember() As member
            Return New member(remoteId, remoteName)
        End Function

        Public ReadOnly Property IsAvailable As Boolean
            Get
                Return connected AndAlso dc IsNot Nothing AndAlso dc.IsReady
            End Get
        End Property

        Public ReadOnly Property RemoteUserId As String
            Get
                Return remoteId
            End Get
        End Property

        Public ReadOnly Property RemoteDisplayName As String
            Get
                Return remoteName
            End Get
        End Property

        Public ReadOnly Property ConferenceMemberCount As Integer
            Get
                Return If(connected, members.Count + 1, 0)
            End Get
        End Property

        Public Sub GetDisplayNameForMember(ByVal userId As String, ByRef displayName As String)
            displayName = DisplayNameOf(userId)
        End Sub

        ' The callee answers after 1.5 s when the users file has them online, else the call fails.
        Public Function [Call](ByVal userId As String, ByVal callType As Integer, ByVal subject As String, ByVal password As String) As Integer
            If localUser Is Nothing OrElse connected Then Return 1
            Trace("call " & userId)
            callSeq += 1
            Dim seq = callSeq
            dialing = userId
            RaiseEvent Proceeding(Me, New _IVidConfWrap3Events_ProceedingEvent())
            Later(1500, Sub()
                            If seq <> callSeq Then Return
                            Dim a = FindAccount(userId)
                            If a IsNot Nothing AndAlso a.Online AndAlso a.Id <> localUser.Id Then Connect(userId, "", True) Else EndCall(True)
                        End Sub)
            Return 0
        End Function

        ' The call ends (ConferenceClosed) once the program is back in its message loop.
        Public Function HangUp(ByVal reason As String) As Integer
            If Not (connected OrElse dialing <> "" OrElse incoming <> "") Then Return 0
            Trace("hangup")
            callSeq += 1
            Later(1, Sub() EndCall(True))
            Return 0
        End Function

        ' Refuses the incoming call that is ringing; a call in progress goes on.
        Public Function Reject(ByVal reason As String) As Integer
            Trace("reject " & reason)
            incoming = ""
            Return 0
        End Function

        Private Sub Connect(ByVal userId As String, ByVal subject As String, ByVal weCalled As Boolean)
            callSeq += 1
            Dim seq = callSeq
            dialing = ""
            incoming = ""
            connected = True
            conference = subject <> ""
            callStart = DateTime.Now
            rxBytes = 0
            txBytes = 0
            remoteId = userId
            remoteName = DisplayNameOf(userId)
            Invalidate()
            RaiseEvent Accepted(Me, New _IVidConfWrap3Events_AcceptedEvent())
            ' The caller opens the data channel: for an incoming call the remote side does.
            If Not weCalled AndAlso channels.Count > 0 Then Later(400, Sub() OpenDataChannel(channels(0), seq))
            If Not conference Then Join(userId)
        End Sub

        ' A joined member is shown by the next free slave.
        Private Sub Join(ByVal userId As String)
            If Not connected OrElse members.Contains(userId) OrElse String.Equals(userId, CurrentUserId, StringComparison.OrdinalIgnoreCase) Then Return
            members.Add(userId)
            Dim view = slaves.Find(Function(s) s.remoteId = "")
            If view IsNot Nothing Then view.ShowParty(userId)
            RaiseEvent MemberJoined(Me, New _IVidConfWrap3Events_MemberJoinedEvent(userId))
            If view IsNot Nothing Then view.RaiseMemberJoined(userId)
        End Sub

        Private Sub Leave(ByVal userId As String)
            If Not members.Remove(userId) Then Return
            Dim view = slaves.Find(Function(s) s.remoteId = userId)
            If view IsNot Nothing Then view.ShowParty("")
            RaiseEvent MemberLeft(Me, New _IVidConfWrap3Events_MemberLeftEvent(userId))
            If Not conference AndAlso members.Count = 0 Then EndCall(True)
        End Sub

        Private Sub ShowParty(ByVal userId As String)
            remoteId = userId
            remoteName = If(userId = "", "", DisplayNameOf(userId))
            If userId = "" Then DisplayVideoAsFullScreen = False
            Invalidate()
        End Sub

        Private Sub RaiseMemberJoined(ByVal userId As String)
            RaiseEvent MemberJoined(Me, New _IVidConfWrap3Events_MemberJoinedEvent(userId))
        End Sub

        Private Sub EndCall(ByVal raiseEvents As Boolean)
            Dim wasBusy = connected OrElse dialing <> "" OrElse incoming <> ""
            callSeq += 1
            If dc IsNot Nothing Then dc.Close(raiseEvents)
            dc = Nothing
            Dim channel = openChannel
            openChannel = ""
            connected = False
            conference = False
            dialing = ""
            incoming = ""
            members.Clear()
            For Each s In slaves
                s.ShowParty("")
            Next
            ShowParty("")
            If raiseEvents AndAlso channel <> "" Then RaiseEvent DataChannelClosed(Me, New _IVidConfWrap3Events_DataChannelClosedEvent(channel))
            If raiseEvents AndAlso wasBusy Then RaiseEvent ConferenceClosed(Me, New _IVidConfWrap3Events_ConferenceClosedEvent())
        End Sub
#End Region

#Region "Data channel and data conference"
        Public Function RegisterDataChannelID(ByVal channelID As String, ByVal mode As Integer) As Integer
            If Not channels.Contains(channelID) Then channels.Add(channelID)
            Return 0
        End Function

        Public Function CreateDataChannel(ByVal channelID As String, ByVal mode As Integer) As Integer
            If Not connected Then Return 1
            Dim seq = callSeq
            Later(200, Sub() OpenDataChannel(channelID, seq))
            Return 0
        End Function

        Private Sub OpenDataChannel(ByVal channelID As String, ByVal seq As Integer)
            If seq <> callSeq OrElse openChannel = channelID Then Return
            If channels.Contains(channelID) Then
                openChannel = channelID
                RaiseEvent DataChannelCreated(Me, New _IVidConfWrap3Events_DataChannelCreatedEvent(channelID))
            Else
                RaiseEvent DataChannelRejected(Me, New _IVidConfWrap3Events_DataChannelRejectedEvent(channelID))
            End If
        End Sub

        Public Function SendData(ByVal channelID As String, ByVal data As String) As Integer
            If Not connected OrElse channelID <> openChannel Then Return 1
            Trace("data " & data)
            Return 0
        End Function

        ' The data conference of the call; it is ready (its Ready event) 300 ms later.
        Public Function GetDcInterface2(ByRef dataConference As DataConference2) As Integer
            If Not connected Then
                dataConference = Nothing
                Return 1
            End If
            If dc Is Nothing Then
                Dim created As New DataConference2(Me)
                dc = created
                Later(300, Sub() If dc Is created Then created.MakeReady())
            End If
            dataConference = dc
            Return 0
        End Function
#End Region

#Region "Remote party"
        Private Shared Function RemoteFile() As String
            Return Setting("VA_STUB_REMOTE", Path.Combine(Path.GetTempPath(), "va-remote.txt"))
        End Function

        ' Reads the complete lines added to the remote-party file since the last look.
        Private Sub PollRemoteFile()
            If busy Then Return
            Dim fileName = RemoteFile()
            If Not File.Exists(fileName) Then
                remotePos = 0
                Return
            End If
            Dim data() As Byte
            Using s As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                If s.Length < remotePos Then remotePos = 0
                If s.Length = remotePos Then Return
                s.Position = remotePos
                data = New Byte(CInt(s.Length - remotePos) - 1) {}
                ReDim Preserve data(s.Read(data, 0, data.Length) - 1)
            End Using
            Dim last = Array.LastIndexOf(data, CByte(10))
            If last < 0 Then Return
            remotePos += last + 1
            busy = True
            Try
                For Each line In System.Text.Encoding.UTF8.GetString(data, 0, last + 1).Split(ControlChars.Lf)
                    If line.Trim() <> "" Then RemoteAction(line.Trim())
                Next
            Finally
                busy = False
            End Try
        End Sub

        ' call <userId> [subject], join <userId>, leave <userId>, data <text>, file <path>,
        ' control <userId>, hangup
        Private Sub RemoteAction(ByVal line As String)
            Dim verb = line.Split(" "c)(0)
            Dim arg = line.Substring(verb.Length).Trim()
            Dim userId = arg.Split(" "c)(0)
            Select Case verb.ToLowerInvariant()
                Case "call"
                    If localUser Is Nothing Then Return
                    Dim subject = arg.Substring(userId.Length).Trim().Replace("\n", vbLf)
                    incoming = userId
                    RaiseEvent IncomingCall(Me, New _IVidConfWrap3Events_IncomingCallEvent(subject))
                    If incoming = userId AndAlso AutoAccept AndAlso Not connected Then Connect(userId, subject, False)
                Case "join"
                    Join(userId)
                Case "leave"
                    Leave(userId)
                Case "data"
                    If connected AndAlso openChannel <> "" Then RaiseEvent DataReceived(Me, New _IVidConfWrap3Events_DataReceivedEvent(arg))
                Case "file"
                    If dc IsNot Nothing AndAlso dc.ft IsNot Nothing Then dc.ft.Receive(arg)
                Case "control"
                    If dc IsNot Nothing AndAlso dc.appShare IsNot Nothing Then dc.appShare.RequestControl(New member(userId, DisplayNameOf(userId)))
                Case "hangup"
                    If connected OrElse dialing <> "" OrElse incoming <> "" Then EndCall(True)
            End Select
        End Sub

        Private Sub tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tick.Tick
            Dim now = DateTime.Now
            If connected Then
                rxBytes += ReceiveBitRate / 8 * (now - lastTick).TotalSeconds
                txBytes += TransmitBitRate / 8 * (now - lastTick).TotalSeconds
            End If
            lastTick = now
            If mode = 1 Then PollRemoteFile()
            If Visible Then Invalidate()
            If fullScreen IsNot Nothing Then fullScreen.Invalidate()
        End Sub
#End Region

#Region "Call figures"
        ' The master's call, for the master and for the slaves.
        Private ReadOnly Property CallOwner As AxVidConfWrap3
            Get
                Return If(mode = 2 AndAlso master IsNot Nothing, master, Me)
            End Get
        End Property

        Private Function CallSeconds() As Double
            Return If(CallOwner.connected, (DateTime.Now - CallOwner.callStart).TotalSeconds, 0)
        End Function

        ' Share of the set bandwidth in use: it rises over the first seconds, then varies a little.
        Private Shared Function Usage(ByVal seconds As Double) As Double
            If seconds <= 0 Then Return 0
            Return Math.Min(1, 0.4 + seconds / 10) * (0.9 + 0.06 * Math.Sin(seconds / 2))
        End Function

        ' bit/s
        Public ReadOnly Property ReceiveBitRate As Integer
            Get
                Return CInt(CallOwner.BandwidthReceive * 1024 * Usage(CallSeconds()))
            End Get
        End Property

        ' bit/s; audio only while the outgoing video is muted
        Public ReadOnly Property TransmitBitRate As Integer
            Get
                Return CInt(If(CallOwner.MuteOutgoingVideo, 24, CallOwner.BandwidthTransmit) * 1024 * Usage(CallSeconds()))
            End Get
        End Property

        ' ms
        Public ReadOnly Property RoundtripTime As Integer
            Get
                If Not CallOwner.connected Then Return 0
                Return CInt(30 + 4000 / Math.Max(27, CallOwner.BandwidthReceive) + 6 * Math.Sin(CallSeconds() / 3))
            End Get
        End Property

        ' 1200-byte packets; 0.4 % of the received and 0.3 % of the sent ones are lost
        Public ReadOnly Property PacketsReceived As Integer
            Get
                Return CInt(CallOwner.rxBytes / 1200)
            End Get
        End Property

        Public ReadOnly Property PacketsLost As Integer
            Get
                Return PacketsReceived \ 250
            End Get
        End Property

        Public ReadOnly Property PacketsReceivedByPeer As Integer
            Get
                Return CInt(CallOwner.txBytes / 1200)
            End Get
        End Property

        Public ReadOnly Property PacketsLostByPeer As Integer
            Get
                Return PacketsReceivedByPeer \ 333
            End Get
        End Property

        ' Full size from 300 kbit/s up, else CIF at most.
        Private Function FrameSize(ByVal receive As Boolean) As Size
            Dim full = If(receive, maxRx, New Size(640, 480))
            Dim kbps = If(receive, CallOwner.BandwidthReceive, CallOwner.BandwidthTransmit)
            Return If(kbps >= 300 OrElse full.Width <= 352, full, New Size(352, 288))
        End Function

        Public ReadOnly Property CurrentVideoFrameSizeRx As String
            Get
                Return If(CallOwner.connected, FrameSize(True).Width & "x" & FrameSize(True).Height, "")
            End Get
        End Property

        Public ReadOnly Property CurrentVideoFrameSizeTx As String
            Get
                Return If(CallOwner.connected, FrameSize(False).Width & "x" & FrameSize(False).Height, "")
            End Get
        End Property

        ' frames/s: 25 at full bandwidth use from 400 kbit/s
        Public ReadOnly Property CurrentVideoFrameRateRx As Integer
            Get
                Return CInt(Math.Min(25, CallOwner.BandwidthReceive / 16) * Usage(CallSeconds()))
            End Get
        End Property

        Public ReadOnly Property CurrentVideoFrameRateTx As Integer
            Get
                Return CInt(Math.Min(25, CallOwner.BandwidthTransmit / 16) * Usage(CallSeconds()))
            End Get
        End Property

        ' kbit/s
        Public ReadOnly Property CurrentEstimatedBandwidthRx As Integer
            Get
                Return If(CallOwner.connected, CInt(CallOwner.BandwidthReceive * (1 + 0.05 * Math.Sin(CallSeconds() / 5))), 0)
            End Get
        End Property

        Public ReadOnly Property CurrentEstimatedBandwidthTx As Integer
            Get
                Return If(CallOwner.connected, CInt(CallOwner.BandwidthTransmit * (1 + 0.05 * Math.Cos(CallSeconds() / 5))), 0)
            End Get
        End Property

        Public Function SetMaxRxFrameSize(ByVal width As Integer, ByVal height As Integer) As Integer
            maxRx = New Size(width, height)
            Return 0
        End Function

        Public Sub GetMaxRxFrameSize(ByRef width As Integer, ByRef height As Integer)
            width = maxRx.Width
            height = maxRx.Height
        End Sub
#End Region

#Region "Picture"
        ' The received picture as a bitmap file, at the received frame size.
        Public Function Snapshot(ByVal fileName As String, ByVal permuted As Boolean) As Integer
            If Not CallOwner.connected Then Return 1
            Try
                Dim size = FrameSize(True)
                Using b As New Bitmap(size.Width, size.Height)
                    Using g = Graphics.FromImage(b)
                        Render(g, size.Width, size.Height)
                    End Using
                    ' Through a file stream, so that a Windows path reaches the right file.
                    Using fs As New FileStream(fileName, FileMode.Create)
                        b.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp)
                    End Using
                End Using
                Return 0
            Catch
                Return 1
            End Try
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Render(e.Graphics, ClientSize.Width, ClientSize.Height)
        End Sub

        ' The local camera picture (AV active and DisplayLocalVideo), else the remote party's
        ' moving test picture with their name, else an empty screen; Brightness (50 neutral)
        ' lightens or darkens it.
        Private Sub Render(ByVal g As Graphics, ByVal w As Integer, ByVal h As Integer)
            If w < 1 OrElse h < 1 Then Return
            Dim t = DateTime.Now.TimeOfDay.TotalSeconds
            Using f As New Font("Arial", Math.Max(8, h \ 20), GraphicsUnit.Pixel)
                If mode = 1 AndAlso avActive AndAlso DisplayLocalVideo Then
                    Using br As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, w, h), Color.SteelBlue, Color.DimGray, 90.0F)
                        g.FillRectangle(br, 0, 0, w, h)
                    End Using
                    g.FillRectangle(Brushes.DarkSlateGray, 0, h * 3 \ 4, w, h \ 4)
                    g.FillEllipse(Brushes.Orange, CInt((w - w \ 4) * (0.5 + 0.5 * Math.Sin(t))), h \ 2, w \ 4, h \ 4)
                    g.DrawString(GetDeviceName(3, deviceIndex(3)) & "  " & DateTime.Now.ToString("HH:mm:ss"), f, Brushes.White, 4, 4)
                ElseIf remoteName <> "" Then
                    Dim bars = {Color.White, Color.Yellow, Color.Cyan, Color.Lime, Color.Magenta, Color.Red, Color.Blue}
                    For i = 0 To bars.Length - 1
                        Using br As New SolidBrush(bars(i))
                            g.FillRectangle(br, i * w \ bars.Length, 0, w \ bars.Length + 1, h)
                        End Using
                    Next
                    g.FillRectangle(Brushes.Black, CInt((w - 8) * (0.5 + 0.5 * Math.Sin(t * 1.5))), 0, 8, h)
                    g.FillRectangle(Brushes.Black, 0, h - f.Height - 6, w, f.Height + 6)
                    g.DrawString(remoteName, f, Brushes.White, 4, h - f.Height - 3)
                Else
                    g.Clear(Color.Black)
                    g.DrawString("No video", f, Brushes.Gray, 4, 4)
                End If
            End Using
            If Brightness <> 50 Then
                Using br As New SolidBrush(Color.FromArgb(Math.Min(200, Math.Abs(Brightness - 50) * 4), If(Brightness > 50, Color.White, Color.Black)))
                    g.FillRectangle(br, 0, 0, w, h)
                End Using
            End If
        End Sub

        ' The picture over the whole screen; Escape or a double click ends it.
        Public Property DisplayVideoAsFullScreen As Boolean
            Get
                Return fullScreen IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso fullScreen Is Nothing Then
                    Dim form As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds, .TopMost = True, .KeyPreview = True}
                    AddHandler form.Paint, Sub(s, e) Render(e.Graphics, form.ClientSize.Width, form.ClientSize.Height)
                    AddHandler form.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then DisplayVideoAsFullScreen = False
                    AddHandler form.DoubleClick, Sub() DisplayVideoAsFullScreen = False
                    fullScreen = form
                    form.Show()
                ElseIf Not value AndAlso fullScreen IsNot Nothing Then
                    fullScreen.Dispose()
                    fullScreen = Nothing
                End If
            End Set
        End Property

        ' Withdrawing the permission brings a full-screen picture back into the control.
        Private detachAllowed As Boolean = True
        Public Property DetachVideoWindowAllowed As Boolean
            Get
                Return detachAllowed
            End Get
            Set(ByVal value As Boolean)
                detachAllowed = value
                If Not value Then DisplayVideoAsFullScreen = False
            End Set
        End Property
#End Region
    End Class
End Namespace
