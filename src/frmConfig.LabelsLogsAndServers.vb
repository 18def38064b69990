' Part of the configuration dialog that sets localized captions, saves the log text, gates the
' advanced tab, switches the logon mode, keeps the server list and picks media folders. Most
' handlers write their result straight into fields of frmMain.DefInstance, such as
' cfgLogonByCertificate, cfgCommunicationServer and cfgAdvancedParamUnlocked, so the main form
' holds the settings state. comboServers works as a most-recently-used list: btnNewServer_Click
' and comboServers_SelectedIndexChanged both bring the chosen server to index 0. The change
' handler treats index 0 as already current.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports Microsoft.Win32.registry

Partial Public Class frmConfig
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Each caption comes from GetLocalizedString with a key of the form
    ''' frmConfig.&lt;control&gt;.Text, so a renamed or added control needs a matching key; controls
    ''' not listed here keep their designer text.
    ''' </summary>
    Private Sub InitFormLabels()
        btnApply.Text = GetLocalizedString("frmConfig.btnApply.Text")
        btnBrowseDir.Text = GetLocalizedString("frmConfig.btnBrowseDir.Text")
        btnClose.Text = GetLocalizedString("frmConfig.btnClose.Text")
        btnDefault.Text = GetLocalizedString("frmConfig.btnDefault.Text")
        btnDeviceDialog.Text = GetLocalizedString("frmConfig.btnDeviceDialog.Text")
        btnNewServer.Text = GetLocalizedString("frmConfig.btnNewServer.Text")
        chkIntranetConnexion.Text = GetLocalizedString("frmConfig.chkIntranetConnexion.Text")
        chkIsTechliner.Text = GetLocalizedString("frmConfig.chkIsTechliner.Text")
        Label1.Text = GetLocalizedString("frmConfig.Label1.Text")
        Label2.Text = GetLocalizedString("frmConfig.Label2.Text")
        Label3.Text = GetLocalizedString("frmConfig.Label3.Text")
        Label4.Text = GetLocalizedString("frmConfig.Label4.Text")
        Label5.Text = GetLocalizedString("frmConfig.Label5.Text")
        Label6.Text = GetLocalizedString("frmConfig.Label6.Text")
        Label7.Text = GetLocalizedString("frmConfig.Label7.Text")
        Label8.Text = GetLocalizedString("frmConfig.Label8.Text")
        Label9.Text = GetLocalizedString("frmConfig.Label9.Text")
        Label10.Text = GetLocalizedString("frmConfig.Label10.Text")
        Label11.Text = GetLocalizedString("frmConfig.Label11.Text")
        Label12.Text = GetLocalizedString("frmConfig.Label12.Text")
        Label13.Text = GetLocalizedString("frmConfig.Label13.Text")
        Label14.Text = GetLocalizedString("frmConfig.Label14.Text")
        Label15.Text = GetLocalizedString("frmConfig.Label15.Text")
        Label16.Text = GetLocalizedString("frmConfig.Label16.Text")
        Label17.Text = GetLocalizedString("frmConfig.Label17.Text")
        Label20.Text = GetLocalizedString("frmConfig.Label20.Text")
        Label21.Text = GetLocalizedString("frmConfig.Label21.Text")
        Label23.Text = GetLocalizedString("frmConfig.Label23.Text")
        Label24.Text = GetLocalizedString("frmConfig.Label24.Text")
        Label25.Text = GetLocalizedString("frmConfig.Label25.Text")
        Label26.Text = GetLocalizedString("frmConfig.Label26.Text")
        Label30.Text = GetLocalizedString("frmConfig.Label30.Text")
        Label33.Text = GetLocalizedString("frmConfig.Label33.Text")

        GroupBoxWithChamfer1.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer1.Text")
        GroupBoxWithChamfer2.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer2.Text")
        GroupBoxWithChamfer3.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer3.Text")
        GroupBoxWithChamfer5.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer5.Text")
        GroupBoxWithChamfer6.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer6.Text")
        GroupBoxWithChamfer7.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer7.Text")
        GroupBoxWithChamfer8.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer8.Text")
        GroupBoxWithChamfer9.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer9.Text")
        GroupBoxWithChamfer10.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer10.Text")
        GroupBoxWithChamfer11.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer11.Text")
        GroupBoxWithChamfer12.Text = GetLocalizedString("frmConfig.GroupBoxWithChamfer12.Text")

        tabBasicConfig.Text = GetLocalizedString("frmConfig.tabBasicConfig.Text")
        tabAdvancedConfig.Text = GetLocalizedString("frmConfig.tabAdvancedConfig.Text")
        tabLogs.Text = GetLocalizedString("frmConfig.tabLogs.Text")
        tabStats.Text = GetLocalizedString("frmConfig.tabStats.Text")
        tabAbout.Text = GetLocalizedString("frmConfig.tabAbout.Text")
    End Sub

    Private Sub btnOptimization_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptimization.Click


        ' A new frmOptimization is created on every click and stored on the main form, replacing
        ' any earlier one; ShowDialog blocks here until it closes.
        frmMain.DefInstance.OptimizationForm = New frmOptimization
        frmMain.DefInstance.OptimizationForm.ShowDialog()


    End Sub

    Private Sub btnSaveLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLogs.Click
        Dim saveFileDialog1 As New SaveFileDialog()

        saveFileDialog1.FileName = "VA Logs.txt"

        ' DefaultExt adds .txt when the user types a name without an extension, and FilterIndex 1
        ' preselects the text-file filter.
        saveFileDialog1.DefaultExt = "txt"
        saveFileDialog1.Filter = "(*.txt)|*.txt|(*.*)|*.*"
        saveFileDialog1.FilterIndex = 1

        If saveFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            ' The stream comes from the dialog's OpenFile, which creates or truncates the chosen
            ' file; text is written with Encoding.Default.
            Dim strmWriter As New StreamWriter(saveFileDialog1.OpenFile(), System.Text.Encoding.Default)
            Try
                ' The file holds a timestamp line, then the log text, then a line break that ends
                ' the log and one empty line.
                strmWriter.WriteLine(Now)
                strmWriter.Write(mmoLog.Text)
                strmWriter.WriteLine()
                strmWriter.WriteLine()
                strmWriter.Close()
            Catch
                ' Closes the file even when the buffered text cannot be written out.
                Try
                    strmWriter.Dispose()
                Catch
                End Try
                MessageBox.Show("Error writing file")
                ' Leaving here skips the success message, so the user sees only the error.
                Exit Sub
            End Try
            MessageBox.Show("Text saved to " + saveFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Runs before the tab changes, and setting e.Cancel keeps the current tab. Only a switch to
    ''' tabAdvancedConfig is checked, and while FormLoaded is False no prompt appears.
    ''' </summary>
    Private Sub tabConfig_SelectedIndexChanging(ByVal sender As System.Object, ByVal e As Dotnetrix.Controls.TabPageChangeEventArgs) Handles tabConfig.SelectedIndexChanging
        If e.NextTab Is tabAdvancedConfig Then
            If FormLoaded Then
                ' The unlock flag lives on the main form, so once it is True later visits to the
                ' tab skip the prompt.
                If Not frmMain.DefInstance.cfgAdvancedParamUnlocked Then
                    Dim strResp As String
                    strResp = InputBox(frmMain.DefInstance.RMStrings.GetString("msgAskTechlinerPassword"), frmMain.DefInstance.RMStrings.GetString("msgAskTechlinerPassword_Title"))
                    ' The reply is compared to a fixed string; a match sets the shared unlock
                    ' flag.
                    If strResp = "TECHLINER_PASSWORD_PLACEHOLDER" Then

                        frmMain.DefInstance.cfgAdvancedParamUnlocked = True
                    Else
                        ' An empty reply, which InputBox also returns on cancel, shows no error
                        ' message, but the flag is cleared either way.
                        If strResp <> "" Then MsgBox(frmMain.DefInstance.RMStrings.GetString("msgAskTechlinerPassword_WrongPassword"), MsgBoxStyle.Critical, frmMain.DefInstance.RMStrings.GetString("msgAskTechlinerPassword_Title"))
                        frmMain.DefInstance.cfgAdvancedParamUnlocked = False
                    End If
                End If
                ' The switch is refused exactly when the flag is still False after the prompt.
                e.Cancel = Not (frmMain.DefInstance.cfgAdvancedParamUnlocked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checkbox is stored as 1 or 0 in cfgLogonByCertificate.
    ''' </summary>
    Private Sub chkLogonByCertificate_CheckedChanged_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLogonByCertificate.CheckedChanged
        If chkLogonByCertificate.Checked Then
            frmMain.DefInstance.cfgLogonByCertificate = 1
        Else
            frmMain.DefInstance.cfgLogonByCertificate = 0
        End If


        ' Visibility is read back from the stored value rather than the checkbox. txtIPN,
        ' txtPassword, their labels and chkIsTechliner show only when the value is 0.
        txtIPN.Visible = frmMain.DefInstance.cfgLogonByCertificate = 0
        txtPassword.Visible = frmMain.DefInstance.cfgLogonByCertificate = 0
        Label1.Visible = frmMain.DefInstance.cfgLogonByCertificate = 0
        Label2.Visible = frmMain.DefInstance.cfgLogonByCertificate = 0
        chkIsTechliner.Visible = frmMain.DefInstance.cfgLogonByCertificate = 0

    End Sub

    Public Sub btnNewServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewServer.Click
        Dim strServer As String
        strServer = InputBox(GetLocalizedString("msgAskServerName"))
        ' IndexOf > 0 accepts a name only if it has a dot after the first character: "srv.local"
        ' passes, while "localhost", ".local" and the empty reply from a cancel get the warning.
        If strServer.IndexOf(".") > 0 Then
            If Not comboServers.Items.Contains(strServer) Then

                ' New names go to the top; when that makes 11 entries the last one is dropped,
                ' capping the list at 10 here.
                comboServers.Items.Insert(0, strServer)

                If comboServers.Items.Count > 10 Then
                    comboServers.Items.RemoveAt(comboServers.Items.Count - 1)
                End If
            Else
                ' A known name is moved instead of duplicated: with [a, b, c] and c entered, the
                ' list becomes [c, a, b].
                comboServers.Items.RemoveAt(comboServers.Items.IndexOf(strServer))
                comboServers.Items.Insert(0, strServer)
                
            End If
            ' Selecting index 0 fires comboServers_SelectedIndexChanged, which does nothing for
            ' index 0, so the setting is written here directly.
            comboServers.SelectedIndex = 0
            frmMain.DefInstance.cfgCommunicationServer = comboServers.SelectedItem
        Else
            MsgBox(GetLocalizedString("msgStWrongServerName"), MsgBoxStyle.Exclamation, vbNullString)
        End If
    End Sub

    ''' <summary>
    ''' Picking any entry below the top makes it the current server and swaps it with the top item,
    ''' so the active server ends up at index 0.
    ''' </summary>
    Private Sub comboServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboServers.SelectedIndexChanged
        If comboServers.SelectedIndex > 0 Then
            frmMain.DefInstance.cfgCommunicationServer = comboServers.SelectedItem

            Dim oldIndex As Integer = comboServers.SelectedIndex
            ' This reselection re-enters the handler with index 0, which the > 0 test turns into a
            ' no-op, so there is no recursion.
            comboServers.SelectedIndex = 0

            Dim previousItem0 As String = CType(comboServers.Items.Item(0), String)

            ' A swap, not a move: with [a, b, c] and c picked, the list becomes [c, b, a], and the
            ' selected index 0 now shows c.
            comboServers.Items.Item(0) = comboServers.Items.Item(oldIndex)
            comboServers.Items.Item(oldIndex) = previousItem0

        End If
    End Sub


    ''' <summary>
    ''' Blanks the lblR... and lblT... statistics labels so no earlier values stay on screen.
    ''' </summary>
    Public Sub InitStats()
        lblRBandwidthCurrent.Text = ""
        lblRBandwidthMax.Text = ""
        lblRPackets.Text = ""
        lblRPacketsLost.Text = ""
        lblRPacketsLost.Text = ""
        lblRRTT.Text = ""
        lblRResolution.Text = ""
        lblRBandwidthMax.Text = ""
        lblRFrameRate.Text = ""

        lblTBandwidthCurrent.Text = ""
        lblTBandwidthMax.Text = ""
        lblTPackets.Text = ""
        lblTPacketsLost.Text = ""
        lblTPacketsLost.Text = ""
        lblTRTT.Text = ""
        lblTResolution.Text = ""
        lblTBandwidthMax.Text = ""
        lblTFrameRate.Text = ""
    End Sub

    Private Sub btnBrowseDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDir.Click
        Dim fbdDir As FolderBrowserDialog
        fbdDir = New FolderBrowserDialog
        Dim bDirAlreadyExist As Boolean

        bDirAlreadyExist = False

        With fbdDir
            ' The new-folder button is hidden and browsing starts at My Computer, so only existing
            ' folders can be chosen.
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.MyComputer


            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A trailing backslash is added so that C:\Media and C:\Media\ compare equal in
                ' the check below.
                If Not .SelectedPath.EndsWith("\") Then .SelectedPath &= "\"

                Dim i As Integer

                i = 0
                ' LastMediaDirs is scanned up to its first empty entry; the duplicate check uses
                ' that array, not the items already in comboLastDirs.
                Do While frmMain.DefInstance.LastMediaDirs(i) <> ""
                    If .SelectedPath = frmMain.DefInstance.LastMediaDirs(i) Then
                        bDirAlreadyExist = True
                    End If
                    i += 1
                Loop

                ' A folder not found there is appended to the combo. In either case it becomes the
                ' combo's text.
                If Not bDirAlreadyExist Then
                    comboLastDirs.Items.Add(.SelectedPath)
                End If
                comboLastDirs.Text = .SelectedPath
            End If
        End With

    End Sub


End Class
