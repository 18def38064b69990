' Stand-in for the video-conference ActiveX control (VidConfWrapLib): the data conference of a
' running call and what it hands out - file transfer, application (desktop) sharing and the
' window that shows the peer's shared desktop - with the enums the program names.
Imports AxVidConfWrapLib

Namespace Global.VidConfWrapLib
    ''' <summary>
    ''' Simulates the data conference of a call. DataConference2 creates its FileTransfer,
    ''' PresentAndShareGUI and ApplicationSharing lazily, keeps one of each, and hands each back
    ''' through a ByRef argument with vcErrNone. Each file transfer runs on its own Timer keyed by
    ''' an "FT" id: the first 100 ms tick raises FileTransferStarted, later ticks raise
    ''' FileTransferProgress in steps sized from the owner's bandwidth, and the last tick raises
    ''' FileTransferCompleted, or FileTransferAborted if copying an incoming file into place fails.
    ''' The ApplicationSharing activation queued through Later(200, ...) runs only if Close has not
    ''' dropped that object first. Close marks the conference down, disposes running transfer
    ''' timers, hides the viewer window and forgets the sharing object, so the next request builds a
    ''' new one.
    ''' </summary>
    Public Enum vcwReturnCodeEnum
        vcErrNone = 0
        vcErrFailed = 1
    End Enum

    Public Enum vcwHttpsProxyModeEnum
        vcwHttpsProxyMode_IP = 1
    End Enum

    Public Enum tagESharableObjectType
        eDesktop
    End Enum

    Public Enum tagEControlState
        ecsNone
    End Enum

    Public Enum tagEASState
        asInactive
        asActive
    End Enum

    Public Enum tagEToolbar
        etbMain
    End Enum

    Public Enum tagEToolbarVisibility
        etcHidden
        etcVisible
    End Enum

    ' Named by the program's Imports only.
    Public Class CVidConfWrap
    End Class

    Public Class member
        Public ReadOnly Property UserId As String
        Public ReadOnly Property DisplayName As String
        Friend Sub New(ByVal userId As String, ByVal displayName As String)
            Me.UserId = userId
            Me.DisplayName = displayName
        End Sub
    End Class

    Public Class DataConference2
        Public Event Ready()
        Private ReadOnly owner As AxVidConfWrap3
        Private isUp As Boolean
        Friend ft As FileTransfer
        Friend appShare As ApplicationSharing
        Private gui As PresentAndShareGUI

        Friend Sub New(ByVal owner As AxVidConfWrap3)
            Me.owner = owner
        End Sub

        Friend Sub MakeReady()
            isUp = True
            RaiseEvent Ready()
        End Sub

        Public ReadOnly Property IsReady As Boolean
            Get
                Return isUp
            End Get
        End Property

        Public ReadOnly Property Availability As Boolean
            Get
                Return isUp AndAlso owner.IsConnected
            End Get
        End Property

        Public Function IsFileTransferAvailable() As Boolean
            Return Availability
        End Function

        Public Function GetFileTransferInterface(ByRef transfer As FileTransfer) As vcwReturnCodeEnum
            If ft Is Nothing Then ft = New FileTransfer(owner)
            transfer = ft
            Return vcwReturnCodeEnum.vcErrNone
        End Function

        Public Function GetPresentAndShareGUI(ByRef presentAndShare As PresentAndShareGUI) As vcwReturnCodeEnum
            If gui Is Nothing Then gui = New PresentAndShareGUI(owner)
            presentAndShare = gui
            Return vcwReturnCodeEnum.vcErrNone
        End Function

        ' Sharing becomes active (ASStateChanged) shortly after the interface is handed out.
        Public Function GetApplicationSharingInterface(ByRef sharing As ApplicationSharing) As vcwReturnCodeEnum
            If appShare Is Nothing Then
                Dim created As New ApplicationSharing
                appShare = created
                Later(200, Sub() If appShare Is created Then created.Activate())
            End If
            sharing = appShare
            Return vcwReturnCodeEnum.vcErrNone
        End Function

        ' The call ended: running transfers are aborted and the shared desktop window goes away.
        Friend Sub Close(ByVal raiseEvents As Boolean)
            isUp = False
            If ft IsNot Nothing Then ft.AbortAll(raiseEvents)
            If gui IsNot Nothing Then gui.HideWindow()
            appShare = Nothing
        End Sub
    End Class

    Public Class FileTransfer
        Public Event FileTransferStarted(ByVal fileTransferID As String, ByVal fullFilePath As String, ByVal fileSize As UInteger, ByVal isIncomingTransfer As Boolean, ByVal peer As member)
        Public Event FileTransferProgress(ByVal fileTransferID As String, ByVal transferredBytes As UInteger)
        Public Event FileTransferCompleted(ByVal fileTransferID As String)
        Public Event FileTransferAborted(ByVal fileTransferID As String)

        Public Property FileTransferReceiveDirectory As String = ""
        Private ReadOnly owner As AxVidConfWrap3
        Private ReadOnly running As New Dictionary(Of String, Timer)
        Private Shared lastId As Integer

        Friend Sub New(ByVal owner As AxVidConfWrap3)
            Me.owner = owner
        End Sub

        ' Returns the transfer id, or "" when the file or the call is missing.
        Public Function SendFile(ByVal toMember As String, ByVal fullPath As String) As String
            If Not owner.IsConnected OrElse Not File.Exists(fullPath) Then Return ""
            Trace("file " & fullPath)
            Return Start(fullPath, fullPath, False)
        End Function

        ' A file sent by the remote side lands in FileTransferReceiveDirectory.
        Friend Sub Receive(ByVal source As String)
            If Not File.Exists(source) Then Return
            Dim dir = If(FileTransferReceiveDirectory = "", Path.GetTempPath(), FileTransferReceiveDirectory)
            If Not (dir.EndsWith("\") OrElse dir.EndsWith("/")) Then dir &= Path.DirectorySeparatorChar
            Start(source, dir & Path.GetFileName(source), True)
        End Sub

        ' Started on the first tick, then the bytes move every 100 ms at the call's bandwidth
        ' (at least a tenth of the file a step); an incoming file is copied into place at the end.
        Private Function Start(ByVal source As String, ByVal target As String, ByVal incoming As Boolean) As String
            lastId += 1
            Dim id = "FT" & lastId
            Dim size = CUInt(New FileInfo(source).Length)
            Dim moved As Long = -1
            Dim t As New Timer With {.Interval = 100}
            running(id) = t
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   If moved < 0 Then
                                       moved = 0
                                       RaiseEvent FileTransferStarted(id, target, size, incoming, owner.RemoteMember)
                                   Else
                                       Dim kbps = If(incoming, owner.BandwidthReceive, owner.BandwidthTransmit)
                                       moved = Math.Min(size, moved + Math.Max(size \ 10 + 1, kbps * 128L \ 10))
                                       RaiseEvent FileTransferProgress(id, CUInt(moved))
                                   End If
                                   If moved < size Then
                                       If running.ContainsKey(id) Then t.Start()
                                       Return
                                   End If
                                   running.Remove(id)
                                   t.Dispose()
                                   Try
                                       If incoming AndAlso Path.GetFullPath(source) <> Path.GetFullPath(target) Then File.Copy(source, target, True)
                                       RaiseEvent FileTransferCompleted(id)
                                   Catch
                                       RaiseEvent FileTransferAborted(id)
                                   End Try
                               End Sub
            t.Start()
            Return id
        End Function

        Friend Sub AbortAll(ByVal raiseEvents As Boolean)
            For Each id In New List(Of String)(running.Keys)
                running(id).Dispose()
                running.Remove(id)
                If raiseEvents Then RaiseEvent FileTransferAborted(id)
            Next
        End Sub
    End Class

    Public Interface IApplicationSharing
        Function GetSharableObjects(ByRef objects As ISharableObjects) As vcwReturnCodeEnum
    End Interface

    Public Class ApplicationSharing
        Implements IApplicationSharing
        Public Event ControlRequested(ByVal requester As member)
        Public Event ASStateChanged(ByVal State As tagEASState)
        Private state As tagEASState = tagEASState.asInactive

        Public ReadOnly Property ASState As tagEASState
            Get
                Return state
            End Get
        End Property

        Friend Sub Activate()
            state = tagEASState.asActive
            RaiseEvent ASStateChanged(state)
        End Sub

        Friend Sub RequestControl(ByVal requester As member)
            RaiseEvent ControlRequested(requester)
        End Sub

        Public Function GetSharableObjects(ByRef objects As ISharableObjects) As vcwReturnCodeEnum Implements IApplicationSharing.GetSharableObjects
            objects = New ISharableObjects(New SharableObject("Desktop", tagESharableObjectType.eDesktop))
            Return vcwReturnCodeEnum.vcErrNone
        End Function

        Public Function ReplyToControlRequest(ByVal userId As String, ByVal accept As Boolean) As vcwReturnCodeEnum
            Trace("control " & userId & If(accept, " accepted", " refused"))
            Return vcwReturnCodeEnum.vcErrNone
        End Function
    End Class

    Public Class ISharableObjects
        Private ReadOnly objects As SharableObject()
        Friend Sub New(ByVal ParamArray objects As SharableObject())
            Me.objects = objects
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return objects.Length
            End Get
        End Property

        ' Nothing outside the collection.
        Public Function Item(ByVal index As Integer) As SharableObject
            Return If(index >= 0 AndAlso index < objects.Length, objects(index), Nothing)
        End Function
    End Class

    Public Class SharableObject
        Public ReadOnly Property Name As String
        Public ReadOnly Property ObjectType As tagESharableObjectType
        Friend Sub New(ByVal name As String, ByVal objectType As tagESharableObjectType)
            Me.Name = name
            Me.ObjectType = objectType
        End Sub

        Public Function Share(ByVal start As Boolean) As Boolean
            Trace("share " & Name & If(start, " on", " off"))
            Return True
        End Function
    End Class

    Public Class IToolbar
        Friend Visibility As tagEToolbarVisibility
        Public Sub SetVisibility(ByVal visibility As tagEToolbarVisibility)
            Me.Visibility = visibility
        End Sub
    End Class

    ' The viewer of the peer's shared desktop: a small window saying whose desktop it shows, with
    ' a toolbar (when the menu is enabled and the main toolbar visible) to close it.
    Public Class PresentAndShareGUI
        Private ReadOnly owner As AxVidConfWrap3
        Private ReadOnly toolbar As New IToolbar
        Private window As Form
        Public Property MenuEnabled As Boolean

        Friend Sub New(ByVal owner As AxVidConfWrap3)
            Me.owner = owner
        End Sub

        Public Function GetToolbar(ByVal which As tagEToolbar) As IToolbar
            Return toolbar
        End Function

        Public Sub ShowWindow()
            If window IsNot Nothing Then window.Dispose()
            window = New Form With {.Text = "Shared desktop", .ClientSize = New Size(360, 140), .StartPosition = FormStartPosition.CenterScreen, .TopMost = True}
            window.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Text = "The desktop of " & owner.RemoteDisplayName & " is shown here."})
            If MenuEnabled AndAlso toolbar.Visibility = tagEToolbarVisibility.etcVisible Then
                Dim bar As New ToolStrip
                bar.Items.Add("Close", Nothing, Sub() HideWindow())
                window.Controls.Add(bar)
            End If
            window.Show()
        End Sub

        Public Sub HideWindow()
            If window IsNot Nothing Then window.Hide()
        End Sub
    End Class
End Namespace
