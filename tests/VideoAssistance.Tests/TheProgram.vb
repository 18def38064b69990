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

    ''' <summary>The media folder the program shows, as a path this machine opens.</summary>
    Public Function MediaDir() As String
        Return Window().CurMediaDir.Replace("\", "/")
    End Function
End Module
