' Helpers for the main form that fill a vehicle-ID list from a media folder, keep brightness
' trackbars in step with their bulb buttons and the camera light, and run a multiparty conference
' by posting XML requests with EasyHttp to cfgVidsoftEscURL. ConferenceParticipants is shared
' state: filled slots come first, and the first empty string ends the list.
' ConferenceParticipantsConnected holds the connected flag for the participant at the same index.
' InitParticipantList empties every slot, ConfAddParticipant fills them, and the XML builders and
' RefreshConferenceParticipantList read them. The builders only return strings; StartConference
' and AddUserInRunningConference send them and log the replies.
Imports Microsoft.Win32
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    'Declaration de la nouvelle classe de ressources

    'Declaration de la class de tooltips

    'Declare variable for state of VidConf

    Public cfgVidsoftEscURL As String


    ''' <summary>
    ''' Fills comboIdCar with distinct vehicle IDs taken from the .JPG and .WMV files in Path,
    ''' ordered from the most recently written file to the oldest. If Path does not exist, nothing
    ''' changes: neither the combo nor the tooltip is touched.
    ''' </summary>
    Public Sub CreateCarIdListFromDirectoryContent(ByVal Path As String)
        Dim DirInfo As System.IO.DirectoryInfo
        Dim TheI As Integer
        Dim NbJPGorWMV As Integer
        Dim DateArray As Object()
        Dim CaridArray As Object()
        If System.IO.Directory.Exists(Path) = True Then
            ' The tooltip shows CurMediaDir, not the Path argument.
            ToolTip1.SetToolTip(btnExploreDirectory, RMStrings.GetString("frmMain.btnExploreDirectory.ToolTip") & vbCrLf & CurMediaDir)
            DirInfo = New System.IO.DirectoryInfo(Path)

            Dim SearchXtns As String = "*.*"

            ' Every file is listed, so the extension filter below does the selection. Because it
            ' compares upper-cased extensions, ".jpg" and ".Wmv" also match.
            Dim DirFiles() As System.IO.FileInfo = DirInfo.GetFiles(SearchXtns)
            Dim TempFIleInfo As System.IO.FileInfo
            ' A first pass counts the matches so both arrays can be sized exactly. With no
            ' matches, the arrays are New Object(-1), which is empty, and the combo stays cleared.
            NbJPGorWMV = 0
            TheI = 0
            comboIdCar.Items.Clear()
            For Each TempFIleInfo In DirFiles
                If UCase(TempFIleInfo.Extension) = ".JPG" Or UCase(TempFIleInfo.Extension) = ".WMV" Then
                    NbJPGorWMV = NbJPGorWMV + 1
                End If
            Next
            CaridArray = New Object(NbJPGorWMV - 1) {}
            DateArray = New Object(NbJPGorWMV - 1) {}
            For Each TempFIleInfo In DirFiles
                If UCase(TempFIleInfo.Extension) = ".JPG" Or UCase(TempFIleInfo.Extension) = ".WMV" Then
                    DateArray(TheI) = TempFIleInfo.LastWriteTime
                    CaridArray(TheI) = TempFIleInfo.Name
                    TheI = TheI + 1
                End If
            Next
            ' Sorts the names using their write times as keys, oldest first. The reverse then puts
            ' the newest name first. For example, with a.jpg at 10:00 and b.wmv at 11:00,
            ' CaridArray becomes {b.wmv, a.jpg}.
            System.Array.Sort(DateArray, CaridArray)
            System.Array.Reverse(CaridArray)
            For TheI = 0 To NbJPGorWMV - 1
                ' Skips IDs already added, so each vehicle appears once, at the position of its
                ' newest file. Names containing "temp~" are never used.
                If comboIdCar.Items.Contains(VBTools.GetVehiculeIDFromFileName(CaridArray(TheI))) = False And CStr(CaridArray(TheI)).IndexOf("temp~") = -1 Then
                    comboIdCar.Items.Add(VBTools.GetVehiculeIDFromFileName(CaridArray(TheI)))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' When the VisioClip proxy is open or the remote camera device is plugged, the bulb follows
    ''' the trackbar threshold. With only a local camera present, the bulb is always on. If neither
    ''' holds, the button is left as it is.
    ''' </summary>
    Private Sub RefreshBtnBrightnessRemote()
        If IsVisioClipProxyOpen() = True Or cfgRemoteVisioClipCameraDevicePlugged = True Then
            'Light bulb
            If Me.tbrBrigthnessRemote.Value > VisioClipMinLightThreshold Then
                Me.btnBrightnessRemote.Image = Image.FromStream(APP.GetResource("btn_ampoule_on.png"))
                Me.tbrBrigthnessRemote.TrackerColor = Color.Gold
            Else
                Me.btnBrightnessRemote.Image = Image.FromStream(APP.GetResource("btn_ampoule_off.png"))
                Me.tbrBrigthnessRemote.TrackerColor = Color.Gray
            End If
        ElseIf isCameraPresent() = True Then
            Me.btnBrightnessRemote.Image = Image.FromStream(APP.GetResource("btn_ampoule_on.png"))
            Me.tbrBrigthnessRemote.TrackerColor = Color.Gold
        End If
    End Sub

    ''' <summary>
    ''' Same threshold rule as the remote bulb, but applied with no check on device state.
    ''' </summary>
    Private Sub RefreshBtnBrightness()
        'Light bulb
        If Me.tbrBrightness.Value > VisioClipMinLightThreshold Then
            Me.btnBrightness.Image = Image.FromStream(APP.GetResource("btn_ampoule_on.png"))
            Me.tbrBrightness.TrackerColor = Color.Gold
        Else
            Me.btnBrightness.Image = Image.FromStream(APP.GetResource("btn_ampoule_off.png"))
            Me.tbrBrightness.TrackerColor = Color.Gray
        End If
    End Sub
    ''' <summary>
    ''' When cfgIsTechliner is 0, the remote trackbar drives either the VisioClip light or
    ''' RemoteVideo.Brightness. Otherwise it sets RemoteVideo.Brightness only while the form is
    ''' neither in a conference nor in a P2P call.
    ''' </summary>
    Private Sub MatchVisioClipLightWithTbrRemoteBrightnessValue()
        If cfgIsTechliner = 0 Then
            If IsVisioClipProxyOpen() = True Then
                'VisioClip
                If cfgAutoFocus = True Then
                    ' Autofocus is turned off around the light change and turned back on
                    ' afterwards. DoEvents lets pending messages run after each switch.
                    nvsi.AutoFocusEnabled = False
                    System.Windows.Forms.Application.DoEvents()
                End If
                ' Maps the trackbar position to a whole percent, then multiplies by 654. Example:
                ' Minimum 0, Maximum 100, Value 50 gives 50 * 654 = 32700. Value 100 gives 65400.
                ' Because the percent is rounded first, the light moves in steps of 654.
                Dim ViscioClipVal As Integer = Math.Round((Me.tbrBrigthnessRemote.Value - Me.tbrBrigthnessRemote.Minimum) / (Me.tbrBrigthnessRemote.Maximum - Me.tbrBrigthnessRemote.Minimum) * 100) * 654
                ' Caps the light value at 65530 for a trackbar value above its Maximum.
                If ViscioClipVal > 65530 Then
                    ViscioClipVal = 65530
                End If
                SetVisioClipCameraLightIntensity(ViscioClipVal)
                If cfgAutoFocus = True Then
                    nvsi.AutoFocusEnabled = True
                    System.Windows.Forms.Application.DoEvents()
                End If
            Else
                RemoteVideo.Brightness = Me.tbrBrigthnessRemote.Value
            End If
        Else
            If Not VBTools.IsState(VidConfState, VidConfState_InConference, VidConfState_InP2PCommunication) Then
                RemoteVideo.Brightness = Me.tbrBrigthnessRemote.Value
            End If
        End If
    End Sub

    Private Sub ConfAddParticipant(ByVal UserID As String)
        ' The array must already exist, since UBound on Nothing throws. The new id takes the first
        ' empty slot, where loops that stop at the first empty string reach it; with none left, it
        ' goes in a new last slot.
        Dim TheI As Integer = Array.IndexOf(ConferenceParticipants, "")
        If TheI = -1 Then
            ReDim Preserve ConferenceParticipants(UBound(ConferenceParticipants) + 1)
            TheI = UBound(ConferenceParticipants)
        End If
        ' There is no duplicate check, so adding the same UserID twice takes two slots.
        ConferenceParticipants(TheI) = UserID
    End Sub
   
    ''' <summary>
    ''' Sends three requests in order: remove any conference with the same ID, create it, and start
    ''' it only if creation reports Status 0. The remove reply is ignored.
    ''' </summary>
    Private Sub StartConference()
        'go through each user in conference and add it in conference (using XML)
        'conference name is made of "conf-..."&IPN
        ConferenceName = "conf-" & DefInstance.cfgIPN
        Dim TheQuerry As String
        Dim TempString As String
        'first, send delete conference (to avoid conference duplicate creation)
        TheQuerry = XMLForConferenceDelete()
        Debug.WriteLine("--------------- QUERY Conference Delete -----------")
        Debug.WriteLine(TheQuerry)
        TempString = EasyHttp.Send(cfgVidsoftEscURL, TheQuerry, EasyHttp.HTTPMethod.HTTP_POST, "")
        ' Waits one second between the remove and the create requests.
        System.Threading.Thread.Sleep(1000)

        'Now, send create conference and record result (indicateing if conf is valid)
        TheQuerry = XMLForConferenceCreation()
        Debug.WriteLine("--------------- QUERY Conference Creation -----------")
        Debug.WriteLine(TheQuerry)
        TempString = EasyHttp.Send(cfgVidsoftEscURL, TheQuerry, EasyHttp.HTTPMethod.HTTP_POST, "")
        ' Success is detected by finding the literal status tag in the raw reply text, not by
        ' parsing the XML. Any other reply is written to the log instead.
        If TempString.IndexOf("<CreateConference Status=""0"">") > 0 Then
            'Conference is valid

            Debug.WriteLine("--------------- RESULT Conference Creation -----------")
            Debug.WriteLine(TempString)

            'start conference (open it)
            TheQuerry = XMLForConferenceStart()
            Debug.WriteLine("--------------- QUERY Conference Start -----------")
            Debug.WriteLine(TheQuerry)
            TempString = EasyHttp.Send(cfgVidsoftEscURL, TheQuerry, EasyHttp.HTTPMethod.HTTP_POST, "")
            Debug.WriteLine("--------------- RESULT Conference Start -----------")
            Debug.WriteLine(TempString)
        Else
            VBTools.AddLog("[VIDSOFT] Problem Creating the multiparty conference !")
            VBTools.AddLog(TempString)
        End If

    End Sub

    ''' <summary>
    ''' Probes the server with a session-open request. It returns True only if the reply contains
    ''' "AUTHENTICATION" in any letter case. A failed send is swallowed, which leaves TempString
    ''' empty and gives False.
    ''' </summary>
    Public Function IsConferenceAvailable() As Boolean
        Dim WinHTTPobj3 As New EasyHttp
        Dim TempString As String = ""
        Dim TestQuerry As String = "<?xml version=""1.0"" encoding=""UTF-8""?><VcsEsReq><OpenServerSession><LoginServerId>testESF</LoginServerId></OpenServerSession></VcsEsReq>"
        Try
            TempString = EasyHttp.Send(cfgVidsoftEscURL, TestQuerry, EasyHttp.HTTPMethod.HTTP_POST, "")
        Catch
        End Try
        Debug.WriteLine(TempString)
        Return (TempString.ToUpper.IndexOf("AUTHENTICATION") > -1)
    End Function

    ''' <summary>
    ''' Builds the create request: one UserToCall per participant before the first empty slot, then
    ''' the local cfgIPN, which is also the chair. If no slot is empty, IndexOf returns -1, the
    ''' loops run zero times, and only cfgIPN is listed.
    ''' </summary>
    Private Function XMLForConferenceCreation() As String
        Dim TempString As String = ""
        Dim TheI As Integer
        ' The description is the same IDs joined by CRLF, ending with cfgIPN. Example: slots
        ' {"a","b",""} give "a", CRLF, "b", CRLF, then cfgIPN.
        For TheI = 0 To System.Array.IndexOf(ConferenceParticipants, "") - 1
            TempString = TempString & ConferenceParticipants(TheI) & vbCrLf
        Next
        TempString = TempString & cfgIPN

        ' Setting Login for Conference Creator
        XMLForConferenceCreation = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
        "<VcsEsReq>" & vbCrLf & _
        "   <OpenServerSession>" & vbCrLf & _
        "       <LoginServerId>VAESC</LoginServerId>" & vbCrLf & _
        "       <AuthenticationMode>NONE</AuthenticationMode>" & vbCrLf & _
        "   </OpenServerSession>" & vbCrLf & _
        "   <OpenUserSession>" & vbCrLf & _
        "       <LoginUserId>confowner@videohub.example</LoginUserId>" & vbCrLf & _
        "       <AuthenticationMode>PLAIN_PASSWD</AuthenticationMode>" & vbCrLf & _
        "       <UserPassword>PASSWORD_PLACEHOLDER</UserPassword>" & vbCrLf & _
        "   </OpenUserSession>" & vbCrLf & _
        "   <CreateConference>" & vbCrLf & _
        "       <ConferenceId>conf-" & DefInstance.cfgIPN & "</ConferenceId>" & vbCrLf

        For TheI = 0 To System.Array.IndexOf(ConferenceParticipants, "") - 1
            XMLForConferenceCreation = XMLForConferenceCreation & "       <UserToCall>" & ConferenceParticipants(TheI) & "</UserToCall>" & vbCrLf
        Next
        'ajout du participant lui meme
        XMLForConferenceCreation = XMLForConferenceCreation & "       <UserToCall>" & cfgIPN & "</UserToCall>" & vbCrLf

        XMLForConferenceCreation = XMLForConferenceCreation & _
        "       <ConferenceChair>" & cfgIPN & "</ConferenceChair>" & vbCrLf & _
        "       <ConferenceDescription>" & TempString & "</ConferenceDescription>" & vbCrLf & _
        "       <MaxUsers>5</MaxUsers>" & vbCrLf & _
        "       <StartTime>NOW</StartTime>" & vbCrLf & _
        "       <ExpectedDuration>03:00</ExpectedDuration>" & vbCrLf & _
        "       <ConferenceAccessMode>OPEN</ConferenceAccessMode>" & vbCrLf & _
        "       <DeleteOnClose>true</DeleteOnClose>" & vbCrLf & _
        "       <ReservationMode>CONTINUE</ReservationMode>" & vbCrLf & _
        "       <ClosingMode>CLOSE_ON_PENULTIMATE</ClosingMode>" & vbCrLf & _
        "   </CreateConference>" & vbCrLf & _
        "</VcsEsReq>"
    End Function

    Private Function XMLForConferenceDelete()
        XMLForConferenceDelete = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
        "<VcsEsReq>" & vbCrLf & _
        "   <OpenServerSession>" & vbCrLf & _
        "       <LoginServerId>VAESC</LoginServerId>" & vbCrLf & _
        "       <AuthenticationMode>NONE</AuthenticationMode>" & vbCrLf & _
        "   </OpenServerSession>" & vbCrLf & _
        "   <OpenUserSession>" & vbCrLf & _
        "       <LoginUserId>confowner@videohub.example</LoginUserId>" & vbCrLf & _
        "       <AuthenticationMode>PLAIN_PASSWD</AuthenticationMode>" & vbCrLf & _
        "       <UserPassword>PASSWORD_PLACEHOLDER</UserPassword>" & vbCrLf & _
        "   </OpenUserSession>" & vbCrLf & _
        "   <RemoveConference><ConferenceId>" & ConferenceName & "</ConferenceId></RemoveConference>" & vbCrLf & _
        "   </VcsEsReq>"
    End Function
    ''' <summary>
    ''' Builds a ChangeConference request that adds UserId to ConferenceName. It also resends the
    ''' description, listing current participants followed by cfgIPN in the same way as the create
    ''' request.
    ''' </summary>
    Private Function XMLForConferenceAddUser(ByVal UserId As String) As String
        Dim TempString As String = ""
        Dim TheI As Integer
        For TheI = 0 To System.Array.IndexOf(ConferenceParticipants, "") - 1
            TempString = TempString & ConferenceParticipants(TheI) & vbCrLf
        Next
        TempString = TempString & cfgIPN

        ' Setting Login for Conference Creator
        XMLForConferenceAddUser = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
        "<VcsEsReq>" & vbCrLf & _
        "   <OpenServerSession>" & vbCrLf & _
        "       <LoginServerId>VAESC</LoginServerId>" & vbCrLf & _
        "       <AuthenticationMode>NONE</AuthenticationMode>" & vbCrLf & _
        "   </OpenServerSession>" & vbCrLf & _
        "   <OpenUserSession>" & vbCrLf & _
        "       <LoginUserId>confowner@videohub.example</LoginUserId>" & vbCrLf & _
        "       <AuthenticationMode>PLAIN_PASSWD</AuthenticationMode>" & vbCrLf & _
        "       <UserPassword>PASSWORD_PLACEHOLDER</UserPassword>" & vbCrLf & _
        "   </OpenUserSession>" & vbCrLf & _
        "   <ChangeConference>" & vbCrLf & _
        "       <ConferenceId>" & ConferenceName & "</ConferenceId>" & vbCrLf
        XMLForConferenceAddUser = XMLForConferenceAddUser & "       <UserToCall op=""add"">" & UserId & "</UserToCall>" & vbCrLf
        XMLForConferenceAddUser = XMLForConferenceAddUser & "       <ConferenceDescription>" & TempString & "</ConferenceDescription>" & vbCrLf

        XMLForConferenceAddUser = XMLForConferenceAddUser & _
        "   </ChangeConference>" & vbCrLf & _
        "</VcsEsReq>"
    End Function
    ''' <summary>
    ''' Builds a ChangeConference request that removes UserId. Unlike the add request, it carries no
    ''' description.
    ''' </summary>
    Private Function XMLForConferenceDelUser(ByVal UserId As String) As String
        ' Setting Login for Conference Creator
        XMLForConferenceDelUser = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
        "<VcsEsReq>" & vbCrLf & _
        "   <OpenServerSession>" & vbCrLf & _
        "       <LoginServerId>VAESC</LoginServerId>" & vbCrLf & _
        "       <AuthenticationMode>NONE</AuthenticationMode>" & vbCrLf & _
        "   </OpenServerSession>" & vbCrLf & _
        "   <OpenUserSession>" & vbCrLf & _
        "       <LoginUserId>confowner@videohub.example</LoginUserId>" & vbCrLf & _
        "       <AuthenticationMode>PLAIN_PASSWD</AuthenticationMode>" & vbCrLf & _
        "       <UserPassword>PASSWORD_PLACEHOLDER</UserPassword>" & vbCrLf & _
        "   </OpenUserSession>" & vbCrLf & _
        "   <ChangeConference>" & vbCrLf & _
        "       <ConferenceId>" & ConferenceName & "</ConferenceId>" & vbCrLf
        XMLForConferenceDelUser = XMLForConferenceDelUser & "       <UserToCall op=""del"">" & UserId & "</UserToCall>" & vbCrLf

        XMLForConferenceDelUser = XMLForConferenceDelUser & _
        "   </ChangeConference>" & vbCrLf & _
        "</VcsEsReq>"
    End Function

    ''' <summary>
    ''' Sends a remove and then an add for the same user, so a user who is already in the conference
    ''' is not added twice. Both replies are only written to debug output, and failures are not
    ''' checked.
    ''' </summary>
    Private Sub AddUserInRunningConference(ByVal UserID As String)
        'first, send delete user (to avoid double adding)
        Dim TheQuerry As String = XMLForConferenceDelUser(UserID)
        Dim TempReult As String

        Debug.WriteLine("--------------- QUERY -----------")
        Debug.WriteLine(TheQuerry)
        TempReult = EasyHttp.Send(cfgVidsoftEscURL, TheQuerry, EasyHttp.HTTPMethod.HTTP_POST, "")

        Debug.WriteLine("--------------- RESPONSE DEL USER -----------")
        Debug.WriteLine(TempReult)

        TheQuerry = XMLForConferenceAddUser(UserID)
        Debug.WriteLine("--------------- QUERY -----------")
        Debug.WriteLine(TheQuerry)
        TempReult = EasyHttp.Send(cfgVidsoftEscURL, TheQuerry, EasyHttp.HTTPMethod.HTTP_POST, "")

        Debug.WriteLine("--------------- RESPONSE ADD USER -----------")
        Debug.WriteLine(TempReult)
    End Sub

    Private Function XMLForConferenceStart()
        XMLForConferenceStart = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
        "<VcsEsReq>" & vbCrLf & _
        "   <OpenServerSession>" & vbCrLf & _
        "       <LoginServerId>VAESC</LoginServerId>" & vbCrLf & _
        "       <AuthenticationMode>NONE</AuthenticationMode>" & vbCrLf & _
        "   </OpenServerSession>" & vbCrLf & _
        "   <OpenUserSession>" & vbCrLf & _
        "       <LoginUserId>confowner@videohub.example</LoginUserId>" & vbCrLf & _
        "       <AuthenticationMode>PLAIN_PASSWD</AuthenticationMode>" & vbCrLf & _
        "       <UserPassword>PASSWORD_PLACEHOLDER</UserPassword>" & vbCrLf & _
        "   </OpenUserSession>" & vbCrLf & _
        "   <StartConference>" & vbCrLf & _
        "       <ConferenceId>conf-" & DefInstance.cfgIPN & "</ConferenceId>" & vbCrLf & _
        "   </StartConference>" & vbCrLf & _
        "</VcsEsReq>"
    End Function

    ''' <summary>
    ''' Builds a user search that matches SearchString exactly against the Email attribute. It asks
    ''' for at most 10 results and requests names, ID, email and online state.
    ''' </summary>
    Private Function XMLForUserSearch(ByVal SearchString As String)
        XMLForUserSearch = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
        "<VcsEsReq>" & vbCrLf & _
        "   <OpenServerSession>" & vbCrLf & _
        "       <LoginServerId>VAESC</LoginServerId>" & vbCrLf & _
        "       <AuthenticationMode>NONE</AuthenticationMode>" & vbCrLf & _
        "   </OpenServerSession>" & vbCrLf & _
        "   <OpenUserSession>" & vbCrLf & _
        "       <LoginUserId>confowner@videohub.example</LoginUserId>" & vbCrLf & _
        "       <AuthenticationMode>PLAIN_PASSWD</AuthenticationMode>" & vbCrLf & _
        "       <UserPassword>PASSWORD_PLACEHOLDER</UserPassword>" & vbCrLf & _
        "   </OpenUserSession>" & vbCrLf & _
        "   <SearchUser MaxResults=""10"">" & vbCrLf & _
        "       <RootDomain>videohub.example</RootDomain>" & vbCrLf & _
        "       <SearchDepth>2</SearchDepth>" & vbCrLf & _
        "       <Expression>" & vbCrLf & _
        "           <Item attr=""Email"" op=""equal"">" & SearchString & "</Item>" & vbCrLf & _
        "       </Expression>" & vbCrLf & _
        "       <ResultMask>" & vbCrLf & _
        "           <FirstName/>" & vbCrLf & _
        "           <LastName/>" & vbCrLf & _
        "           <DisplayName/>" & vbCrLf & _
        "           <UserId/>" & vbCrLf & _
        "           <Email/>" & vbCrLf & _
        "           <CurrentOnlineState/>" & vbCrLf & _
        "       </ResultMask>" & vbCrLf & _
        "   </SearchUser>" & vbCrLf & _
        "</VcsEsReq>"
    End Function

    ''' <summary>
    ''' In conference state, refreshes one card per filled slot; slots 0 to 4 map to the five combo
    ''' and button sets. It then shows the add button for the next free card. UpdatelblRemoteID runs
    ''' in every state.
    ''' </summary>
    Private Sub RefreshConferenceParticipantList()
        Dim TheI As Integer
        If VBTools.IsState(VidConfState, VidConfState_InConference) Then
            'refresh cards
            For TheI = 0 To System.Array.IndexOf(ConferenceParticipants, "") - 1
                If TheI = 0 Then
                    UpdateParticipant(TheI, comboCallId, btnAddUser1, btnDialUser1)
                ElseIf TheI = 1 Then
                    UpdateParticipant(TheI, comboCallId2, btnAddUser2, btnDialUser2)
                ElseIf TheI = 2 Then
                    UpdateParticipant(TheI, comboCallId3, btnAddUser3, btnDialUser3)
                ElseIf TheI = 3 Then
                    UpdateParticipant(TheI, comboCallId4, btnAddUser4, btnDialUser4)
                ElseIf TheI = 4 Then
                    UpdateParticipant(TheI, comboCallId5, btnAddUser5, btnDialUser5)
                End If
            Next
            ' IndexOf of the first empty slot equals the participant count. Example: 3
            ' participants give 3, so btnAddUser4 gets state 1. Counts of 0, 1 or 5 prepare no add
            ' button here.
            If System.Array.IndexOf(ConferenceParticipants, "") = 4 Then
                SetBtnAddUserState(btnAddUser5, 1)
                btnAddUser5.Visible = (Me.cfgIsTechliner = 1)
            End If
            If System.Array.IndexOf(ConferenceParticipants, "") = 3 Then
                SetBtnAddUserState(btnAddUser4, 1)
                btnAddUser4.Visible = (Me.cfgIsTechliner = 1)
            End If
            If System.Array.IndexOf(ConferenceParticipants, "") = 2 Then
                SetBtnAddUserState(btnAddUser3, 1)
                btnAddUser3.Visible = (Me.cfgIsTechliner = 1)
            End If
        End If
        UpdatelblRemoteID()
    End Sub

    ''' <summary>
    ''' Shows a card for the participant at TheI. A connected participant gets bold text and a
    ''' visible add button in state 4 if currently shown, or state 3 otherwise. A participant who is
    ''' not connected gets regular text and a dial button, visible only when cfgIsTechliner is 1.
    ''' </summary>
    Private Sub UpdateParticipant(ByVal TheI As Integer, ByRef comboCall As ImageCombo, ByRef btnAddUser As PictureBox, ByRef btnDialUser As PictureBox)
        comboCall.Visible = True
        If ConferenceParticipantsConnected(TheI) = True Then
            comboCall.Font = New Font("Tahoma", 8.25, FontStyle.Bold)
            btnAddUser.Visible = True

            btnDialUser.Visible = False
            If CurrentlyShowedParticipant = ConferenceParticipants(TheI) Then
                SetBtnAddUserState(btnAddUser, 4)
            Else
                SetBtnAddUserState(btnAddUser, 3)
            End If
        Else
            comboCall.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
            btnAddUser.Visible = False

            btnDialUser.Image = Image.FromStream(APP.GetResource("btn_dial.png"))
            btnDialUser.Visible = (Me.cfgIsTechliner = 1)

        End If
        ' Text is written, and DoNotSearchUser raised, only when the combo text differs from the
        ' stored ID.
        If comboCall.Text <> ConferenceParticipants(TheI) Then

            comboCall.Text = ConferenceParticipants(TheI)
            DoNotSearchUser = True
        End If
        comboCall.SelectionLength = 0


    End Sub

    ''' <summary>
    ''' Empties every participant slot, which the array must already have, and refills all five
    ''' combos with the same call history from the registry. It then resets the cards so that only
    ''' the first combo is visible, showing its prompt text.
    ''' </summary>
    Private Sub InitParticipantList()
        Dim key As RegistryKey
        Dim tmpstr As String = "-"
        Dim TheI As Integer = 0
        key = Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance", False)
        ' The non-empty "-" seed makes the loop run at least once when the key exists.
        tmpstr = "-"

        TheI = 0
        For TheI = 0 To UBound(ConferenceParticipants)
            ConferenceParticipants(TheI) = ""
        Next
        comboCallId.Items.Clear()
        comboCallId2.Items.Clear()
        comboCallId3.Items.Clear()
        comboCallId4.Items.Clear()
        comboCallId5.Items.Clear()
        ' GetValue returns Nothing for a missing value, which VB compares equal to "". The loop
        ' therefore ends at the first missing or empty LastCallId entry, and reads none without
        ' the key.
        If key Is Nothing Then tmpstr = ""
        Do While tmpstr <> ""
            tmpstr = key.GetValue("LastCallId" & CStr(TheI))

            Try

                ' Entries containing "..." are skipped, which keeps prompt texts like those set
                ' below out of the list. Duplicates are skipped by checking the first combo, since
                ' all five hold the same items.
                If tmpstr <> "" And tmpstr.IndexOf("...") = -1 And comboCallId.Items.IndexOf(tmpstr) = -1 Then
                    comboCallId.Items.Add(tmpstr)
                    comboCallId2.Items.Add(tmpstr)
                    comboCallId3.Items.Add(tmpstr)
                    comboCallId4.Items.Add(tmpstr)
                    comboCallId5.Items.Add(tmpstr)
                End If
                TheI = TheI + 1
            Catch
            End Try
            TheI = TheI + 1

        Loop
        If Not key Is Nothing Then key.Close()

        'Init Participant 1
        comboCallId.Text = RMStrings.GetString("frmMain.comboCallId.Text") & "..."
        comboCallId.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
        comboCallId.Visible = True
        btnAddUser1.Visible = False
        btnDialUser1.Visible = False

        'Init Participant 2
        comboCallId2.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId2.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
        comboCallId2.Visible = False
        btnAddUser2.Visible = False
        btnDialUser2.Visible = False

        'Init Participant 3
        comboCallId3.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId3.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
        comboCallId3.Visible = False
        btnAddUser3.Visible = False
        btnDialUser3.Visible = False

        'Init Participant 4
        comboCallId4.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId4.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
        comboCallId4.Visible = False
        btnAddUser4.Visible = False
        btnDialUser4.Visible = False

        'Init Participant 5
        comboCallId5.Text = RMStrings.GetString("frmMain.comboCallId2.Text") & "..."
        comboCallId5.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
        comboCallId5.Visible = False
        btnAddUser5.Visible = False
        btnDialUser5.Visible = False

    End Sub

    ''' <summary>
    ''' Uses the index of the first slot holding UserId. An ID that is not listed counts as not
    ''' connected.
    ''' </summary>
    Private Function IsParticipantConnected(ByVal UserId As String) As Boolean
        Dim TheI As Integer
        TheI = System.Array.IndexOf(ConferenceParticipants, UserId)
        If TheI > -1 Then
            Return ConferenceParticipantsConnected(TheI)
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Counting starts at 1, so one connected slot gives 2. When ConferenceParticipantsConnected is
    ''' Nothing, the result is 0.
    ''' </summary>
    Private Function NbOfConnectedParticipants() As Integer
        Dim TheI As Integer
        NbOfConnectedParticipants = 1
        If Not ConferenceParticipantsConnected Is Nothing Then
            For TheI = 0 To UBound(ConferenceParticipantsConnected)
                If ConferenceParticipantsConnected(TheI) = True Then
                    NbOfConnectedParticipants = NbOfConnectedParticipants + 1
                End If
            Next
        Else
            NbOfConnectedParticipants = 0
        End If
    End Function


End Class
