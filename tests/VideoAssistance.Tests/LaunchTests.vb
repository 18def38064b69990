Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Jobs 1 (a later launch) and 40 (a second start), with real processes: `VideoAssistance.exe`
''' run as start.sh runs it, by the runtime under the program's name, from the test output folder with the run's HOME, whose registry holds the first launch
''' that TheProgram made. Their windows are read from the X server the tests run on.
''' </summary>
Public Class LaunchTests

    ''' <summary>
    ''' Starts the program as its users do, once the registry holds what a closed first session leaves
    ''' (its settings, saved on closing), with an empty media folder so that it touches no test's files.
    ''' </summary>
    Private Shared Function Launch() As Process
        Dim w = TheProgram.Window()
        ' No instance of this program file may be running already (the last test's one has ended).
        Assert.True(Poll(Function() Process.GetProcessesByName("VideoAssistance").Length = 0, 20), "an instance is still running")
        Dim media = Path.Combine(Path.GetTempPath(), "va-launch-" & System.Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(media)
        Ui.Run(Sub() w.SaveRegistryConfig())
        Using k = Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance", True)
            k.SetValue("LastDirUsed", media)
            k.Flush()
        End Using
        Return Process.Start(New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VideoAssistance"), "VideoAssistance.exe") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
    End Function

    Private Shared Sub Kill(p As Process)
        If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
        If p IsNot Nothing Then p.WaitForExit(10000)   ' gone, so that the next launch is not a second start
    End Sub

    Private Shared Function Poll(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > deadline Then Return False
            Thread.Sleep(200)
        End While
        Return True
    End Function

    <Fact>
    Public Sub LaterLaunchGoesStraightToTheMainWindow()
        Dim title = Ui.Run(Function() TheProgram.Window().Text)
        Using x As New X11()
            Dim before = x.TopLevels()
            Dim first As Process = Nothing
            Try
                first = Launch()
                ' The first-launch path keeps the main window hidden behind its message.
                Assert.True(Poll(Function() x.Shown(before).Any(Function(t) x.Name(t) = title), 90), "no main window")
                Assert.Equal({title}, x.Shown(before).Select(Function(t) x.Name(t)).Distinct())
                Assert.False(first.HasExited)
            Finally
                Kill(first)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SecondStartActivatesTheRunningWindowAndQuits()
        Dim title = Ui.Run(Function() TheProgram.Window().Text)
        Using x As New X11()
            Dim before = x.TopLevels()
            Dim first As Process = Nothing, second As Process = Nothing
            Try
                first = Launch()
                Dim main As UInteger = 0
                Assert.True(Poll(Function()
                                     main = x.Shown(before).FirstOrDefault(Function(t) x.Name(t) = title)
                                     Return main <> 0
                                 End Function, 90), "no main window")
                x.FocusNothing()
                Assert.NotEqual(main, x.FocusedTopLevel())

                second = Process.Start(New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VideoAssistance"), "VideoAssistance.exe") With {
                    .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
                Assert.True(second.WaitForExit(60000), "the second instance did not quit")
                Assert.Equal(main, x.FocusedTopLevel())
                Assert.False(first.HasExited)
            Finally
                Kill(second)
                Kill(first)
            End Try
        End Using
    End Sub

    ''' <summary>The few X requests the tests read windows with (libxcb).</summary>
    Private NotInheritable Class X11
        Implements IDisposable
        Private ReadOnly c As IntPtr, root As UInteger

        <DllImport("libxcb.so.1")> Private Shared Function xcb_connect(display As IntPtr, ByRef screen As Integer) As IntPtr
        End Function
        <DllImport("libxcb.so.1")> Private Shared Sub xcb_disconnect(c As IntPtr)
        End Sub
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_setup(c As IntPtr) As IntPtr
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_query_tree(c As IntPtr, w As UInteger) As UInteger
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_query_tree_reply(c As IntPtr, cookie As UInteger, e As IntPtr) As IntPtr
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_window_attributes(c As IntPtr, w As UInteger) As UInteger
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_window_attributes_reply(c As IntPtr, cookie As UInteger, e As IntPtr) As IntPtr
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_property(c As IntPtr, delete As Byte, w As UInteger, prop As UInteger, type As UInteger, offset As UInteger, length As UInteger) As UInteger
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_property_reply(c As IntPtr, cookie As UInteger, e As IntPtr) As IntPtr
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_input_focus(c As IntPtr) As UInteger
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_get_input_focus_reply(c As IntPtr, cookie As UInteger, e As IntPtr) As IntPtr
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_set_input_focus(c As IntPtr, revertTo As Byte, focus As UInteger, time As UInteger) As UInteger
        End Function
        <DllImport("libxcb.so.1")> Private Shared Function xcb_flush(c As IntPtr) As Integer
        End Function
        <DllImport("libc")> Private Shared Sub free(p As IntPtr)
        End Sub

        Public Sub New()
            c = xcb_connect(IntPtr.Zero, 0)
            Dim setup = xcb_get_setup(c)
            root = CUInt(Marshal.ReadInt32(setup, 40 + ((Marshal.ReadInt16(setup, 24) + 3) \ 4) * 4 + 8 * Marshal.ReadByte(setup, 29)))
        End Sub

        Private Function Reply(Of T)(r As IntPtr, read As Func(Of IntPtr, T)) As T
            If r = IntPtr.Zero Then Return Nothing
            Try
                Return read(r)
            Finally
                free(r)
            End Try
        End Function

        ' (parent, children) of a window
        Private Function Tree(w As UInteger) As Tuple(Of UInteger, UInteger())
            Return Reply(xcb_query_tree_reply(c, xcb_query_tree(c, w), IntPtr.Zero),
                         Function(r) Tuple.Create(CUInt(Marshal.ReadInt32(r, 12)),
                                                  Enumerable.Range(0, CUShort(Marshal.ReadInt16(r, 16))).Select(Function(i) CUInt(Marshal.ReadInt32(r, 32 + 4 * i))).ToArray()))
        End Function

        Public Function TopLevels() As UInteger()
            Return Tree(root).Item2
        End Function

        ''' <summary>The shown top-level windows not in the list.</summary>
        Public Function Shown(except As UInteger()) As UInteger()
            Return TopLevels().Where(Function(w) Not except.Contains(w) AndAlso
                Reply(xcb_get_window_attributes_reply(c, xcb_get_window_attributes(c, w), IntPtr.Zero), Function(r) Marshal.ReadByte(r, 26) = 2)).ToArray()
        End Function

        ''' <summary>WM_NAME (a STRING property).</summary>
        Public Function Name(w As UInteger) As String
            Return Reply(xcb_get_property_reply(c, xcb_get_property(c, 0, w, 39, 31, 0, 256), IntPtr.Zero),
                         Function(r) Marshal.PtrToStringAnsi(r + 32, Marshal.ReadInt32(r, 16)))
        End Function

        Public Sub FocusNothing()
            xcb_set_input_focus(c, 1, 1, 0)   ' PointerRoot
            xcb_flush(c)
        End Sub

        ''' <summary>The top-level window holding the input focus, or 0.</summary>
        Public Function FocusedTopLevel() As UInteger
            Dim w = Reply(xcb_get_input_focus_reply(c, xcb_get_input_focus(c), IntPtr.Zero), Function(r) CUInt(Marshal.ReadInt32(r, 8)))
            If w <= 1 Then Return 0
            Dim parent = Tree(w)
            While parent IsNot Nothing AndAlso parent.Item1 <> root AndAlso parent.Item1 <> 0
                w = parent.Item1
                parent = Tree(w)
            End While
            Return w
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            xcb_disconnect(c)
        End Sub
    End Class
End Class
