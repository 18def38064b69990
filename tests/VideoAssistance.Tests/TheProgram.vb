Imports System.Diagnostics
''' <summary>
''' The program, started once for all tests as frmMain.Main starts it, on the UI thread of
''' <see cref="Ui"/>. The run begins with an empty registry, so this is a first launch: the test
''' answers its message, and the optimization dialog runs to its end.
''' </summary>
Public Module TheProgram
    Private ReadOnly Lock As New Object
    Private Started As frmMain
    ''' <summary>The dialogs the start showed.</summary>
    Public StartDialogs As String()

    Public Function Window() As frmMain
        SyncLock Lock
            If Started Is Nothing Then
                Ui.Answer("OK")
                Ui.Run(Sub()
                           Started = New frmMain()
                           Started.Show()
                       End Sub)
                Assert.True(Ui.WaitFor(Function() Started.FormLoaded, 60), "the main window did not finish loading")
                StartDialogs = Ui.Dialogs.ToArray()
            End If
            Return Started
        End SyncLock
    End Function

    ''' <summary>
    ''' Waits until the condition holds with the UI thread at rest: not inside one of the program's
    ''' DoEvents or a modal window's loop, where the next action would run in the middle of the last.
    ''' </summary>
    Public Function Settled(condition As Func(Of Boolean)) As Boolean
        Return Ui.WaitFor(Function() condition() AndAlso
                              New StackTrace().GetFrames().Count(Function(f) f.GetMethod().Name = "RunLoop" OrElse f.GetMethod().Name = "DoEvents") = 1)
    End Function

    ''' <summary>Not logged on, Local tab (where the preview runs).</summary>
    Public Sub LogOff(w As frmMain)
        Ui.Run(Sub() w.AxMasterVidConf.Logoff())
        Assert.True(Settled(Function() w.VidConfState = 0))
        Ui.Run(Sub() w.TabMode.SelectedTab = w.TabModeLocal)
        Assert.True(Settled(Function() Not w.cfgCameraBusyInVideoGrabber))
    End Sub

    ''' <summary>The media folder the program shows, as a path this machine opens.</summary>
    Public Function MediaDir() As String
        Return Window().CurMediaDir.Replace("\", "/")
    End Function
End Module
