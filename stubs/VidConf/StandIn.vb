' Stand-in for the video-conference ActiveX control (VidConfWrapLib): what its parts share - the
' stand-in settings (environment variables), the accounts of the users file, the trace of the
' actions that reach the remote side, and deferred work on the UI thread.
Namespace Global.VidConfWrapLib
    Friend Class Account
        Public Id, Password, DisplayName, Email As String
        Public Online As Boolean
    End Class

    Friend Module StandIn
        Friend Function Setting(ByVal name As String, ByVal defaultValue As String) As String
            Return If(Environment.GetEnvironmentVariable(name), defaultValue)
        End Function

        ' kind 1 audio recording, 2 audio playback, 3 video capture
        Friend Function Devices(ByVal kind As Integer) As String()
            Dim names = If(kind = 3, Setting("VA_STUB_VIDEO_DEVICES", "VisioClip Proxy;USB Video Camera"), Setting("VA_STUB_AUDIO_DEVICES", "USB Audio Device"))
            Return names.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        End Function

        ' Users file: one user a line, userId;password;displayName;email;online (1 or 0); '#' starts a comment.
        Friend Function Accounts() As List(Of Account)
            Dim usersFile = Setting("VA_STUB_USERS", Path.Combine(Path.GetDirectoryName(GetType(Account).Assembly.Location), "users.txt"))
            Dim list As New List(Of Account)
            If Not File.Exists(usersFile) Then Return list
            For Each line In File.ReadAllLines(usersFile)
                Dim f = line.Split(";"c)
                If line.TrimStart().StartsWith("#") OrElse f.Length < 5 Then Continue For
                list.Add(New Account With {.Id = f(0).Trim(), .Password = f(1).Trim(), .DisplayName = f(2).Trim(), .Email = f(3).Trim(), .Online = f(4).Trim() = "1"})
            Next
            Return list
        End Function

        ' The account whose user id, e-mail or display name is the given text (any case).
        Friend Function FindAccount(ByVal key As String) As Account
            Return Accounts().Find(Function(a) String.Equals(a.Id, key, StringComparison.OrdinalIgnoreCase) OrElse
                                       String.Equals(a.Email, key, StringComparison.OrdinalIgnoreCase) OrElse
                                       String.Equals(a.DisplayName, key, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function DisplayNameOf(ByVal userId As String) As String
            Dim a = FindAccount(userId)
            Return If(a Is Nothing, userId, a.DisplayName)
        End Function

        ' One line on standard output for each action that goes to the remote side.
        Friend Sub Trace(ByVal action As String)
            Console.WriteLine("[VidConf stand-in] " & action)
        End Sub

        ' Runs the action once, after the delay, on the UI thread.
        Friend Sub Later(ByVal milliseconds As Integer, ByVal action As Action)
            Dim t As New Timer With {.Interval = Math.Max(1, milliseconds)}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   t.Dispose()
                                   action()
                               End Sub
            t.Start()
        End Sub
    End Module
End Namespace
