Imports System.Diagnostics
Imports System.Xml.Linq

''' <summary>
''' Jobs 28, 29, 32 and 39: logon by smart-card certificate, user search, conference and the
''' conference availability check, against the conference server stand-in that tests/run.sh starts.
''' </summary>
Public Class ServerTests
    ''' <summary>
    ''' Logon identity shared by the tests below; with this card certificate the program shows
    ''' "TEC:Paul Martin" and sets cfgIsTechliner to 1, as the first test checks.
    ''' </summary>
    Private Const Chair As String = "tec.martin@localhost"

    ''' <summary>Selects the Assistance tab with logon by certificate and the card holding these certificates.</summary>
    Private Shared Sub SelectAssistanceWithCard(w As frmMain, certificates As String, Optional modal As Boolean = False)
        Environment.SetEnvironmentVariable("VA_STUB_CARD_CERTS", certificates)
        ' All three settings go in one piece of UI work, so the logon mode and the server are
        ' already set when the tab change takes effect.
        Dim work As Action = Sub()
                                 w.cfgLogonByCertificate = 1
                                 w.cfgCommunicationServer = w.cfgDefaultCommunicationServer
                                 w.TabMode.SelectedTab = w.TabModeAssistance
                             End Sub
        ' With modal, Post returns at once, so the caller can reach the certificate window the tab
        ' change opens. Run would wait until that window closes.
        If modal Then Ui.Post(work) Else Ui.Run(work)
    End Sub

    Private Shared Sub LogOnByCard(w As frmMain, certificate As String)
        LogOff(w)
        SelectAssistanceWithCard(w, certificate)
        ' Settled rather than WaitFor: the next step must not start while the logon is still
        ' inside a DoEvents or a modal loop.
        Assert.True(Settled(Function() VBTools.IsState(w.VidConfState, 1)), "not logged on")
    End Sub

    ''' <summary>How many dialogs with these words were seen.</summary>
    Private Shared Function Seen(words As String) As Integer
        ' Counts every dialog since the last ClearDialogs. Callers therefore compare with a count
        ' taken before their action rather than testing for any.
        Return Ui.Dialogs.Where(Function(d) d.Contains(words)).Count()
    End Function

    Private Shared Function OnLocalTab(w As frmMain) As Boolean
        ' The tab alone is not enough; the preview must also have its camera back before the next
        ' step.
        Return Settled(Function() w.TabMode.SelectedTab Is w.TabModeLocal AndAlso Not w.cfgCameraBusyInVideoGrabber)
    End Function

    ''' <summary>The user clicks into the combo and types; returns once the search has run.</summary>
    Private Shared Sub Search(w As frmMain, combo As ImageCombo, typed As String)
        ' Lets any pending search tick finish first, so the typed text starts a search of its own.
        Assert.True(Ui.WaitFor(Function() Not w.tmrSearchUser.Enabled))
        ' Focus comes before typing, as a user's click into the combo would give it.
        Ui.Raise(combo, "OnGotFocus")
        Ui.Run(Sub() combo.Text = typed)
        ' The search tick empties the list, lets messages run, then fills it (at least "No Result found...").
        Assert.True(Ui.WaitFor(Function() Not w.tmrSearchUser.Enabled AndAlso combo.Items.Count > 0))
    End Sub

    ''' <summary>Searches and picks the first user found.</summary>
    Private Shared Sub PickUser(w As frmMain, combo As ImageCombo, typed As String)
        Search(w, combo, typed)
        ' Index 0 is the first user found; if nothing was found, it is the "No Result found..."
        ' item.
        Ui.Run(Sub() combo.SelectedIndex = 0)
    End Sub

    <Fact>
    Public Sub OneCardCertificateIsUsedWithoutAsking()
        Dim w = TheProgram.Window()
        LogOnByCard(w, Chair)
        Ui.Run(Sub()
                   Assert.Empty(Application.OpenForms.OfType(Of frmCertificate)())
                   Assert.Equal("TEC:Paul Martin", w.AxMasterVidConf.LocalDisplayName)
                   Assert.Equal(Chair, w.cfgIPN)
                   Assert.Equal(1, w.cfgIsTechliner)
               End Sub)
        LogOff(w)
    End Sub

    <Fact>
    Public Sub NoCardIsReportedAndSeveralCertificatesAreListedToChooseFrom()
        Dim w = TheProgram.Window()
        LogOff(w)
        ' The count is taken first, because a no-card message from an earlier test would otherwise
        ' satisfy the wait below.
        Dim noCard = Seen("Please insert USB Token")
        Ui.Answer("OK")
        SelectAssistanceWithCard(w, "")
        Assert.True(Ui.WaitFor(Function() Seen("Please insert USB Token") > noCard))
        Assert.True(OnLocalTab(w))

        ' OK with no certificate chosen: asked to choose one, back to the Local tab.
        SelectAssistanceWithCard(w, "Unknown Card;j.dupont@localhost", modal:=True)
        Dim list = Ui.OpenForm(Of frmCertificate)()
        ' Both certificates are listed in the card's order, including one the server does not
        ' know.
        Assert.Equal({"Unknown Card", "j.dupont@localhost"}, Ui.Run(Function() list.ListBoxCertificate.Items.Cast(Of Object)().Select(Function(c) c.ToString()).ToArray()))
        Dim noChoice = Seen("Please select a certificate")
        Ui.Raise(list.btnValidCertificate, "OnClick")
        Ui.Answer("OK")
        Assert.True(Ui.WaitFor(Function() Seen("Please select a certificate") > noChoice))
        Assert.True(OnLocalTab(w))

        ' The chosen certificate signs the server's challenge.
        SelectAssistanceWithCard(w, "Unknown Card;j.dupont@localhost", modal:=True)
        list = Ui.OpenForm(Of frmCertificate)()
        ' Index 1 is j.dupont@localhost.
        Ui.Run(Sub() list.ListBoxCertificate.SelectedIndex = 1)
        Ui.Raise(list.btnValidCertificate, "OnClick")
        Assert.True(Settled(Function() VBTools.IsState(w.VidConfState, 1)), "not logged on")
        Ui.Run(Sub()
                   Assert.Equal("COT:Jean Dupont", w.AxMasterVidConf.LocalDisplayName)
                   Assert.Equal(0, w.cfgIsTechliner)
               End Sub)
        LogOff(w)
    End Sub

    <Fact>
    Public Sub TypingPartOfAnEmailDropsDownTheUsersFoundWithTheirStatus()
        Dim w = TheProgram.Window()
        LogOnByCard(w, Chair)
        Assert.True(Ui.WaitFor(Function() w.cfgConferenceAvailable))
        Search(w, w.comboCallId, "garage")

        ' Each user's image tells the state the server gives: 0 offline, 1 online, 2 in a call.
        Dim answer = XDocument.Parse(EasyHttp.Send(w.cfgVidsoftEscURL, "<VcsEsReq><OpenUserSession/><SearchUser><Item attr=""Email"">*garage*</Item></SearchUser></VcsEsReq>", EasyHttp.HTTPMethod.HTTP_POST, ""))
        Dim listed = answer.Descendants("ListedUser").ToList()
        Ui.Run(Sub()
                   Assert.True(w.comboCallId.DroppedDown)
                   Assert.Equal("garage", w.comboCallId.Text)
                   Dim items = w.comboCallId.Items.Cast(Of ImageComboItem)().ToList()
                   Assert.Equal(listed.Select(Function(u) u.Element("Email").Value), items.Select(Function(i) i.Text))
                   ' Worked cases: a user not ONLINE gives 0 whatever InCall says; ONLINE with
                   ' InCall "true" gives 2; any other ONLINE user gives 1.
                   Assert.Equal(listed.Select(Function(u) If(u.Element("CurrentOnlineState").Value <> "ONLINE", 0, If(u.Attribute("InCall").Value = "true", 2, 1))),
                                items.Select(Function(i) i.ImageIndex))
                   Assert.Contains(0, items.Select(Function(i) i.ImageIndex))
                   Assert.Equal(listed.Select(Function(u) u.Element("UserId").Value), w.SearchUserResultEmailUserIdMatch)
                   ' Picking an e-mail makes its user id the one to call.
                   w.comboCallId.SelectedIndex = 1
                   Assert.Equal("j.dupont@localhost", w.ConferenceParticipants(0))
               End Sub)

        ' Nothing found.
        Search(w, w.comboCallId, "nobody.here")
        Ui.Run(Sub() Assert.Equal({"No Result found..."}, w.comboCallId.Items.Cast(Of Object)().Select(Function(i) i.ToString())))
        LogOff(w)
    End Sub

    <Fact>
    Public Sub ConferenceOfThreeStartsMembersLeaveAndAreAddedAgain()
        Dim w = TheProgram.Window()
        LogOnByCard(w, Chair)
        ' The add button appears only once the logon is done and the conference server has been
        ' found available.
        Assert.True(Ui.WaitFor(Function() w.btnAddUser2.Visible))
        PickUser(w, w.comboCallId, "jean.dupont")
        Ui.Raise(w.btnAddUser2, "OnClick")
        Assert.True(Ui.Run(Function() w.comboCallId2.Visible))
        PickUser(w, w.comboCallId2, "sophie")
        Ui.Raise(w.btnDial, "OnClick")

        ' joined(i) holds only while the window is in conference and participant i is connected; 0
        ' is the first user picked, 1 the second.
        Dim joined = Function(i As Integer) VBTools.IsState(w.VidConfState, frmMain.VidConfState_InConference) AndAlso w.ConferenceParticipantsConnected(i)
        Assert.True(Ui.WaitFor(Function() joined(0) AndAlso joined(1)), "the members did not join")
        Ui.Run(Sub()
                   ' The third slot stays empty because only two members were picked.
                   Assert.Equal({"j.dupont@localhost", "s.bernard@localhost", ""}, w.ConferenceParticipants.Take(3))
                   ' The count includes the chair: chair plus two members gives "3 ". After one
                   ' member leaves, it reads "2 ".
                   Assert.StartsWith("3 ", w.lblRemoteID.Text)
                   Assert.False(w.btnDialUser2.Visible)
               End Sub)

        ' Sophie leaves; the dial button of her card adds her to the conference again.
        Dim remote = If(Environment.GetEnvironmentVariable("VA_STUB_REMOTE"), Path.Combine(Path.GetTempPath(), "va-remote.txt"))
        File.AppendAllText(remote, "leave s.bernard@localhost" & vbLf)
        Assert.True(Ui.WaitFor(Function() Not w.ConferenceParticipantsConnected(1) AndAlso w.btnDialUser2.Visible))
        Assert.True(Ui.Run(Function() w.lblRemoteID.Text.StartsWith("2 ")))
        Ui.Raise(w.btnDialUser2, "OnClick")
        Assert.True(Ui.WaitFor(Function() joined(1)), "not added again")

        ' A second click on the dial button ends the conference.
        Ui.Raise(w.btnDial, "OnClick")
        Assert.True(Ui.WaitFor(Function() Not VBTools.IsState(w.VidConfState, frmMain.VidConfState_InConference)))
        LogOff(w)
    End Sub

    <Fact>
    Public Sub AvailabilityCheckShowsTheAddUserButtonOnlyWhenTheServerAnswers()
        Dim w = TheProgram.Window()
        ' Clearing the flag first proves that the check run after this logon sets it again.
        Ui.Run(Sub() w.cfgConferenceAvailable = False)
        LogOnByCard(w, Chair)
        ' A disabled timer means the availability check has finished its run.
        Assert.True(Ui.WaitFor(Function() Not w.tmrConferenceAvailable.Enabled AndAlso w.cfgConferenceAvailable AndAlso w.btnAddUser2.Visible))

        Dim url = w.cfgVidsoftEscURL
        Try
            Ui.Run(Sub()
                       ' An address where no server answers, so the check fails.
                       w.cfgVidsoftEscURL = "http://127.0.0.1:9/"
                       w.tmrConferenceAvailable.Enabled = True
                   End Sub)
            Assert.True(Ui.WaitFor(Function() Not w.tmrConferenceAvailable.Enabled))
            Ui.Run(Sub()
                       Assert.False(w.cfgConferenceAvailable)
                       Assert.False(w.btnAddUser2.Visible)
                   End Sub)
        Finally
            ' The URL is restored and the check run again, so later tests find the conference
            ' available.
            Ui.Run(Sub()
                       w.cfgVidsoftEscURL = url
                       w.tmrConferenceAvailable.Enabled = True
                   End Sub)
            Ui.WaitFor(Function() Not w.tmrConferenceAvailable.Enabled)
        End Try
        LogOff(w)
    End Sub
End Class
