' Stand-in for the conference server that frmMain posts its VcsEsReq XML requests to (EasyHttp.Send
' to cfgVidsoftEscURL). It listens on http://127.0.0.1:<port>/ (port = first argument, any path),
' answers from the users file (VA_STUB_USERS) and writes what the remote side does when a conference
' starts or changes to the remote-party file (VA_STUB_REMOTE) that the conference-control stand-in tails.
Imports System.Linq
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Global.ConferenceServer
    Module Program
        Private Class Conference
            Public Chair As String
            Public UsersToCall As New List(Of String)
            Public Started As Boolean
            Public Members As New List(Of String)   ' participants who joined, the chair not counted
        End Class

        Private ReadOnly Conferences As New Dictionary(Of String, Conference)(StringComparer.OrdinalIgnoreCase)
        Private Note As String   ' what the current request did, for its line on stdout

        Function Main(ByVal args() As String) As Integer
            Dim port As Integer
            If args.Length < 1 OrElse Not Integer.TryParse(args(0), port) Then
                Console.Error.WriteLine("usage: ConferenceServer.exe <port>")
                Return 1
            End If
            Dim listener As New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            listener.Start()
            Console.WriteLine("listening on http://127.0.0.1:" & port & "/")
            Do
                Dim ctx As HttpListenerContext = listener.GetContext()
                Dim answer As String
                Try
                    Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                        answer = HandleRequest(XDocument.Parse(reader.ReadToEnd()).Root)
                    End Using
                Catch ex As Exception
                    Console.WriteLine("bad request: " & ex.Message)
                    ctx.Response.StatusCode = 400
                    answer = ex.Message
                End Try
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(answer)
                ctx.Response.ContentType = "text/xml; charset=UTF-8"
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Loop
        End Function

        Private Function HandleRequest(ByVal req As XElement) As String
            ' Every request but the session ones must come with a user session.
            If req.Element("OpenUserSession") Is Nothing Then
                Console.WriteLine("no user session -> AUTHENTICATION required")
                Return Wrap(Failed("OpenServerSession", "1", "AUTHENTICATION required: open a user session"))
            End If
            Note = ""
            Dim cmd As XElement = req.Elements().FirstOrDefault(Function(x) x.Name.LocalName <> "OpenServerSession" AndAlso x.Name.LocalName <> "OpenUserSession")
            Dim result As XElement
            If cmd Is Nothing Then
                result = Failed("VcsEsReq", "1", "no request")
            Else
                Select Case cmd.Name.LocalName
                    Case "SearchUser" : result = SearchUser(cmd)
                    Case "CreateConference" : result = CreateConference(cmd)
                    Case "StartConference" : result = StartConference(cmd)
                    Case "ChangeConference" : result = ChangeConference(cmd)
                    Case "RemoveConference" : result = RemoveConference(cmd)
                    Case Else : result = Failed(cmd.Name.LocalName, "1", "unknown request")
                End Select
            End If
            Console.WriteLine(If(cmd Is Nothing, "(none)", (cmd.Name.LocalName & " " & CStr(cmd.Element("ConferenceId"))).Trim()) & " -> Status " & CStr(result.Attribute("Status")) & Note)
            Return Wrap(New XElement("OpenServerSession", New XAttribute("Status", "0")), New XElement("OpenUserSession", New XAttribute("Status", "0")), result)
        End Function

        Private Function Wrap(ByVal ParamArray parts() As XElement) As String
            Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & New XElement("VcsEsResp", parts).ToString()
        End Function

        Private Function Failed(ByVal name As String, ByVal status As String, ByVal reason As String) As XElement
            Return New XElement(name, New XAttribute("Status", status), New XElement("Error", reason))
        End Function

        ' Users file: userId;password;displayName;email;online, '#' starts a comment line.
        Private Function ReadUsers() As List(Of String())
            Dim path As String = Environment.GetEnvironmentVariable("VA_STUB_USERS")
            If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt")
            Dim users As New List(Of String())
            For Each line As String In File.ReadAllLines(path)
                Dim f() As String = line.Split(";"c)
                If Not line.TrimStart().StartsWith("#") AndAlso f.Length >= 5 Then users.Add(f.Select(Function(s) s.Trim()).ToArray())
            Next
            Return users
        End Function

        Private Function IsOnline(ByVal userId As String) As Boolean
            Return ReadUsers().Any(Function(u) u(0) = userId AndAlso u(4) = "1")
        End Function

        Private Function FindConference(ByVal cmd As XElement) As Conference
            Dim conf As Conference = Nothing
            Conferences.TryGetValue(If(CStr(cmd.Element("ConferenceId")), "").Trim(), conf)
            Return conf
        End Function

        Private Sub WriteRemote(ByVal lines As List(Of String))
            If lines.Count = 0 Then Return
            Dim path As String = Environment.GetEnvironmentVariable("VA_STUB_REMOTE")
            If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(IO.Path.GetTempPath(), "va-remote.txt")
            File.AppendAllText(path, String.Join(vbLf, lines) & vbLf)
            Note &= "; remote: " & String.Join(" | ", lines)
        End Sub

        Private Function SearchUser(ByVal cmd As XElement) As XElement
            Dim item As XElement = cmd.Descendants("Item").FirstOrDefault(Function(x) CStr(x.Attribute("attr")) = "Email")
            If item Is Nothing Then Return Failed("SearchUser", "2", "no Email expression")
            Dim pattern As New Regex("^" & Regex.Escape(item.Value.Trim()).Replace("\*", ".*") & "$", RegexOptions.IgnoreCase)
            Dim max As Integer = If(cmd.Attribute("MaxResults") Is Nothing, Integer.MaxValue, CInt(cmd.Attribute("MaxResults")))
            Dim result As New XElement("SearchUser", New XAttribute("Status", "0"))
            For Each u As String() In ReadUsers().Where(Function(x) pattern.IsMatch(x(3))).Take(max)
                Dim inCall As Boolean = Conferences.Values.Any(Function(c) c.Started AndAlso (c.Chair = u(0) OrElse c.Members.Contains(u(0))))
                result.Add(New XElement("ListedUser", New XAttribute("InCall", If(inCall, "true", "false")),
                    New XElement("UserId", u(0)), New XElement("Email", u(3)),
                    New XElement("CurrentOnlineState", If(u(4) = "1", "ONLINE", "OFFLINE"))))
            Next
            Note = "; " & item.Value.Trim() & ": " & result.Elements().Count() & " found"
            Return result
        End Function

        Private Function CreateConference(ByVal cmd As XElement) As XElement
            Dim id As String = If(CStr(cmd.Element("ConferenceId")), "").Trim()
            Dim conf As New Conference With {.Chair = If(CStr(cmd.Element("ConferenceChair")), "").Trim()}
            conf.UsersToCall.AddRange(cmd.Elements("UserToCall").Select(Function(x) x.Value.Trim()))
            Dim maxUsers As Integer = If(cmd.Element("MaxUsers") Is Nothing, Integer.MaxValue, CInt(cmd.Element("MaxUsers")))
            If id = "" OrElse conf.Chair = "" Then Return Failed("CreateConference", "2", "ConferenceId and ConferenceChair required")
            If Conferences.ContainsKey(id) Then Return Failed("CreateConference", "3", "conference exists")
            If conf.UsersToCall.Count > maxUsers Then Return Failed("CreateConference", "4", "more than MaxUsers users")
            Conferences(id) = conf
            Return New XElement("CreateConference", New XAttribute("Status", "0"), New XElement("ConferenceId", id))
        End Function

        ' The conference calls the chair (the caller is the conference, by its id) with the
        ' participants as subject, then the online ones join.
        Private Function StartConference(ByVal cmd As XElement) As XElement
            Dim conf As Conference = FindConference(cmd)
            If conf Is Nothing Then Return Failed("StartConference", "2", "unknown conference")
            If conf.Started Then Return Failed("StartConference", "3", "conference already started")
            conf.Started = True
            Dim lines As New List(Of String) From {"call " & CStr(cmd.Element("ConferenceId")).Trim() & " " & String.Join("\n", conf.UsersToCall)}
            For Each userId As String In conf.UsersToCall
                If userId <> conf.Chair AndAlso Not conf.Members.Contains(userId) AndAlso IsOnline(userId) Then
                    conf.Members.Add(userId)
                    lines.Add("join " & userId)
                End If
            Next
            WriteRemote(lines)
            Return New XElement("StartConference", New XAttribute("Status", "0"), cmd.Element("ConferenceId"))
        End Function

        Private Function ChangeConference(ByVal cmd As XElement) As XElement
            Dim conf As Conference = FindConference(cmd)
            If conf Is Nothing Then Return Failed("ChangeConference", "2", "unknown conference")
            Dim lines As New List(Of String)
            For Each user As XElement In cmd.Elements("UserToCall")
                Dim userId As String = user.Value.Trim()
                If CStr(user.Attribute("op")) = "del" Then
                    conf.UsersToCall.Remove(userId)
                    If conf.Members.Remove(userId) Then lines.Add("leave " & userId)
                Else
                    If Not conf.UsersToCall.Contains(userId) Then conf.UsersToCall.Add(userId)
                    If conf.Started AndAlso userId <> conf.Chair AndAlso Not conf.Members.Contains(userId) AndAlso IsOnline(userId) Then
                        conf.Members.Add(userId)
                        lines.Add("join " & userId)
                    End If
                End If
            Next
            WriteRemote(lines)
            Return New XElement("ChangeConference", New XAttribute("Status", "0"), cmd.Element("ConferenceId"))
        End Function

        Private Function RemoveConference(ByVal cmd As XElement) As XElement
            Dim conf As Conference = FindConference(cmd)
            If conf Is Nothing Then Return Failed("RemoveConference", "2", "unknown conference")
            Conferences.Remove(CStr(cmd.Element("ConferenceId")).Trim())
            Return New XElement("RemoveConference", New XAttribute("Status", "0"), cmd.Element("ConferenceId"))
        End Function
    End Module
End Namespace
