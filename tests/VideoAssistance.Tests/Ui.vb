Imports System.Collections.Concurrent
Imports System.Linq
Imports System.Threading

''' <summary>
''' Runs the program's forms for all tests on one UI thread with a message loop, as the program
''' runs them, and answers its modal dialogs (message boxes, input boxes) in the test's place.
''' </summary>
Public Module Ui
    Private ReadOnly Started As New ManualResetEvent(False)
    Private Marshaller As Control
    Private ReadOnly Answers As New ConcurrentQueue(Of String)
    ''' <summary>Caption and text of every modal dialog seen, in order.</summary>
    Public ReadOnly Dialogs As New ConcurrentQueue(Of String)
    Private LastDialog As Form, LastDialogSeen As DateTime

    Private Sub Start()
        SyncLock Started
            If Marshaller IsNot Nothing Then Return
            Dim t As New Thread(AddressOf Loop_)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            Started.WaitOne()
            ' Mono may hang unloading the test domain while the forms still paint: end them first.
            AddHandler AppDomain.CurrentDomain.DomainUnload,
                Sub() Marshaller.Invoke(Sub()
                                            For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
                                                f.Hide()
                                            Next
                                            Application.ExitThread()
                                        End Sub)
        End SyncLock
    End Sub

    Private Sub Loop_()
        Dim c As New Control()
        c.CreateControl()
        Dim h = c.Handle
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, AddressOf AnswerDialog
        timer.Start()
        Marshaller = c
        Started.Set()
        Application.Run()
    End Sub

    ''' <summary>Queues the answer for the next modal dialog: a button's text, or for an input box the text to type.</summary>
    Public Sub Answer(ParamArray texts() As String)
        For Each t In texts
            Answers.Enqueue(t)
        Next
    End Sub

    Private Sub AnswerDialog(sender As Object, e As EventArgs)
        Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialog Is Nothing Then Return
        If dialog IsNot LastDialog Then
            LastDialog = dialog
            LastDialogSeen = DateTime.Now
            Dim field = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim text = If(field Is Nothing, String.Join(" ", dialog.Controls.OfType(Of Label)().Select(Function(l) l.Text)), CStr(field.GetValue(dialog)))
            Dialogs.Enqueue(dialog.Text & ": " & text)
        End If
        Dim buttons = dialog.Controls.OfType(Of Button)().ToList()
        Dim answer As String = Nothing
        If Answers.TryDequeue(answer) Then
            Dim button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer)
            If button Is Nothing Then
                Dim box = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
                If box IsNot Nothing Then box.Text = answer
                button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
            End If
            If button IsNot Nothing Then button.PerformClick() Else dialog.Close()
        ElseIf (DateTime.Now - LastDialogSeen).TotalSeconds > 5 AndAlso buttons.Count > 0 Then
            ' A dialog no test answers would hold the run: take its last button (No / Cancel / OK).
            buttons.Last().PerformClick()
        End If
    End Sub

    ''' <summary>Runs work on the UI thread; its exception is thrown here.</summary>
    Public Sub Run(work As Action)
        Start()
        Marshaller.Invoke(work)
    End Sub

    Public Function Run(Of T)(work As Func(Of T)) As T
        Start()
        Return CType(Marshaller.Invoke(work), T)
    End Function

    ''' <summary>Starts work on the UI thread without waiting for it, e.g. a click that opens a modal window.</summary>
    Public Sub Post(work As Action)
        Start()
        Marshaller.BeginInvoke(work)
    End Sub

    ''' <summary>Raises a control's event as the user's action does, through its protected On... method (e.g. "OnClick").</summary>
    Public Sub Raise(target As Control, onMethod As String, Optional args As EventArgs = Nothing)
        Dim m = target.GetType().GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Run(Sub() m.Invoke(target, {If(args, EventArgs.Empty)}))
    End Sub

    ''' <summary>The open window of type T, once it is shown; Nothing after the time-out.</summary>
    Public Function OpenForm(Of T As Form)(Optional seconds As Double = 10) As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                    Return found IsNot Nothing
                End Function, seconds)
        Return found
    End Function

    ''' <summary>Lets the UI thread work (timers, events) until the condition holds; False after the time-out.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            If Run(condition) Then Return True
            Thread.Sleep(50)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ''' <summary>True once a dialog whose caption or text contains the words has been seen since the last Clear.</summary>
    Public Function DialogShown(words As String) As Boolean
        Return WaitFor(Function() Dialogs.Any(Function(d) d.Contains(words)), 8)
    End Function

    Public Sub ClearDialogs()
        Dim d As String = Nothing
        While Dialogs.TryDequeue(d)
        End While
    End Sub
End Module
